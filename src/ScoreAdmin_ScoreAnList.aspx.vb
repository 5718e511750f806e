Imports System.Data.DataTable
Imports Sky.Education.Data
Imports System.Math

''' <summary>
''' Lists course records from the SkyCourse table in a paged DataGrid and limits the rows by the
''' signed-in user's type: type 3 sees every course, type 2 only courses whose UserID matches the
''' session user, and any other type only courses whose SkyClass matches the session class. The
''' search button builds a matching select and count query and passes both to SkyToolGoSession.
''' ShowFpage uses the queries held in Session under the page URL plus "A" and "B" when they exist,
''' and otherwise builds the defaults itself. As each row binds, its term, department and class
''' codes are swapped for names from lookup tables cached in Application state. Choosing the analyse
''' command on a row redirects to ScoreAdmin_ScoreAn.aspx with that row's cell texts, and the
''' department dropdown refills the class dropdown.
''' </summary>
Public Class ScoreAdmin_ScoreAnList
    Inherits PriteTecSoft
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '将所有内容放置在此处以初始化页。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then
            ' SQL error setup runs only on the first request, but the login check below runs on
            ' every request, postbacks included.
            SkySQLErrorInit()
        End If

        SkyUserJWCLogin()
        ' The grid is bound before the dropdowns are filled, and none of these steps runs again on
        ' postback, so the controls rely on view state to keep their contents.
        If Not Page.IsPostBack Then
            SkyUserJwcNoUser()
            ShowFpage()
            SkyShowDefaultInfo()
            SkyInitDepart()
        End If

    End Sub

    ''' <summary>
    ''' Fills the department dropdown from SkyDepartMent in ShowID order, then fills the term
    ''' dropdown.
    ''' </summary>
    Sub SkyInitDepart()
        Dim i As Integer
        Dim li As ListItem
        Dim arttable As String = "SkyDepartMent"
        Dim strSql As String = "Select * From " & arttable & "  Order by ShowID Asc"
        Dim dt As New DataSet
        dt = SkyDataCreateDs(strSql, arttable)
        ' With no department rows the dropdown is neither cleared nor filled, but the term
        ' dropdown is still filled below.
        If dt.Tables(arttable).Rows.Count <> 0 Then
            DrpSearch.Items.Clear()
            ' The placeholder has value "0", which BtnSearchyx_Click reads as "no department
            ' filter".
            li = New ListItem
            li.Text = "请选择院系"
            li.Value = "0"
            DrpSearch.Items.Add(li)
            For i = 0 To dt.Tables(arttable).Rows.Count - 1
                li = New ListItem
                li.Text() = dt.Tables(arttable).Rows(i).Item("SkyDepart")
                li.Value() = dt.Tables(arttable).Rows(i).Item("SkyDID")
                DrpSearch.Items.Add(li)
            Next
        End If
        SkyInitTerm(DropTerm)
    End Sub

    ''' <summary>
    ''' Builds the paging arguments and hands them to SkyPageDataGrid, which binds DataArtList and
    ''' writes the page links into LiteralFY.
    ''' </summary>
    Private Function ShowFpage() As Object
        Dim arttable As String = "SkyCourse"
        ' Index 0 is unused: 1 holds the count query, 2 the select query, 3 the table name and 4
        ' the key column "id".
        Dim strSql(4) As String
        Dim strCurrent As String
        '----------------取得或建立现有的SQL----------------------
        Dim SkyStrUrl As String
        SkyStrUrl = SkyToolGetUrl()
        'strsql(1)
        If Session(SkyUserType) = 3 Then
            ' A select query stored under the URL key "A" (with its count under "B") takes the
            ' place of the default query for the user's scope.
            If Session(SkyStrUrl + "A") Is Nothing Then
                ' Type 3 gets no Where clause, so every course is listed.
                strSql(1) = "Select Count(*) From " & arttable & ""
                strSql(2) = "Select * From " & arttable & "  Order by ID Desc"
            Else
                strSql(1) = Session(SkyStrUrl + "B")
                strSql(2) = Session(SkyStrUrl + "A")
            End If
        ElseIf Session(SkyUserType) = 2 Then '老师
            If Session(SkyStrUrl + "A") Is Nothing Then
                strSql(1) = "Select Count(*) From " & arttable & " Where UserID='" & Session(SkyUserID) & "'"
                strSql(2) = "Select * From " & arttable & " Where UserID='" & Session(SkyUserID) & "'" & "  Order by ID Desc"
            Else
                strSql(1) = Session(SkyStrUrl + "B")
                strSql(2) = Session(SkyStrUrl + "A")
            End If
        Else '总练班班主任主任
            If Session(SkyStrUrl + "A") Is Nothing Then
                strSql(1) = "Select Count(*) From " & arttable & " Where SkyClass='" & Session(SkyClassID) & "'"
                strSql(2) = "Select * From " & arttable & " Where SkyClass='" & Session(SkyClassID) & "'" & "  Order by ID Desc"
            Else
                strSql(1) = Session(SkyStrUrl + "B")
                strSql(2) = Session(SkyStrUrl + "A")
            End If
        End If
        'strsql(3)
        strSql(3) = arttable
        'strsql(4)
        strSql(4) = "id"
        '------------------------分页处理---------------------------
        strCurrent = SkyToolPageCurrent()
        ' The current page number comes from SkyToolPageCurrent and is passed along with the query
        ' array.
        SkyPageDataGrid(DataArtList, strSql, LiteralFY, strCurrent)

    End Function

    ''' <summary>
    ''' For data rows, turns the code shown in cells 5 (term), 6 (department) and 7 (class) into its
    ''' name and keeps the code in the cell's title tooltip.
    ''' </summary>
    Private Sub DataArtList_ItemDataBound(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        '这里的Type类型要注意，不同模版所对应的Type类型要发生变化，具体修改下面的标题
        If (e.Item.ItemType = ListItemType.Item) Or (e.Item.ItemType = ListItemType.AlternatingItem) Then
            ' The row's own background colour is saved in a page-level script variable on hover
            ' and put back when the mouse leaves.
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")

            '院系
            Dim SkyID As String
            Dim SkyMC As String
            ' If no lookup row matches, the helper returns Nothing and the cell shows empty text.
            SkyID = e.Item.Cells(6).Text.ToString
            SkyMC = SkyDepart(SkyID)
            e.Item.Cells(6).Text = SkyMC
            e.Item.Cells(6).Attributes.Add("title", SkyID)
            '班级
            SkyID = e.Item.Cells(7).Text.ToString
            SkyMC = SkyClass(SkyID)
            e.Item.Cells(7).Text = SkyMC
            e.Item.Cells(7).Attributes.Add("title", SkyID)
            '学期
            SkyID = e.Item.Cells(5).Text.ToString
            SkyMC = SkyTerm(SkyID)
            e.Item.Cells(5).Text = SkyMC
            e.Item.Cells(5).Attributes.Add("title", SkyID)
        End If
    End Sub

    ''' <summary>
    ''' Looks up a term name by ID. The SkyTerm table is loaded once and kept in Application state,
    ''' shared by all users and not reloaded by this page, so terms added later are not seen until
    ''' that entry is cleared.
    ''' </summary>
    Private Function SkyTerm(ByVal ID As String) As String

        Dim Dv As New DataSet
        Dim Sky_CurrentIssue As String
        Dim arttable As String = "SkyTerm"
        ' Only the first call, when nothing is cached, queries the database; later calls reuse the
        ' stored DataSet.
        If Application(arttable) Is Nothing Then
            Dim strSql As String
            strSql = "Select * From " & arttable & " Order by ShowID Asc"
            Dv = SkyDataCreateDs(strSql, arttable)
            Application(arttable) = Dv
        Else
            Dv = Application(arttable)
        End If

        Dim i As Integer
        For i = 0 To Dv.Tables(arttable).Rows.Count - 1
            ' Linear scan that stops at the first row whose ID equals the given code, e.g. ID "2"
            ' returns the Skyterm of the first row with ID 2.
            If Dv.Tables(arttable).Rows(i).Item("ID") = ID Then
                Sky_CurrentIssue = Dv.Tables(arttable).Rows(i).Item("Skyterm")
                Exit For
            End If
        Next
        ' Returns Nothing when no row matches or the table is empty.
        Return Sky_CurrentIssue
    End Function

    ''' <summary>
    ''' Same cached lookup as SkyTerm, matching SkyDID and returning SkyDepart; it shares the
    ''' "SkyDepartMent" Application key with no other loader on this page.
    ''' </summary>
    Private Function SkyDepart(ByVal ID As String) As String

        Dim Dv As New DataSet
        Dim Sky_CurrentIssue As String
        Dim arttable As String = "SkyDepartMent"
        If Application(arttable) Is Nothing Then
            Dim strSql As String
            strSql = "Select * From " & arttable & " Order by ShowID Asc"
            Dv = SkyDataCreateDs(strSql, arttable)
            Application(arttable) = Dv
        Else
            Dv = Application(arttable)
        End If

        Dim i As Integer
        For i = 0 To Dv.Tables(arttable).Rows.Count - 1
            If Dv.Tables(arttable).Rows(i).Item("SkyDID") = ID Then
                Sky_CurrentIssue = Dv.Tables(arttable).Rows(i).Item("SkyDepart")
                Exit For
            End If
        Next
        Return Sky_CurrentIssue
    End Function

    ''' <summary>
    ''' Same cached lookup pattern, matching SkyCID and returning SkyCName from the SkyClass table.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String

        Dim Dv As New DataSet
        Dim Sky_CurrentIssue As String
        Dim arttable As String = "SkyClass"
        If Application(arttable) Is Nothing Then
            Dim strSql As String
            ' Ordered by ID descending, unlike the other lookups; with duplicate SkyCID values the
            ' newest row wins.
            strSql = "Select * From " & arttable & " Order by ID Desc"
            Dv = SkyDataCreateDs(strSql, arttable)
            Application(arttable) = Dv
        Else
            Dv = Application(arttable)
        End If

        Dim i As Integer
        For i = 0 To Dv.Tables(arttable).Rows.Count - 1
            If Dv.Tables(arttable).Rows(i).Item("SkyCID") = ID Then
                Sky_CurrentIssue = Dv.Tables(arttable).Rows(i).Item("SkyCName")
                Exit For
            End If
        Next
        Return Sky_CurrentIssue
    End Function

    ''' <summary>
    ''' Cell 0 holds the record ID that is passed to the analysis page.
    ''' </summary>
    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim SkyID As String
        SkyID = e.Item.Cells(0).Text.ToString()
        ' The command name is compared in lower case, so "Admin" and "ADMIN" also match.
        If e.CommandName.ToLower = "admin" Then
            Dim SkyStr As String
            ' Cells 2 to 7 and 10 are URL-encoded into parameters a to g, so the column order of
            ' the grid must match these positions.
            SkyStr = "&a=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(2))) & "&b=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(3))) & _
            "&c=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(4))) & "&d=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(5))) & _
            "&e=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(6)))
            SkyStr = SkyStr & "&f=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(7))) & _
                     "&g=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(10)))
            Response.Redirect("ScoreAdmin_ScoreAn.aspx?ID=" & SkyID.ToString & SkyStr)
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Adds a confirmation prompt to the analyse link in each data or edit row.
    ''' </summary>
    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        Dim ALinkButton As LinkButton
        Dim ALabel As TableCell
        Dim LinkButtonText As String
        If (e.Item.ItemType = ListItemType.Item) Or (e.Item.ItemType = ListItemType.EditItem) Or (e.Item.ItemType = ListItemType.AlternatingItem) Then
            LinkButtonText = "您确实要分析课程的成绩吗？"
            ALabel = e.Item.Cells(9)
            ' Cell 9 must hold a LinkButton as its first control, or DirectCast throws.
            ALinkButton = DirectCast(ALabel.Controls(0), LinkButton)
            ' When the user cancels, confirm returns false and the link's postback does not
            ' happen.
            ALinkButton.Attributes.Add("onclick", "return confirm('" & LinkButtonText & "');")
        End If
    End Sub

    ''' <summary>
    ''' Deletes every checked course row; each checkbox's ToolTip holds the record ID.
    ''' </summary>
    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim SkyCK As New CheckBox
        Dim SkyItem As DataGridItem
        Dim SkyText As String
        Dim SkyStrID As String = ""
        ' IDs are joined with a trailing "*", e.g. rows 3 and 7 give "3*7*".
        For Each SkyItem In DataArtList.Items
            SkyCK = SkyItem.FindControl("ChkSelect")
            If SkyCK.Checked = True Then
                SkyText = SkyCK.ToolTip.ToString
                SkyStrID = SkyStrID & SkyText & "*"
            End If
        Next
        If SkyStrID = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
            Exit Sub
        End If
        Dim SkyArr() As String
        ' Splitting "3*7*" yields "3", "7" and a trailing empty element.
        SkyArr = SkyStrID.Split("*")
        SkyStrID = "Delete From SkyCourse Where"
        Dim i As Integer
        ' Stopping at UBound - 1 skips that empty element, so the loop adds " ID=3 or ID=7 or".
        For i = 0 To UBound(SkyArr) - 1
            SkyStrID = SkyStrID & " ID=" & SkyArr(i).ToString & " or"
        Next
        ' Removing the last three characters drops the final " or", leaving "Delete From SkyCourse
        ' Where ID=3 or ID=7".
        SkyStrID = SkyStrID.Substring(0, SkyStrID.Length - 3)
        Dim SkyR As Integer
        SkyR = SkyDataSQLOpr(SkyStrID)
        ' A result of 0 from SkyDataSQLOpr is treated as success here.
        If SkyR = 0 Then
            LiteralScript.Text = SkyToolAlertMessage("删除成功!")
            Exit Sub
        Else
            LiteralScript.Text = SkyToolAlertMessage("删除失败!")
            Response.Write(SkyStrID)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Builds a filtered select query and a matching count query from the dropdowns and keyword,
    ''' within the user's scope.
    ''' </summary>
    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        ' Index 0 is unused; 1 is department, 2 class, 3 search column, 4 keyword and 5 term.
        Dim SkyArr(5) As String
        SkyArr(1) = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim
        SkyArr(2) = DrpBj.Items(DrpBj.SelectedIndex).Value.Trim
        SkyArr(5) = DropTerm.Items(DropTerm.SelectedIndex).Value.Trim
        SkyArr(3) = DrpType.Items(DrpType.SelectedIndex).Value.Trim
        SkyArr(4) = TxtKeyWord.Text.Trim

        Dim SkyStrSql As String
        Dim SkyStrSqlCount As String
        Dim arttable As String = "SkyCourse"
        '老师的搜索。
        If Session(SkyUserType) = 3 Then
            ' SkyCID<>'' is always present, so each later filter can start with " And".
            SkyStrSql = "Select * From " & arttable & " Where SkyCID<>''"
            SkyStrSqlCount = "Select Count(*) From " & arttable & " Where SkyCID<>''"
        ElseIf Session(SkyUserType) = 2 Then '老师
            SkyStrSql = "Select * From " & arttable & " Where SkyCID<>''" & _
                    " And UserID='" & Session(SkyUserID) & "'"
            SkyStrSqlCount = "Select Count(*) From " & arttable & " Where SkyCID<>''" & _
                    " And UserID='" & Session(SkyUserID) & "'"
        Else '班主任
            SkyStrSql = "Select * From " & arttable & " Where SkyCID<>''" & " And SkyClass='" & Session(SkyClassID) & "'"
            SkyStrSqlCount = "Select Count(*) From " & arttable & " Where SkyCID<>''" & " And SkyClass='" & Session(SkyClassID) & "'"
        End If
        ' The placeholder value "0" in each dropdown means that filter is left out.
        If SkyArr(1) <> 0 Then
            SkyStrSql = SkyStrSql & " And SkyDID='" & SkyArr(1).Replace("'", "''") & "'"
            SkyStrSqlCount = SkyStrSqlCount & " And SkyDID='" & SkyArr(1).Replace("'", "''") & "'"
        End If
        If SkyArr(2) <> 0 Then
            SkyStrSql = SkyStrSql & " And SkyClass='" & SkyArr(2).Replace("'", "''") & "'"
            SkyStrSqlCount = SkyStrSqlCount & " And SkyClass='" & SkyArr(2).Replace("'", "''") & "'"
        End If

        '学期
        If SkyArr(5) <> 0 Then
            SkyStrSql = SkyStrSql & " And SkyTerm='" & SkyArr(5).Replace("'", "''") & "'"
            SkyStrSqlCount = SkyStrSqlCount & " And SkyTerm='" & SkyArr(5).Replace("'", "''") & "'"
        End If

        ' With an empty keyword the search column is ignored.
        If SkyArr(4) = "" Then
            SkyStrSql = SkyStrSql & " Order By ID Desc"
        Else
            ' Searching by ID uses Val, so keyword "12abc" becomes 12 and "abc" becomes 0.
            If SkyArr(3).ToLower = "id" Then
                ' The count query gets the same filters but never an Order By.
                SkyStrSql = SkyStrSql & " And Id=" & Val(SkyArr(4))
                SkyStrSqlCount = SkyStrSqlCount & " And Id=" & Val(SkyArr(4))
            Else
                ' Any other column name must be letters, digits or underscores; if not, the
                ' handler returns without storing a query.
                If Not System.Text.RegularExpressions.Regex.IsMatch(SkyArr(3), "^\w+$") Then Exit Sub
                SkyStrSql = SkyStrSql & " And " & SkyArr(3) & " Like '%" & SkyArr(4).Replace("'", "''") & "%'"
                SkyStrSqlCount = SkyStrSqlCount & " And " & SkyArr(3) & " Like '%" & SkyArr(4).Replace("'", "''") & "%'"
            End If
            SkyStrSql = SkyStrSql & " Order By ID Desc"
        End If
        ' Both queries go to SkyToolGoSession, which takes the place of the grid's default query.
        SkyToolGoSession(SkyStrSql, SkyStrSqlCount)

    End Sub

    Private Sub BtnSearchxx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Judge As String
        Dim JudgeCh As String
        Judge = DrpType.Items(DrpType.SelectedIndex).Value.Trim
        JudgeCh = TxtKeyWord.Text.Trim
        Dim strSql As String
        Dim arttable As String = "SkyCourse"
        If JudgeCh = "" Then
            Exit Sub
        End If
        If Judge.ToLower = "id" Then
            strSql = "Select * From " & arttable & " Where iD=" & JudgeCh.Trim & " Order by ID Desc"
        Else
            strSql = "Select * From " & arttable & " Where " & Judge & " Like '%" & JudgeCh.Trim & "%' Order by ID Desc"
        End If
    End Sub

    ''' <summary>
    ''' Selecting a department refills the class dropdown with that department's classes.
    ''' </summary>
    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        Dim DrpUnitValue As String
        DrpUnitValue = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim
        Call InitClass(DrpUnitValue)
    End Sub



    ''' <summary>
    ''' Rebuilds the class dropdown for department code did and returns no value.
    ''' </summary>
    Private Function InitClass(ByVal did As String)
        '这是初始化班级下列框
        Try
            ' The placeholder is added before the "0" check and before the query, so it stays even
            ' when no department is chosen or the load fails.
            DrpBj.Items.Clear()
            Dim li As ListItem
            li = New ListItem
            li.Text = "请选择班级"
            li.Value = "0"
            DrpBj.Items.Add(li)
            ' Department "0" is the placeholder, so no classes are loaded.
            If did = "0" Then Exit Function
            Dim strSql As String
            Dim dt As DataSet
            Dim arttable As String = "SkyClass"
            Dim i As Integer
            strSql = "Select * From " & arttable & " Where SkyDID='" & did.Replace("'", "''") & "' Order by ID Desc"
            dt = New DataSet
            dt = SkyDataCreateDs(strSql, arttable)
            For i = 0 To dt.Tables(arttable).Rows.Count - 1
                li = New ListItem
                li.Text() = dt.Tables(arttable).Rows(i).Item("SkyCName")
                li.Value() = dt.Tables(arttable).Rows(i).Item("SkyCID")
                DrpBj.Items.Add(li)
            Next
        Catch ex As Exception
            ' Any error while loading shows an alert and leaves only the placeholder and whatever
            ' rows were added before the error.
            LiteralScript.Text = SkyToolAlertMessage("加载班级信息失败！")
        End Try
    End Function


End Class
