Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Public Class Admin_Student
    Inherits PriteTecSoft
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求该调用。
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' The login check runs on every request, postbacks included, before any control event handler.
    ''' The grid, default info and department list load only on the first request. On later
    ''' postbacks the dropdowns keep their view state, so handlers such as BtnSearchyx_Click read
    ''' the user's choices instead of freshly rebuilt lists.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.Page.IsPostBack = False Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        If Me.Page.IsPostBack = False Then
            ShowFpage()
            SkyShowDefaultInfo()
            SkyInitDepart()
        End If
    End Sub

    ''' <summary>
    ''' Builds a 1-based array for SkyPageDataGrid, leaving index 0 unused: (1) count query, (2) row
    ''' query, (3) table name, (4) key column. By default it shows all students, newest ID first. If
    ''' the session holds a query under the current URL plus "A", that query is used for the rows
    ''' and the one under URL plus "B" for the count. These match the select/count pair that
    ''' BtnSearchyx_Click builds.
    ''' </summary>
    Private Function ShowFpage()
        Dim SkyCurrent As String
        Dim MySqlA(4) As String
        Dim MyTableName, MyReFiledName As String
        MyTableName = "SkyStudent"
        Dim MyUrl As String
        MyUrl = SkyToolGetUrl()
        ' Only key "A" is tested, so key "B" is expected to be present whenever "A" is.
        If Session(MyUrl & "A") Is Nothing Then
            MySqlA(1) = "Select Count(*) From " & MyTableName & ""
            MySqlA(2) = "Select * From " & MyTableName & "  Order by ID Desc"
        Else
            MySqlA(1) = Session(MyUrl & "B")
            MySqlA(2) = Session(MyUrl & "A")
        End If
        MySqlA(3) = MyTableName
        MySqlA(4) = "id"
        SkyCurrent = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, MySqlA, LiteralFY, SkyCurrent)
    End Function

    ''' <summary>
    ''' Fills DrpSearch with a prompt item followed by every department in ShowID order, using
    ''' SkyDepart as the text and SkyDID as the value. When the table has no rows, the dropdown is
    ''' not cleared and keeps whatever items it already had.
    ''' </summary>
    Private Sub SkyInitDepart()
        TName = "SkyDepartMent"
        SQL = "Select * From " & TName & "  Order by ShowID Asc"
        Dim SkyDs As New DataSet
        SkyDs = SkyDataCreateDs(SQL, TName)
        If SkyDs.Tables(TName).Rows.Count <> 0 Then
            DrpSearch.Items.Clear()
            Dim ListItem As System.Web.UI.WebControls.ListItem
            ListItem = New System.Web.UI.WebControls.ListItem
            ListItem.Text = "请选择院系"
            ' The value "0" is the "no department" sentinel that BtnSearchyx_Click and InitClass
            ' test for.
            ListItem.Value = "0"
            DrpSearch.Items.Add(ListItem)
            Dim i As Integer
            For i = 0 To SkyDs.Tables(TName).Rows.Count - 1
                ListItem = New System.Web.UI.WebControls.ListItem
                ListItem.Text = SkyDs.Tables(TName).Rows(i).Item("SkyDepart")
                ListItem.Value = SkyDs.Tables(TName).Rows(i).Item("SkyDID")
                DrpSearch.Items.Add(ListItem)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Runs for data rows only, not header, footer or pager rows. It swaps the raw ids in columns 6
    ''' and 7 for department and class names and keeps the raw id as a hover tooltip. Each row calls
    ''' SkyDepart and SkyClass, and each of those reads a whole table, so a 20-row page runs 40
    ''' queries.
    ''' </summary>
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim MyID, MyValue As String

            MyID = e.Item.Cells(6).Text.ToString
            MyValue = SkyDepart(MyID)
            e.Item.Cells(6).Text = MyValue
            e.Item.Cells(6).Attributes.Add("title", MyID)

            MyID = e.Item.Cells(7).Text.ToString
            MyValue = SkyClass(MyID)
            e.Item.Cells(7).Text = MyValue
            e.Item.Cells(7).Attributes.Add("title", MyID)
        End If
    End Sub

    ''' <summary>
    ''' Loads the whole department table and scans it in order for the first row whose SkyDID equals
    ''' ID, returning its SkyDepart name. If no row matches, ReturnStr is never assigned, so Nothing
    ''' is returned and the grid cell ends up empty.
    ''' </summary>
    Private Function SkyDepart(ByVal ID As String) As String
        Dim i As Integer
        Dim ReturnStr As String
        Dim SkyDs As New DataSet
        Dim MyTableName, MySql As String
        MyTableName = "SkyDepartMent"
        MySql = "Select * From " & MyTableName & " Order by ShowID Asc"
        SkyDs = SkyDataCreateDs(MySql, MyTableName)
        For i = 0 To SkyDs.Tables(MyTableName).Rows.Count - 1
            If SkyDs.Tables(MyTableName).Rows(i).Item("SkyDID") = ID Then
                ReturnStr = SkyDs.Tables(MyTableName).Rows(i).Item("SkyDepart")
                Exit For
            End If
        Next i
        Return ReturnStr
    End Function

    ''' <summary>
    ''' Works the same way as SkyDepart but against SkyClass, matching SkyCID and returning
    ''' SkyCName. Because rows are ordered by ID descending, if two classes share a SkyCID, the one
    ''' with the higher ID wins.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String
        Dim i As Integer
        Dim ReturnStr As String
        Dim SkyDs As New DataSet
        Dim MyTableName, MySql As String
        MyTableName = "SkyClass"
        MySql = "Select * From " & MyTableName & " Order by ID Desc"
        SkyDs = SkyDataCreateDs(MySql, MyTableName)
        For i = 0 To SkyDs.Tables(MyTableName).Rows.Count - 1
            If SkyDs.Tables(MyTableName).Rows(i).Item("SkyCID") = ID Then
                ReturnStr = SkyDs.Tables(MyTableName).Rows(i).Item("SkyCName")
                Exit For
            End If
        Next i
        Return ReturnStr
    End Function

    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim ID, LiUrl, MyeI As String
        ' Column 0 of each grid row holds the student's record ID.
        ID = e.Item.Cells(0).Text.ToString
        ' The command name is lower-cased, so "Modify" and "modify" both match. Any other command
        ' falls through and does nothing.
        Select Case e.CommandName.ToLower()
            Case "modify"
                Response.Redirect("Admin_StudentInfo.aspx?id=" & ID)
        End Select
    End Sub
    ''' <summary>
    ''' Attaches a browser confirm to the link button in column 9 of item, alternating and edit
    ''' rows. If the user cancels, the click's postback is stopped and ItemCommand never fires. The
    ''' first control in cell 9 must be a LinkButton, or the CType cast throws.
    ''' </summary>
    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        If (e.Item.ItemType = ListItemType.Item) Or (e.Item.ItemType = ListItemType.EditItem) Or (e.Item.ItemType = ListItemType.AlternatingItem) Then
            Dim MyConfirm As String = "您确实要修改学生设置吗？"
            Dim linktextI As TableCell = CType(e.Item.Cells(9), TableCell)
            Dim LinkButtonI As LinkButton = CType(linktextI.Controls(0), LinkButton)
            LinkButtonI.Attributes.Add("onclick", "return confirm('" & MyConfirm & "');")
        End If
    End Sub
    ''' <summary>
    ''' Collects the IDs stored in the tooltips of checked ChkSelect boxes, each followed by "*".
    ''' For example, IDs 5 and 9 give "5*9*". Split returns {"5","9",""} with UBound 2, so the loop
    ''' runs i = 0 to 1 and skips the trailing empty entry. That produces "Delete From SkyStudent
    ''' Where ID=5 or ID=9 or", and Substring then drops the final " or".
    ''' </summary>
    Private Function SkyDeleteDataGrid()
        Dim Chk As New CheckBox
        Dim MyCheck As String
        Dim Item As DataGridItem
        Dim MyStr, StrId As String
        Dim i, Pi As Integer
        For Each Item In Me.DataArtList.Items
            Chk = CType(Item.FindControl("ChkSelect"), CheckBox)
            If (Chk.Checked = True) Then
                MyCheck = Chk.ToolTip.ToString
                StrId = StrId & MyCheck & "*"
            End If
        Next
        ' StrId stays Nothing when no box is checked, and in VB Nothing = "" is True. So the
        ' method shows an alert and returns without touching the database.
        If StrId = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
            Exit Function
        End If
        Dim SkyScriptArr() As String
        SkyScriptArr = StrId.Split("*")
        StrId = "Delete From SkyStudent Where"
        For i = 0 To UBound(SkyScriptArr) - 1
            StrId = StrId & " ID=" & SkyScriptArr(i).ToString & " or"
        Next i
        StrId = StrId.Substring(0, StrId.Length - 3)
        Pi = SkyDataSQLOpr(StrId)

        Pi = SkyDataSQLOpr(StrId)
        ' A return value of 0 from SkyDataSQLOpr is treated as success. On success the alert is
        ' built with the current URL as well as the message.
        If Pi = 0 Then
            SkyLog = "删除学生信息成功!"
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl())
        Else
            SkyLog = "删除学生信息失败！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        ' The log entry records the final DELETE statement, not the raw list of IDs.
        SkyLogInfo(SkyLog, "str=" & StrId.ToString)
    End Function

    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub

    ''' <summary>
    ''' Builds a row query and a count query with the same WHERE clause, so the paging count matches
    ''' the rows shown. Both start with UserID&lt;&gt;'' so every later filter can simply append "
    ''' And ...". CDbl throws if a dropdown value is not numeric.
    ''' </summary>
    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        Dim SkySearchStr(4) As String
        SkySearchStr(1) = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim
        SkySearchStr(2) = DrpBj.Items(DrpBj.SelectedIndex).Value.Trim
        SkySearchStr(3) = DrpType.Items(DrpType.SelectedIndex).Value.Trim
        SkySearchStr(4) = TxtKeyWord.Text.Trim
        Dim MyTableName, MySql1, MySql2 As String
        MyTableName = "SkyStudent"
        MySql1 = "Select * From " & MyTableName & " Where UserID<>''"
        MySql2 = "Select Count(*) From " & MyTableName & " Where UserID<>''"
        ' A value of 0 means a prompt item is selected, so no department or class filter is added.
        If CDbl(SkySearchStr(1)) <> 0 Then
            MySql1 = MySql1 & " And SkyDepart='" & SkySearchStr(1) & "'"
            MySql2 = MySql2 & " And SkyDepart='" & SkySearchStr(1) & "'"
        End If
        If CDbl(SkySearchStr(2)) <> 0 Then
            MySql1 = MySql1 & " And SkyClass='" & SkySearchStr(2) & "'"
            MySql2 = MySql2 & " And SkyClass='" & SkySearchStr(2) & "'"
        End If
        ' With an empty keyword, only ordering is added. The count query never gets an Order By in
        ' either branch.
        If SkySearchStr(4) = "" Then
            MySql1 = MySql1 & " Order By ID Desc"
        Else
            If SkySearchStr(3).ToLower = "id" Then
                ' Val followed by Fix keeps the ID filter numeric: "12abc" becomes 12, "3.7"
                ' becomes 3 and "abc" becomes 0.
                SkySearchStr(4) = CStr(Fix(Val(SkySearchStr(4))))
                MySql1 = MySql1 & " And Id=" & SkySearchStr(4)
                MySql2 = MySql2 & " And Id=" & SkySearchStr(4)
            Else
                SkySearchStr(4) = SkySearchStr(4).Replace("'", "''")
                ' DrpType's value is used directly as the column name for a contains-style LIKE
                ' match on the quote-doubled keyword.
                MySql1 = MySql1 & " And " & SkySearchStr(3) & " Like '%" & SkySearchStr(4) & "%'"
                MySql2 = MySql2 & " And " & SkySearchStr(3) & " Like '%" & SkySearchStr(4) & "%'"
            End If
            MySql1 = MySql1 & " Order By ID Desc"
        End If
        SkyToolGoSession(MySql1, MySql2)
    End Sub


    ''' <summary>
    ''' Changing the department rebuilds the class dropdown so it lists only classes in that
    ''' department.
    ''' </summary>
    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        Dim MyId As String
        MyId = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim
        InitClass(MyId)
    End Sub

    ''' <summary>
    ''' DrpBj is always reset to the "0" prompt first, so picking the department prompt also empties
    ''' the class list. Any exception, including a failed query, is turned into an alert. The list
    ''' is then left with just the prompt or only the items added before the failure.
    ''' </summary>
    Private Function InitClass(ByVal did As String)
        Try
            DrpBj.Items.Clear()
            Dim ListItem As System.Web.UI.WebControls.ListItem
            ListItem = New System.Web.UI.WebControls.ListItem
            ListItem.Text = "请选择班级"
            ListItem.Value = "0"
            DrpBj.Items.Add(ListItem)
            If did = "0" Then
                Exit Function
            End If
            Dim MyTableName, MySql As String
            Dim i As Integer
            MyTableName = "SkyClass"
            MySql = "Select * From " & MyTableName & " Where SkyDID='" & did & "' Order by ID Desc"
            Dim SkyDs As New DataSet
            SkyDs = SkyDataCreateDs(MySql, MyTableName)
            For i = 0 To SkyDs.Tables(MyTableName).Rows.Count - 1
                ListItem = New System.Web.UI.WebControls.ListItem
                ListItem.Text = SkyDs.Tables(MyTableName).Rows(i).Item("SkyCName")
                ListItem.Value = SkyDs.Tables(MyTableName).Rows(i).Item("SkyCID")
                DrpBj.Items.Add(ListItem)
            Next i

        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage("加载班级信息失败！")
        End Try
    End Function

    ''' <summary>
    ''' Writes every grid row back to SkyStudent as its own UPDATE, keyed by the ID in column 0.
    ''' Rows are not wrapped in a transaction, so earlier successes stay even if later rows fail.
    ''' The method counts successes (return 0) and failures separately.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim skyvaleTe As New System.Web.UI.WebControls.TextBox
        Dim SkySqlStr(5) As String
        Dim TName, SQL, UpdateSQL, Cou, CouA, JgName, Sky_Dj, SkyExp As String
        Dim i, SkyReturn, idnum, idlive As Integer
        idnum = 0
        idlive = 0
        JgName = "SkyStudent"
        Dim Item As DataGridItem
        For Each Item In DataArtList.Items
            Cou = Item.Cells(0).Text.ToString
            ' Textbox1..Textbox4 in each row map to SkySqlStr(1..4), with single quotes doubled.
            ' Slots 0 and 5 are unused.
            For i = 1 To 4
                skyvaleTe = CType(Item.FindControl("Textbox" & i.ToString), System.Web.UI.WebControls.TextBox)
                SkySqlStr(i) = skyvaleTe.Text.ToString.Replace("'", "''")
            Next
            UpdateSQL = "Update " & JgName & " Set "
            UpdateSQL = UpdateSQL & " UserName='" & SkySqlStr(1) & "'"
            UpdateSQL = UpdateSQL & ",UserSex='" & SkySqlStr(2) & "'"
            UpdateSQL = UpdateSQL & ",UserMz='" & SkySqlStr(3) & "'"
            UpdateSQL = UpdateSQL & ",UserIn='" & SkySqlStr(4) & "'"
            UpdateSQL = UpdateSQL & " Where ID=" & Cou.ToString

            SkyReturn = SkyDataSQLOpr(UpdateSQL)

            If SkyReturn = 0 Then
                idnum = idnum + 1
            Else
                idlive = idlive + 1
                Response.Write(UpdateSQL)
            End If

        Next

        ' VB does not interpret "\n", so these stay as backslash-n characters in the message text.
        ' They become line breaks only once the text sits inside a JavaScript string. For example,
        ' 10 rows with 2 failures report a total of 10, 8 succeeded and 2 failed, plus the extra
        ' hint line.
        SkyExp = "更新学生信息提示\n"
        SkyExp = SkyExp & "共更新学生信息〖" & CStr(idnum + idlive) & "〗条\n"
        SkyExp = SkyExp & "成功更新〖" & idnum.ToString & "〗条\n失败更新〖" & idlive.ToString & "〗条"
        If idlive <> 0 Then
            SkyExp = SkyExp & "\n失败的原因可能是您输入的成绩不合法,或者可能不是数字,或者没有填写!"
        End If
        SkyLog = "批量更新学生"
        SkyLogInfo(SkyLog, SkyExp)
        LiteralScript.Text = SkyToolAlertMessage(SkyExp)
    End Sub
End Class
