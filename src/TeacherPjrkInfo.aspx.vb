''' <summary>
''' Shows a page where a logged-in user scores a course's teacher against a list of criteria, then
''' saves one evaluation row. On the first request, ShowFpage fills the grid with the criteria rows
''' (SkyContent where SkyType=1) and stores their IDs as a "*"-joined list in TextBoxN. GoUrlInfo
''' then copies the query-string values into the literals and checks SkyTeacherCorse for an earlier
''' evaluation by this user. On postback, BtnSave_Click reads TextBoxN and the literals back, so
''' those first-load steps must have run before a save. It gathers the radio answers named "rad"
''' plus each ID, sums them, and inserts a row unless one already exists for the same course, user
''' ID and user type.
''' </summary>
Public Class TeacherPjrkInfo
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求此调用。
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SkySQLErrorInit runs only on the first request, while SkyUserJWCLogin runs on every
        ' request, postbacks included.
        If Page.IsPostBack = False Then SkySQLErrorInit()
        '在此处放置用户代码以初始化页面
        SkyUserJWCLogin()
        If Page.IsPostBack = False Then
            ' ShowFpage runs first so TextBoxN.Text already holds the criteria ID list that the
            ' save handler later splits.
            Call ShowFpage()
            Call GoUrlInfo()
            Call SkyShowDefaultInfo()
            ' The client-side InDateInfo runs before the postback, and if it returns false the
            ' submit is cancelled.
            BtnSave.Attributes.Add("onClick", "return InDateInfo();")

        End If
        
    End Sub

#Region "跳转传过来的信息"
    Private Sub GoUrlInfo()
        '取得列表头部列表
        Literal1.Text = SkyToolReplaceBadR(Request.QueryString("a"))
        Literal2.Text = SkyToolReplaceBadR(Request.QueryString("b"))
        Literal3.Text = SkyToolReplaceBadR(Request.QueryString("c"))
        ' Query key "c" is used as the teacher's UserID to look up the name shown in Literal8,
        ' which BtnSave_Click later stores as UserName.
        Dim T_ItemData As String = SkyToolReplaceBadR(Request.QueryString("c"))

        Dim SqlStr As String
        SqlStr = "Select UserName From skyTeacher Where UserID='" & T_ItemData & "'"
        Literal8.Text = SkyDataSQLExecuteScalar(SqlStr)


        Literal4.Text = SkyToolReplaceBadR(Request.QueryString("d"))
        Literal5.Text = SkyToolReplaceBadR(Request.QueryString("e"))
        Literal6.Text = SkyToolReplaceBadR(Request.QueryString("f"))
        Literal7.Text = SkyToolReplaceBadR(Request.QueryString("g"))

        ' Slots match BtnSave_Click: 1 is the course ID, 2 the course name, 7 the session user ID
        ' and 10 the session user type; the other slots stay unused here.
        Dim RequestListName(10) As String

        RequestListName(1) = SkyToolReplaceBadR(Request.QueryString("a"))

        RequestListName(2) = SkyToolReplaceBadR(Request.QueryString("b"))

        RequestListName(7) = Session(SkyUserID)

        RequestListName(10) = Session(SkyUserType)

        T_ItemData = SkyToolReplaceBadR(Request.QueryString("ID"))

        TextBoxN.ToolTip = T_ItemData

        Dim N As Integer

        TName = "SkyTeacherCorse"

        ' This is the same duplicate test BtnSave_Click repeats; InUserType is compared without
        ' quotes.
        SqlStr = "Select Count(*) From " & TName & " Where SkyCID='" & RequestListName(1) & _
        "' And InUserID='" & RequestListName(7) & "' And InUserType=" & RequestListName(10)

        N = CInt(SkyDataSQLExecuteScalar(SqlStr))

        If N = 0 Then
            '客户可以修改内容.
        Else
            ' A non-zero count emits an alert that sends the user back to TeacherPjrk.aspx, so the
            ' form cannot be filled again.
            LiteralScript.Text = SkyToolAlertShowMess("对不起，课程(" & RequestListName(2) & ")您已经评价过了，不能在评价了！", "TeacherPjrk.aspx")
            Exit Sub
        End If

    End Sub

#End Region

#Region "首页：显示列表信息"
    Private Function ShowFpage()

        '-----------分页显示命令列表---------------------
        Dim SqlStr, SqlCount, TName As String
        Dim j As Integer
        Dim CurrentPageID As String
        Dim CurrentPage As Integer

        TName = "SkyContent"

        SqlCount = "Select Count(*) From " & TName & " Where SkyType=1"
        SqlStr = "Select * From " & TName & " Where SkyType=1 Order by ShowID Asc"
        Dim ds As DataSet = SkyDataCreateDs(SqlStr, TName)

        Dim T_ID As String = ""

        For j = 0 To ds.Tables(TName).Rows.Count - 1
            ' Rows with IDs 3, 5 and 9 build "3*5*9*", which the Trim below turns into "3*5*9".
            T_ID = T_ID & ds.Tables(TName).Rows(j)("ID") & "*"
        Next

        ' Trimming drops the trailing separator; with no rows the list stays empty.
        T_ID = T_ID.Trim("*")
        TextBoxN.Text = T_ID


        ' Index 0 is left unused; slots 1 to 4 carry the count query, row query, table name and
        ' key column for SkyPageDataGrid.
        Dim T_Sql(4) As String
        T_Sql(1) = SqlCount
        T_Sql(2) = SqlStr
        T_Sql(3) = TName
        T_Sql(4) = "id"

        CurrentPageID = SkyToolPageCurrent()
        ' CInt needs SkyToolPageCurrent to return a numeric string.
        CurrentPage = CInt(CurrentPageID)
        SkyPageDataGrid(DataArtList, T_Sql, LiteralFY, CurrentPage)
        '-----------分页显示命令列表---------------------
    End Function
