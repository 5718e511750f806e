' Shows the signed-in user's exam log as a paged grid. Page_Load runs SkyUserJWCLogin on every
' request. On first load only, it also checks the user, builds the grid through ShowFpage and
' shows default info. ShowFpage binds rows only when the session's user type is 1, and then only
' rows with that user's own UserID. Each bound row has its paper, type and student codes replaced
' with names, and its two link columns get confirm prompts that quote the resolved student name.
Imports System.Web.UI.WebControls

Partial Public Class studentExamScore : Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '设计器所需的占位符声明，请勿删除。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '        CODEGEN: Web 窗体设计器要求该方法调用。
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then SkySQLErrorInit()
        ' Runs before the IsPostBack test, so it applies on postbacks too, unlike
        ' SkyJudgeSoftUserOK and the grid build.
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then
            SkyJudgeSoftUserOK()
            ShowFpage()

            '*****************************************************************
            SkyShowDefaultInfo()
        End If
    End Sub


    Private Function ShowFpage()

        Dim Str() As String : ReDim Str(4)
        Dim SkyTable As String : SkyTable = "SkyExamLog"
        ' The user ID is read from Session under the key held in SkyUserID; the user type below is
        ' read the same way under SkyUserType.
        Dim UserID As String : UserID = Session.Item(SkyUserID)

        ' For any user type other than 1, no query is built and SkyPageDataGrid is not called.
        If Session.Item(SkyUserType) = 1 Then

            '判断记录=================================================
            Str(1) = "Select Count(*) From " & SkyTable & " Where UserID='" & Replace(UserID, "'", "''") & "'"
            '记录排列=================================================
            Str(2) = "Select * From " & SkyTable & " Where UserID='" & Replace(UserID, "'", "''") & "'" & "  Order by ID Desc"
            ' Same array layout as the papers list: count query, row query, table name and key
            ' column at indices 1 to 4. The page index string is converted by CType, which throws
            ' on non-numeric text.
            Str(3) = SkyTable
            Str(4) = "id"
            Dim currpageIndex As String : currpageIndex = SkyToolPageCurrent()
            SkyPageDataGrid(DataArtList, Str, LiteralFY, CType(currpageIndex, Integer))
        Else

        End If

    End Function

    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        Dim Trowcell As String
        Dim trowid As String
        '*******显示
        If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            '试卷
            Trowcell = CType(e.Item, TableRow).Cells(2).Text.ToString : trowid = SkyExamPapers(Trowcell)
            CType(e.Item, TableRow).Cells(2).Text = trowid : CType(e.Item, TableRow).Cells(2).Attributes.Add("title", "试卷编号:" & Trowcell)


            '试题类型
            Trowcell = CType(e.Item, TableRow).Cells(3).Text.ToString : trowid = SkyExamType(Trowcell)
            CType(e.Item, TableRow).Cells(3).Text = trowid : CType(e.Item, TableRow).Cells(3).Attributes.Add("title", "试卷编号:" & Trowcell)


            '学号
            Trowcell = CType(e.Item, TableRow).Cells(4).Text.ToString : trowid = SkyGetUserName(Trowcell)
            CType(e.Item, TableRow).Cells(4).Text = trowid : CType(e.Item, TableRow).Cells(4).Attributes.Add("title", "学生学号:" & Trowcell)
        End If

        '*******处理
        If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.Item Then
            Dim Nstr, StrTitle As String
            Dim h As HyperLink

            Dim TCell As TableCell
            '详细信息
            Nstr = HttpUtility.JavaScriptStringEncode(CType(e.Item, TableRow).Cells(4).Text.ToString)
            StrTitle = "您确实要进入学生〖" & Nstr & "〗的成绩详细信息界面吗？"
            TCell = CType(e.Item, TableRow).Cells(10)
            ' The cast requires a HyperLink as the first control of cells 10 and 11; anything else
            ' throws InvalidCastException.
            h = CType(TCell.Controls(0), HyperLink)
            h.Attributes.Add("onclick", "return confirm('" & StrTitle & "');")
            '试卷回顾
            StrTitle = "您确实要进入学生〖" & Nstr & "〗的成绩试卷回顾界面吗？"
            TCell = CType(e.Item, TableRow).Cells(11)
            h = CType(TCell.Controls(0), HyperLink)
            h.Attributes.Add("onclick", "return confirm('" & StrTitle & "');")

        End If
    End Sub

    ''' <summary>
    ''' Loads all of SkyTerm ordered by ShowID and returns the Skyterm text of the first row whose
    ''' ID equals the argument, or Nothing when none matches.
    ''' </summary>
    Private Function SkyTerm(ByVal ID As String) As String
        Dim i As Integer
        Dim Data As New DataSet
        Dim cmdStr As String
        Dim Tablename As String

        Tablename = "SkyTerm"
        cmdStr = "Select * From " & Tablename & " Order by ShowID Asc"
        Data = SkyDataCreateDs(cmdStr, Tablename)
        For i = 0 To Data.Tables(Tablename).Rows.Count - 1
            If Data.Tables(Tablename).Rows(i).Item("ID") = ID Then
                SkyTerm = CType(Data.Tables(Tablename).Rows(i).Item("Skyterm"), String)
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Same scan over SkyDepartMent, matching SkyDID and returning SkyDepart.
    ''' </summary>
    Private Function SkyDepart(ByVal ID As String) As String
        Dim i As Integer
        Dim Data As New DataSet
        Dim cmdStr As String
        Dim Tablename As String

        Tablename = "SkyDepartMent"
        cmdStr = "Select * From " & Tablename & " Order by ShowID Asc"
        Data = SkyDataCreateDs(cmdStr, Tablename)
        For i = 0 To Data.Tables(Tablename).Rows.Count - 1
            If Data.Tables(Tablename).Rows(i).Item("SkyDID") = ID Then
                SkyDepart = CType(Data.Tables(Tablename).Rows(i).Item("SkyDepart"), String)
                Exit For
            End If
        Next
    End Function


    ''' <summary>
    ''' Same scan over SkyClass ordered newest ID first, matching SkyCID and returning SkyCName.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String
        Dim i As Integer
        Dim Data As New DataSet
        Dim cmdStr As String
        Dim Tablename As String

        Tablename = "SkyClass"
        cmdStr = "Select * From " & Tablename & " Order by ID Desc"
        Data = SkyDataCreateDs(cmdStr, Tablename)
        For i = 0 To Data.Tables(Tablename).Rows.Count - 1
            If Data.Tables(Tablename).Rows(i).Item("SkyCID") = ID Then
                SkyClass = CType(Data.Tables(Tablename).Rows(i).Item("SkyCName"), String)
                Exit For
            End If
        Next
    End Function


    ''' <summary>
    ''' Cell 0 holds the row's ID. The command name is compared in lower case, so both "Modify" and
    ''' "modify" redirect to Admin_CourseInfoM.aspx with that ID in the query string, and other
    ''' commands do nothing.
    ''' </summary>
    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand

        Dim id As String
        id = CType(e.Item, TableRow).Cells(0).Text.ToString

        If e.CommandName.ToLower = "modify" Then
            Response.Redirect("Admin_CourseInfoM.aspx?ID=" & id)
        End If


    End Sub


    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        '*******处理
        If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.Item Then


        End If


    End Sub

End Class
