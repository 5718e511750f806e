Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports System.Data.SqlClient
Imports System.Management


''' <summary>
''' Lists course records in a paged grid, lets an administrator filter them by department, class,
''' term and a keyword, deletes the checked rows, and links out to separate pages for adding or
''' modifying a course. On first load the grid is bound from either a default query or a row/count
''' query pair read from Session under keys built from the page URL, and the department and term
''' dropdowns are filled. Choosing a department refills the class dropdown. The search button builds
''' a matching row query and count query and passes both to SkyToolGoSession. While rows bind,
''' stored term, department and class IDs are replaced by display names, and the raw ID is kept as a
''' tooltip.
''' </summary>
Public Class Admin_Course
    Inherits PriteTecSoft
    Protected WithEvents LitTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralFY As System.Web.UI.WebControls.Literal
    Protected WithEvents DataArtList As System.Web.UI.WebControls.DataGrid
    Protected WithEvents LitFc As System.Web.UI.WebControls.Literal
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnSearch As System.Web.UI.WebControls.Button
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents BtnSearchyx As System.Web.UI.WebControls.Button
    Protected WithEvents TxtKeyWord As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtSql As System.Web.UI.WebControls.TextBox
    Protected WithEvents DrpSearch As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DrpType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DrpBj As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DropTerm As System.Web.UI.WebControls.DropDownList
    Protected WithEvents LSelectAll As System.Web.UI.WebControls.Literal
    Protected WithEvents LnkBAdd As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBModify As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBDelete As System.Web.UI.WebControls.LinkButton

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '事件处理程序使用适当的名字样式放在这里；
        '不要放在Web 窗体设计器生成的代码里

        '该调用是 Web 窗体设计器所必需的。
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' The login checks run on every request, postbacks included. Error setup and data loading run
    ''' only on the first request, so a postback does not rebuild the grid and dropdowns and reset
    ''' the user's selections.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面

        If Page.IsPostBack = False Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Page.IsPostBack = False Then
            SkyJudgeSoftUserOK()
            ShowFpage()
            SkyShowDefaultInfo()
            SkyInitDepart()
        End If
    End Sub

