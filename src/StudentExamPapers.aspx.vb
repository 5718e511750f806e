' Lists exam papers in a paged grid, with a term drop-down that narrows the list. On first load
' the term list is filled. ShowFpage then builds a count query and a row query, taking either the
' defaults over SkyExamPapers or a pair saved in Session under this page's URL key. It passes
' them, with the table and key column, to SkyPageDataGrid. As each row binds, the stored course,
' question-bank and type codes are swapped for names, and confirm prompts are attached to the two
' link columns. The search button builds a filtered query pair and hands it to SkyToolGoSession.
Imports System.Web.UI.WebControls

Partial Public Class studentExamPapers : Inherits PriteTecSoft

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

    ''' <summary>
    ''' SkySQLErrorInit, filling the term list and building the grid run only on the first request,
    ''' so postbacks such as the search click do not reach them here.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then SkySQLErrorInit()
        If Not Page.IsPostBack Then
            SkyInitTerm(DropTerm)
            ShowFpage()
        End If
    End Sub

    ''' <summary>
    ''' Str is a 0 to 4 array: index 1 holds the count query, 2 the row query, 3 the table name and
    ''' 4 the key column, which is the layout SkyPageDataGrid receives.
    ''' </summary>
    Private Function ShowFpage()
        Dim Str() As String : ReDim Str(4)
        Dim SkyTable As String : SkyTable = "SkyExamPapers"

        Dim ssA As String
        ' The URL-derived key ties saved queries to this page: suffix "A" holds the row query and
        ' "B" the count query. Only the presence of "A" decides whether the saved pair replaces
        ' the defaults.
        ssA = SkyToolGetUrl()
        If Session.Item(ssA & "A") Is Nothing Then

            '判断记录=================================================
            Str(1) = "Select Count(*) From " & SkyTable & ""
            '记录排列=================================================
            Str(2) = "Select * From " & SkyTable & "  Order by ID Desc"
        Else
            '得到旧的查询字符串
            Str(1) = Session.Item(ssA & "B")
            Str(2) = Session.Item(ssA & "A")
        End If

        Str(3) = SkyTable
        Str(4) = "id"
        ' The current page index arrives as a string and is converted with CType, so a non-numeric
        ' value throws InvalidCastException before the grid is bound.
        Dim currpageIndex As String : currpageIndex = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, Str, LiteralFY, CType(currpageIndex, Integer))


    End Function

    ''' <summary>
    ''' Only item and alternating rows get the hover script and name lookups; edit rows join only
    ''' the second block, so their links still get confirm prompts.
    ''' </summary>
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        Dim Trowcell As String
        Dim trowid As String
        '*******显示
        If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
            ' The previous background is kept in a page-wide JavaScript variable currentcolor,
            ' which onmouseout restores, so the two handlers must stay paired.
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")

            '所属课程
            Trowcell = CType(e.Item, TableRow).Cells(3).Text.ToString : trowid = SkyCourseName(Trowcell)
            CType(e.Item, TableRow).Cells(3).Text = trowid : CType(e.Item, TableRow).Cells(3).Attributes.Add("title", "课程编号:" & Trowcell)

            '题库
            Trowcell = CType(e.Item, TableRow).Cells(4).Text.ToString : trowid = SkyExamSortName(Trowcell)
            CType(e.Item, TableRow).Cells(4).Text = trowid : CType(e.Item, TableRow).Cells(4).Attributes.Add("title", "题库编号:" & Trowcell)

            '试题类型
            Trowcell = CType(e.Item, TableRow).Cells(5).Text.ToString : trowid = SkyExamType(Trowcell)
            CType(e.Item, TableRow).Cells(5).Text = trowid : CType(e.Item, TableRow).Cells(5).Attributes.Add("title", "试题类型:" & Trowcell)

        End If

        '*******处理
        If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.Item Then
            Dim Nstr, StrTitle As String
            Dim h As HyperLink

            Dim TCell As TableCell
            '修改
            Nstr = HttpUtility.JavaScriptStringEncode(CType(e.Item, TableRow).Cells(2).Text.ToString)
            StrTitle = "您确实要进入修改试卷〖" & Nstr & "〗信息界面吗？"
            TCell = CType(e.Item, TableRow).Cells(10)
            ' Cells 10 and 11 must hold a HyperLink as their first control; any other control
            ' makes this cast throw InvalidCastException.
            h = CType(TCell.Controls(0), HyperLink)
            h.Attributes.Add("onclick", "return confirm('" & StrTitle & "');")
            '查看
            StrTitle = "您确实要查看试卷〖" & Nstr & "〗吗？请注意，学生查看试卷则自动进入考试环节，教师和管理员可以正常查看！"
            TCell = CType(e.Item, TableRow).Cells(11)
            h = CType(TCell.Controls(0), HyperLink)
            h.Attributes.Add("onclick", "return confirm('" & StrTitle & "');")

        End If
    End Sub

    ''' <summary>
    ''' Loads the whole SkyTerm table in ShowID order and scans for the first row whose ID equals
    ''' the argument, returning its Skyterm text. With no match the loop ends without assigning, and
    ''' the function returns Nothing.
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
    ''' Same scan as SkyTerm, matching SkyDID in SkyDepartMent and returning SkyDepart, or Nothing
    ''' when no row matches.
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
    ''' Same scan over SkyClass ordered newest ID first, matching SkyCID and returning SkyCName;
    ''' when codes repeat, the row with the highest ID wins.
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


    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated

    End Sub

    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        Dim Str() As String
        ReDim Str(6)

        ' The selected term value is trimmed and kept in Str(5); the base filter SkyCID<>'' drops
        ' rows whose course code is empty.
        Str(5) = DropTerm.Items(DropTerm.SelectedIndex).Value.Trim

        Dim s, b As String
        Dim table As String = "SkyExamPapers"
        s = "Select * From " & table & " Where SkyCID<>''"
        b = "Select Count(*) From " & table & " Where SkyCID<>''"

        Str(4) = ""

        ' A value of 0 means no term filter, and any other number adds SkyTerm='value' to both
        ' queries. For example, value 3 gives "Select * From SkyExamPapers Where SkyCID<>'' And
        ' SkyTerm='3' Order By ID Desc". A non-numeric value makes the Double conversion throw.
        If CType(Str(5), Double) <> 0 Then
            s = s & " And SkyTerm='" & Str(5) & "'"
            b = b & " And SkyTerm='" & Str(5) & "'"
        End If

        If Str(4) = "" Then
            s = s & " Order By ID Desc"
            ' Only the row query gets an ordering, since a count needs none; both are passed to
            ' SkyToolGoSession, row query first and count query second.
            SkyToolGoSession(s, b)
            Exit Sub
        End If


        If Str(3).ToLower = "pname" Or Str(3).ToLower = "skycid" Then
            s = s & " And " & Str(3) & " Like '%" & Str(4) & "%'"
            b = b & " And " & Str(3) & " Like '%" & Str(4) & "%'"

        Else
            s = s & " And " & Str(3) & "=" & Str(4)
            b = b & " And " & Str(3) & "=" & Str(4)
        End If

        s = s & " Order By ID Desc"
        SkyToolGoSession(s, b)

    End Sub
End Class