#End Region

    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        ' Only data rows get the hover colour; currentcolor is a page-level script variable
        ' holding the row's previous background.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
        End If
    End Sub

    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.Footer Or e.Item.ItemType = ListItemType.AlternatingItem Then
        End If
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click

        Dim SqlStr, TName As String

        Dim N As Integer

        Dim RequestListName(10) As String

        Dim ListValue As String

        Dim i, j As Integer

        Dim RadT, RadV As String

        Dim TValue As String

        ListValue = ""

        j = 0

        Dim T_ID As String = TextBoxN.Text.ToString()

        T_ID = T_ID.Trim("*")

        Dim T_Listzu As String = T_ID
        ' An empty TextBoxN splits into one empty element, so the loop looks up a field named just
        ' "rad".
        Dim T_List As String() = T_Listzu.Split("*")

        For i = 0 To UBound(T_List)

            RadT = "rad" & T_List(i)
            RadV = SkyToolReplaceBadR(Request.Form(RadT))
            ' The first criterion with no answer stops the save with an alert, and nothing is
            ' written.
            If RadV = "" Then
                LiteralScript.Text = SkyToolAlertMessage("请完成所有评价项目后再保存！")
                Exit Sub
            End If
            ListValue = ListValue + RadV.ToString + "*"

            ' Answers 5, 4 and 3 give ListValue "5*4*3" and a total j of 12; CInt fails on a
            ' non-numeric answer.
            j = j + CInt(RadV)

        Next

        TValue = j.ToString

        ListValue = ListValue.Trim("*")

        TName = "SkyTeacherCorse"

        ' These values come from the literals GoUrlInfo filled on the first load.
        RequestListName(1) = Literal1.Text.ToString
        RequestListName(2) = Literal2.Text.ToString
        RequestListName(3) = Literal3.Text.ToString
        RequestListName(4) = Literal8.Text.ToString
        RequestListName(5) = ListValue
        RequestListName(6) = TValue
        RequestListName(7) = Session(SkyUserID)
        RequestListName(8) = Session(SkyUserName)
        RequestListName(9) = SkyToolReplaceBadR(Request.UserHostAddress.ToString)
        RequestListName(10) = Session(SkyUserType)

        SqlStr = "Select Count(*) From " & TName & " Where SkyCID='" & RequestListName(1) & _
        "' And InUserID='" & RequestListName(7) & "' And InUserType=" & RequestListName(10)

        ' The check is repeated at save time, so a second row for the same course, user ID and
        ' user type is not inserted.
        N = CInt(SkyDataSQLExecuteScalar(SqlStr))

        If N = 0 Then
            SqlStr = "Insert Into " & TName & _
                       "(SkyCID,SkyCName,UserID,UserName,"
            SqlStr = SqlStr & "SkyCorse,SkyCorseInt,InUserID,InUserName,SkyIP,InUserType)"
            ' Only the teacher name and the user name have their single quotes doubled.
            SqlStr = SqlStr & " Values('" & RequestListName(1) & "','" & RequestListName(2) & "','" & RequestListName(3) & _
            "','" & Replace(RequestListName(4), "'", "''") & "','" & RequestListName(5) & "','" & RequestListName(6) & "','" & _
            RequestListName(7) & "','" & Replace(RequestListName(8), "'", "''") & "','" & RequestListName(9) & "','" & _
            RequestListName(10) & "')"
            N = SkyDataSQLOpr(SqlStr)

            ' A return of 0 from SkyDataSQLOpr is treated as success; that path alerts, redirects
            ' and logs under the teacher ID, and any other value shows the failure alert.
            If N = 0 Then
                SkyLog = "评价信息成功输入到数据库，感谢您的评价！"
                LiteralScript.Text = SkyToolAlertShowMess(SkyLog, "TeacherPjrk.aspx")
                SkyLogInfo("评价[" & RequestListName(3) & "]", SkyLog)
            Else
                LiteralScript.Text = SkyToolAlertMessage("评价信息输入失败！")
            End If
        Else
            ' When a row already exists, only an alert is shown, with no redirect.
            LiteralScript.Text = SkyToolAlertMessage("对不起，课程(" & RequestListName(2) & ")您已经评价过了，不能在评价了！")
        End If

    End Sub

End Class