#Region "显示信息"
    '显示信息
    Private Function ShowFpage()
        ' Slot 0 of dgbind is never set. Slot 1 holds the count query, slot 2 the row query, slot
        ' 3 the table and slot 4 the key column. Without a saved search the grid shows every
        ' course, newest ID first.
        Dim TopId As String
        Dim dgbind(4) As String
        Dim TableStr As String = "SkyCourse"
        Dim strUrl As String = SkyToolGetUrl()


        If Session(strUrl & "A") Is Nothing Then
            dgbind(1) = "Select Count(*) From " & TableStr & ""
            dgbind(2) = "Select * From " & TableStr & "  Order by ID Desc"
        Else
            ' Session key suffix B holds the count query and A holds the row query, so the two are
            ' read back into the same slots they describe.
            dgbind(1) = Session(strUrl & "B")
            dgbind(2) = Session(strUrl & "A")
        End If
        dgbind(3) = TableStr
        dgbind(4) = "id"
        ' The current page indicator must be numeric text because CInt is applied to it.
        TopId = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, dgbind, LiteralFY, CInt(TopId))
    End Function
    ''' <summary>
    ''' Fills the department filter with a "0" placeholder followed by each department in ShowID
    ''' order. If the department table is empty, the dropdown is left as it was, but the term list
    ''' is still filled.
    ''' </summary>
    Private Sub SkyInitDepart()
        Dim i As Integer
        Dim ds As DataSet
        Dim TableStr As String = "SkyDepartMent"
        Dim str As String

        str = "Select * From " & TableStr & "  Order by ShowID Asc"
        ds = New DataSet
        ds = SkyDataCreateDs(str, TableStr)
        If ds.Tables(TableStr).Rows.Count = 0 Then
        Else

            DrpSearch.Items.Clear()
            Dim drp As ListItem = New ListItem
            drp.Text = "请选择院系"
            drp.Value = "0"
            DrpSearch.Items.Add(drp)

            For i = 0 To ds.Tables(TableStr).Rows.Count - 1
                drp = New ListItem
                drp.Text = CStr(ds.Tables(TableStr).Rows(i)("SkyDepart"))
                drp.Value = CStr(ds.Tables(TableStr).Rows(i)("SkyDID"))
                DrpSearch.Items.Add(drp)
            Next
        End If
        SkyInitTerm(DropTerm)
    End Sub
#End Region
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        '在此逐行绑定数据
        Dim str, strTrim As String
        ' Only data rows are rewritten; header, footer and pager rows pass through untouched.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            ' Columns 5, 6 and 7 carry term, department and class IDs. Each lookup reloads its
            ' whole table, so every bound row costs three queries.
            str = e.Item.Cells(6).Text.ToString
            strTrim = SkyDepart(str)
            e.Item.Cells(6).Text = strTrim
            e.Item.Cells(6).Attributes.Add("title", str)
            str = e.Item.Cells(7).Text.ToString
            strTrim = SkyClass(str)
            e.Item.Cells(7).Text = strTrim
            e.Item.Cells(7).Attributes.Add("title", str)
            str = e.Item.Cells(5).Text.ToString
            strTrim = SkyTerm(str)
            e.Item.Cells(5).Text = strTrim
            e.Item.Cells(5).Attributes.Add("title", str)
        End If

    End Sub
    ''' <summary>
    ''' Scans the full term table and returns the Skyterm of the first row whose ID equals the given
    ''' text. With no match it returns Nothing, which leaves the cell blank while the tooltip still
    ''' shows the ID.
    ''' </summary>
    Private Function SkyTerm(ByVal ID As String) As String
        Dim dsStr As DataSet = New Data.DataSet
        Dim str, strTrim As String
        Dim TableStr As String = "SkyTerm"
        str = "Select * From " & TableStr & " Order by ShowID Asc"
        dsStr = SkyDataCreateDs(str, TableStr)
        For i As Integer = 0 To dsStr.Tables(TableStr).Rows.Count - 1
            If dsStr.Tables(TableStr).Rows(i)("ID") = ID Then
                strTrim = CStr(dsStr.Tables(TableStr).Rows(i)("Skyterm"))
                Exit For
            End If
        Next
        Return strTrim
    End Function
    ''' <summary>
    ''' Same scan as SkyTerm, but it matches SkyDID against the department table and returns
    ''' SkyDepart, or Nothing when no row matches.
    ''' </summary>
    Private Function SkyDepart(ByVal ID As String) As String
        Dim dsStr As DataSet = New Data.DataSet
        Dim str, strTrim As String
        Dim TableStr As String = "SkyDepartMent"
        str = "Select * From " & TableStr & " Order by ShowID Asc"
        dsStr = SkyDataCreateDs(str, TableStr)
        For i As Integer = 0 To dsStr.Tables(TableStr).Rows.Count - 1
            If dsStr.Tables(TableStr).Rows(i)("SkyDID") = ID Then
                strTrim = CStr(dsStr.Tables(TableStr).Rows(i)("SkyDepart"))
                Exit For
            End If
        Next
        Return strTrim
    End Function
    ''' <summary>
    ''' Same scan again, matching SkyCID against the class table and returning SkyCName. This table
    ''' is read in descending ID order, so if duplicate SkyCID values exist, the one with the
    ''' highest ID wins.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String
        Dim dsStr As DataSet = New Data.DataSet
        Dim str, strTrim As String
        Dim TableStr As String = "SkyClass"
        str = "Select * From " & TableStr & " Order by ID Desc"
        dsStr = SkyDataCreateDs(str, TableStr)
        For i As Integer = 0 To dsStr.Tables(TableStr).Rows.Count - 1
            If dsStr.Tables(TableStr).Rows(i)("SkyCID") = ID Then
                strTrim = CStr(dsStr.Tables(TableStr).Rows(i)("SkyCName"))
                Exit For
            End If
        Next
        Return strTrim
    End Function

    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim IDModify As String
        ' Cell 0 holds the course ID. The command name is compared in lower case, and any command
        ' other than modify is ignored.
        IDModify = e.Item.Cells(0).Text.ToString

        If e.CommandName.ToLower = "modify" Then
            Response.Redirect("Admin_CourseInfoM.aspx?ID=" & IDModify)
        End If

    End Sub

    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim msg As String
            Dim LnkB As LinkButton
            msg = "您确实要修改课程设置吗？"
            ' The first control in cell 9 is cast to the modify LinkButton. When the confirm
            ' dialog returns false, the click does not post back.
            LnkB = CType(e.Item.Cells(9).Controls(0), LinkButton)
            LnkB.Attributes.Add("onclick", "return confirm('" & msg & "');")
        End If
    End Sub
    '删除信息
    Private Function SkyDeleteDataGrid()
        ' Each checked row's ChkSelect tooltip holds that row's ID. The IDs are joined with a
        ' trailing "*", so checking IDs 3 and 7 gives "3*7*".
        Dim ChkSelect As CheckBox = New CheckBox
        Dim str As String
        Dim strSql As String
        Dim ResultSQL As Integer
        For Each DgItem As DataGridItem In Me.DataArtList.Items
            ChkSelect = CType(DgItem.FindControl("ChkSelect"), CheckBox)
            If ChkSelect.Checked = True Then
                str = ChkSelect.ToolTip.ToString
                strSql = strSql & str & "*"
            End If
        Next
        ' strSql starts as Nothing, and VB treats Nothing = "" as True, so an empty selection
        ' takes this branch.
        If strSql = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
        Else
            Dim SqlData() As String
            SqlData = strSql.Split("*"c)
            strSql = "Delete From SkyCourse Where"
            ' Splitting "3*7*" gives {"3","7",""}. Stopping at UBound-1 skips the empty last
            ' element and builds "Delete From SkyCourse Where ID=3 or ID=7 or".
            For ListJ As Integer = 0 To UBound(SqlData) - 1
                strSql = strSql & " ID=" & SqlData(ListJ).ToString & " or"
            Next
            ' Dropping the last three characters removes the trailing " or".
            strSql = strSql.Substring(0, strSql.Length - 3)
            ResultSQL = SkyDataSQLOpr(strSql)
            ' The code treats a result of 0 from SkyDataSQLOpr as success.
            If ResultSQL = 0 Then
                SkyLog = "删除课程信息成功!"
                LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl())
            Else
                SkyLog = "删除课程信息失败！"
                LiteralScript.Text = SkyToolAlertMessage(SkyLog)
            End If

            ' The refresh and the log entry run whether the delete succeeded or failed.
            SkyUpCourseNewApplication()

            SkyLogInfo(SkyLog, "str=" & strSql.ToString)
        End If
    End Function


#Region "DataGrid1删除的实现"
    Private Sub LnkBDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()

    End Sub
#End Region

    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        ' Slot 0 is unused. Slots 1, 2 and 5 hold the department, class and term values, slot 3
        ' the search column chosen in DrpType, and slot 4 the keyword.
        Dim strArray(5) As String
        strArray(1) = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim
        strArray(2) = DrpBj.Items(DrpBj.SelectedIndex).Value.Trim
        strArray(5) = DropTerm.Items(DropTerm.SelectedIndex).Value.Trim

        strArray(3) = DrpType.Items(DrpType.SelectedIndex).Value.Trim
        strArray(4) = TxtKeyWord.Text.Trim
        Dim SqlJ, SqlK As String
        Dim TableStr As String = "SkyCourse"
        SqlJ = "Select * From " & TableStr & " Where SkyCID<>''"
        SqlK = "Select Count(*) From " & TableStr & " Where SkyCID<>''"
        ' A value of "0" is the placeholder and adds no filter. CDbl requires every dropdown value
        ' to be numeric text. Each filter goes into both queries so the count matches the rows,
        ' while only the row query gets an ORDER BY.
        If CDbl(strArray(1)) <> 0 Then
            SqlJ = SqlJ & " And SkyDID='" & strArray(1) & "'"
            SqlK = SqlK & " And SkyDID='" & strArray(1) & "'"
        End If
        If CDbl(strArray(2)) <> 0 Then
            SqlJ = SqlJ & " And SkyClass='" & strArray(2) & "'"
            SqlK = SqlK & " And SkyClass='" & strArray(2) & "'"
        End If
        If CDbl(strArray(5)) <> 0 Then
            SqlJ = SqlJ & " And SkyTerm='" & strArray(5) & "'"
            SqlK = SqlK & " And SkyTerm='" & strArray(5) & "'"
        End If

        If strArray(4) = "" Then
            SqlJ = SqlJ & " Order By ID Desc"
        Else
            If strArray(3).ToLower = "id" Then
                ' Val reads the leading number and Str adds a sign space that Trim removes. For
                ' example, "12abc" becomes 12 and "abc" becomes 0.
                Dim strId As String = Str(Val(strArray(4))).Trim
                SqlJ = SqlJ & " And Id=" & strId
                SqlK = SqlK & " And Id=" & strId
            Else
                ' Single quotes are doubled and the keyword is matched anywhere in the chosen
                ' column. For example, ab'c becomes Like '%ab''c%'.
                Dim strKey As String = strArray(4).Replace("'", "''")
                SqlJ = SqlJ & " And " & strArray(3) & " Like '%" & strKey & "%'"
                SqlK = SqlK & " And " & strArray(3) & " Like '%" & strKey & "%'"
            End If
            SqlJ = SqlJ & " Order By ID Desc"

        End If
        SkyToolGoSession(SqlJ, SqlK)
    End Sub

    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        Dim str As String
        ' Passes the selected department value to InitClass; the value "0" leaves only the class
        ' placeholder.
        str = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim
        InitClass(str)
    End Sub

#Region " 根据院系编号显示班级信息 "
    Private Function InitClass(ByVal did As String)
        Try
            Dim i As Integer
            Dim ds As DataSet
            Dim strSQL As String
            Dim TableStr As String = "SkyClass"
            ' The list is cleared and given its "0" placeholder before the query runs, so even
            ' after a failure it holds at least that item. Any exception is reported through
            ' LiteralScript instead of propagating.
            DrpBj.Items.Clear()
            Dim drp As ListItem = New ListItem
            drp.Text = "请选择班级"
            drp.Value = "0"
            DrpBj.Items.Add(drp)
            If did = "0" Then
            Else
                strSQL = "Select * From " & TableStr & " Where SkyDID='" & did & "' Order by ID Desc"
                ds = New DataSet
                ds = SkyDataCreateDs(strSQL, TableStr)

                For i = 0 To ds.Tables(TableStr).Rows.Count - 1
                    drp = New ListItem
                    drp.Text = CStr(ds.Tables(TableStr).Rows(i)("SkyCName"))
                    drp.Value = CStr(ds.Tables(TableStr).Rows(i)("SkyCID"))
                    DrpBj.Items.Add(drp)
                Next
            End If
        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage("读取班级信息失败！")
        End Try

    End Function
#End Region

    Private Sub LnkBAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBAdd.Click
        ' Adding a course is handled on a separate page.
        Response.Redirect("Admin_CourseInfo.aspx")
    End Sub
End Class
