Imports System.Web.UI.WebControls
''' <summary>
''' Page class that lists exam paper rows in a paged grid and runs the controls around it:
''' department, class and course drop-downs that fill one another in turn, a search button that
''' builds SQL and hands it to SkyToolGoSession, a bulk delete over the checked rows, and links to
''' add or edit a paper.
''' </summary>
Public Class ExamPapersSort
	Inherits PriteTecSoft


#Region " Web Form Designer Generated Code "

	'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

	Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		InitializeComponent()
	End Sub

#End Region

	''' <summary>
	''' Error setup and the data loads happen only on the first request. SkyUserJWCLogin sits
	''' between the two IsPostBack checks, so it runs on every request, postbacks included. On
	''' postbacks the grid and drop-downs are not reloaded, and the event handlers below work on the
	''' controls as they were restored.
	''' </summary>
	Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		If Page.IsPostBack = False Then
            SkySQLErrorInit()
		End If
        SkyUserJWCLogin()
        If Page.IsPostBack = False Then
            ShowFpage()
            SkyInitDepart()
            SkyShowDefaultInfo()
        End If
	End Sub
    ''' <summary>
    ''' Chooses the query pair for the grid. If the session has no entry under the current URL key
    ''' plus "A", it builds a default count query and list query filtered by the SkyCID query-string
    ''' value, newest ID first. Otherwise it reuses the count query stored under "B" and the list
    ''' query stored under "A".
    ''' </summary>
    Private Function ShowFpage()
        Dim DataStr(4) As String
        Dim DtNumPage As Integer
        Dim SkyCID As String
        Dim SkyTestID As String = "SkyExamPapers"
        SkyCID = Request.QueryString("SkyCID")
        Dim CurrentSession As String
        CurrentSession = SkyToolGetUrl()
        ' Stored queries take priority over the query string, so after a search the SkyCID in the
        ' URL no longer filters the grid.
        If Session(CurrentSession & "A") Is Nothing Then
            ' Single quotes are doubled so that a value such as a'b becomes a''b inside the SQL
            ' literal.
            DataStr(1) = "Select Count(*) From " & SkyTestID & " Where SkyCID='" & Replace(SkyCID, "'", "''") & "'"
            DataStr(2) = "Select * From " & SkyTestID & " Where SkyCID='" & Replace(SkyCID, "'", "''") & "'" & "  Order by ID Desc"
        Else
            DataStr(1) = Session(CurrentSession & "B")
            DataStr(2) = Session(CurrentSession & "A")
        End If
        ' Slot 0 stays empty. Slots 1 to 4 are the count SQL, the list SQL, the table name and the
        ' key column, in the order SkyPageDataGrid receives them.
        DataStr(3) = SkyTestID
        DataStr(4) = "id"
        ' The current page number from SkyToolPageCurrent is passed with the grid and the
        ' LiteralFY literal.
        DtNumPage = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, DataStr, LiteralFY, DtNumPage)
    End Function
    ''' <summary>
    ''' Fills DrpSearch with a placeholder of value "0" followed by one item per SkyDepartMent row,
    ''' ordered by ShowID, with text from SkyDepart and value from SkyDID. InitClass treats "0" as
    ''' no department chosen. If the table is empty, the list is not cleared and keeps whatever
    ''' items it already had.
    ''' </summary>
    Private Sub SkyInitDepart()
        Dim i As Integer
        Dim Ts As ListItem
        Dim DataStr As String
        Dim TempStr As String
        Dim TempDs As DataSet
        Dim SkyDepart As String = "SkyDepartMent"

        DataStr = "Select * From " & SkyDepart & "  Order by ShowID Asc"

        TempDs = New DataSet
        TempDs = SkyDataCreateDs(DataStr, SkyDepart)
        If TempDs.Tables(SkyDepart).Rows.Count <> 0 Then
            DrpSearch.Items.Clear()
            Ts = New ListItem
            Ts.Text = "请选择院系"
            Ts.Value = "0"
            DrpSearch.Items.Add(Ts)
            For i = 0 To TempDs.Tables(SkyDepart).Rows.Count - 1
                Ts = New ListItem
                Ts.Text = TempDs.Tables(SkyDepart).Rows(i).Item("SkyDepart")
                Ts.Value = TempDs.Tables(SkyDepart).Rows(i).Item("SkyDID")
                DrpSearch.Items.Add(Ts)
            Next
        End If

        ' Runs whether or not any departments were found, so DropTerm is filled either way.
        SkyInitTerm(DropTerm)

    End Sub

    ''' <summary>
    ''' For data rows this adds a hover highlight that keeps the old colour in the page-level script
    ''' variable currentcolor. Columns 3, 4 and 5 hold raw codes; each is replaced by its looked-up
    ''' name, and the code is kept as a tooltip. These cell indexes must match the grid's column
    ''' layout.
    ''' </summary>
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        If (e.Item.ItemType = ListItemType.Item) Or (e.Item.ItemType = ListItemType.AlternatingItem) Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            Dim GetSkySubjectClass As String
            Dim NSkySubjectClass As String
            ' For example, if cell 3 holds a course code C, its text becomes SkyCourseName(C) and
            ' its title becomes "课程编号:" followed by C.
            GetSkySubjectClass = CType(e.Item.Cells(3).Text, String)
            NSkySubjectClass = SkyCourseName(GetSkySubjectClass)
            e.Item.Cells(3).Text = NSkySubjectClass
            e.Item.Cells(3).Attributes.Add("title", "课程编号:" & GetSkySubjectClass)
            GetSkySubjectClass = CType(e.Item.Cells(4).Text, String)
            NSkySubjectClass = SkyExamSortName(GetSkySubjectClass)
            e.Item.Cells(4).Text = NSkySubjectClass
            e.Item.Cells(4).Attributes.Add("title", "题库编号:" & GetSkySubjectClass)
            GetSkySubjectClass = CType(e.Item.Cells(5).Text, String)
            NSkySubjectClass = SkyExamType(GetSkySubjectClass)
            e.Item.Cells(5).Text = NSkySubjectClass
            e.Item.Cells(5).Attributes.Add("title", "试题类型:" & GetSkySubjectClass)
        End If
        ' This block also covers EditItem rows. The first control in cells 10 and 11 must be a
        ' HyperLink, or the assignment to LBTN fails.
        If (e.Item.ItemType = ListItemType.Item) Or (e.Item.ItemType = ListItemType.EditItem) Or (e.Item.ItemType = ListItemType.AlternatingItem) Then
            ' The paper name from cell 2 is JavaScript-encoded because it is placed inside a
            ' single-quoted string in the confirm call.
            Dim SkySubject As String = HttpUtility.JavaScriptStringEncode(CType(e.Item.Cells(2).Text, String))
            Dim ClientMess As String = "您确实要进入修改试卷〖" & SkySubject & "〗信息界面吗？"
            Dim LBTN As HyperLink
            LBTN = e.Item.Cells(10).Controls(0)
            LBTN.Attributes.Add("onclick", "return confirm('" & ClientMess & "');")

            ClientMess = "您确实要查看试卷〖" & SkySubject & "〗吗？"
            ' The warning added depends on Session(SkyUserType). For 3 and 2 it says the viewer
            ' can take the test but the score is not saved. Any other value gets the student
            ' warning that opening the paper starts the exam.
            If Session(SkyUserType) = 3 Then
                ClientMess += "请注意，管理员可以正常查看，也可以进行测试，也能判断分数，但是试卷成绩不保存！"
            ElseIf Session(SkyUserType) = 2 Then
                ClientMess += "请注意，教师可以正常查看，也可以进行测试，也能判断分数，但是试卷成绩不保存！"
            Else
                ClientMess &= "请注意，学生进入考试系统，则必须在考试的指定时间内提交信息，否则可能考试成绩为0，请注意，进入试卷查看就相当于开始考试了！"
            End If
            LBTN = e.Item.Cells(11).Controls(0)
            LBTN.Attributes.Add("onclick", "return confirm('" & ClientMess & "');")

        End If
    End Sub
    ''' <summary>
    ''' Loads the whole SkyTerm table and scans it for the row whose ID equals the argument, then
    ''' returns its Skyterm column. If no row matches, the result is Nothing.
    ''' </summary>
    Private Function SkyTerm(ByVal ID As String) As String
        Dim TempDs As New DataSet
        Dim i As Integer
        Dim DataStr As String
        Dim Skytmp As String = "SkyTerm"
        Dim TempStr As String
        DataStr = "Select * From " & Skytmp & " Order by ShowID Asc"
        TempDs = SkyDataCreateDs(DataStr, Skytmp)

        For i = 0 To TempDs.Tables(Skytmp).Rows.Count - 1
            If TempDs.Tables(Skytmp).Rows(i).Item("ID") = ID Then
                TempStr = TempDs.Tables(Skytmp).Rows(i).Item("Skyterm")
                Exit For
            End If
        Next
        Return TempStr
    End Function
    ''' <summary>
    ''' Same linear scan over SkyDepartMent, matching SkyDID and returning SkyDepart. The result is
    ''' Nothing if nothing matches.
    ''' </summary>
    Private Function SkyDepart(ByVal ID As String) As String
        Dim TempDs As New DataSet
        Dim i As Integer
        Dim DataStr As String
        Dim Skytmp As String = "SkyDepartMent"
        Dim TempStr As String
        DataStr = "Select * From " & Skytmp & " Order by ShowID Asc"
        TempDs = SkyDataCreateDs(DataStr, Skytmp)

        For i = 0 To TempDs.Tables(Skytmp).Rows.Count - 1
            If TempDs.Tables(Skytmp).Rows(i).Item("SkyDID") = ID Then
                TempStr = TempDs.Tables(Skytmp).Rows(i).Item("SkyDepart")
                Exit For
            End If
        Next
        Return TempStr
    End Function
    ''' <summary>
    ''' Same linear scan over SkyClass, matching SkyCID and returning SkyCName. The result is
    ''' Nothing if nothing matches.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String
        Dim TempDs As New DataSet
        Dim i As Integer
        Dim DataStr As String
        Dim Skytmp As String = "SkyClass"
        Dim TempStr As String
        DataStr = "Select * From " & Skytmp & " Order by ID Desc"
        TempDs = SkyDataCreateDs(DataStr, Skytmp)

        For i = 0 To TempDs.Tables(Skytmp).Rows.Count - 1
            If TempDs.Tables(Skytmp).Rows(i).Item("SkyCID") = ID Then
                TempStr = TempDs.Tables(Skytmp).Rows(i).Item("SkyCName")
                Exit For
            End If
        Next
        Return TempStr
    End Function
    ''' <summary>
    ''' Only the "modify" command is handled, in any letter case. It reads the row's ID from cell 0
    ''' and redirects to Admin_CourseInfoM.aspx with that ID. Other commands do nothing here.
    ''' </summary>
    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim ArtID As String
        ArtID = CType(e.Item.Cells(0).Text, String)
        If e.CommandName.ToLower() = "modify" Then
            Response.Redirect("Admin_CourseInfoM.aspx?ID=" & ArtID)
        End If
    End Sub
    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As DataGridItemEventArgs) Handles DataArtList.ItemCreated
        If (e.Item.ItemType = ListItemType.Item) Or (e.Item.ItemType = ListItemType.EditItem) Or (e.Item.ItemType = ListItemType.AlternatingItem) Then

        End If
    End Sub
    ''' <summary>
    ''' Every grid row must contain a ChkSelect checkbox. The ID of each checked row is read from
    ''' the checkbox tooltip and appended with a trailing "*", so checking IDs 12 and 15 gives
    ''' "12*15*".
    ''' </summary>
    Private Function SkyDeleteDataGrid()
        Dim LitID As String
        Dim TempC As CheckBox = New CheckBox
        Dim TempDG As DataGridItem
        Dim TempStr As String
        Dim StrDelete() As String
        Dim DataLine As Integer
        For Each TempDG In DataArtList.Items
            TempC = TempDG.FindControl("ChkSelect")
            If TempC.Checked = True Then
                LitID = CType(TempC.ToolTip.ToString, String)
                TempStr &= LitID & "*"
            End If
        Next
        ' TempStr starts as Nothing, and VB treats Nothing = "" as True, so if no row is checked
        ' only the alert is shown.
        If TempStr = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
        Else
            ' Splitting "12*15*" gives "12", "15" and a trailing empty entry. The loop stops at
            ' UBound - 1, so it skips that empty entry. Val followed by CLng turns each piece into
            ' a whole number, and text that is not a number becomes 0.
            StrDelete = TempStr.Split("*"c)
            TempStr = "Delete From SkyExamPapers Where"
            For DataLine = 0 To UBound(StrDelete) - 1
                TempStr &= " ID=" & CLng(Val(StrDelete(DataLine))).ToString & " or"
            Next
            ' The loop leaves "Delete From SkyExamPapers Where ID=12 or ID=15 or". Cutting the
            ' last 3 characters removes the final " or" and leaves a valid OR chain.
            TempStr = TempStr.Substring(0, TempStr.Length - 3)
            DataLine = SkyDataSQLOpr(TempStr)
            ' A return of 0 from SkyDataSQLOpr is treated as success here, and any other value as
            ' failure. Either way, the message and the final SQL are logged.
            If DataLine = 0 Then
                SkyLog = "删除试卷信息成功!"
                LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl)
            Else
                SkyLog = "删除试卷信息失败！"
                LiteralScript.Text = SkyToolAlertMessage(SkyLog)
            End If
            SkyLogInfo(SkyLog, "str=" & TempStr.ToString)
        End If
    End Function

    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub

    ''' <summary>
    ''' Both queries start with SkyCID&lt;&gt;'' so that every later filter can begin with " And".
    ''' The course and term values must be numeric text because CType to Double is applied to them,
    ''' and "0", the placeholder, adds no filter.
    ''' </summary>
    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        Dim Condition(6) As String
        Dim SqlCmd, SqlCmdF As String
        Dim SkyTestID As String = "SkyExamPapers"
        Condition(1) = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim
        Condition(2) = DrpBj.Items(DrpBj.SelectedIndex).Value.Trim
        Condition(6) = DrpSkyCourse.Items(DrpSkyCourse.SelectedIndex).Value.ToString
        Condition(5) = DropTerm.Items(DropTerm.SelectedIndex).Value.Trim
        Condition(3) = DrpType.Items(DrpType.SelectedIndex).Value.Trim
        Condition(4) = TxtKeyWord.Text.Trim
        SqlCmd = "Select * From " & SkyTestID & " Where SkyCID<>''"
        SqlCmdF = "Select Count(*) From " & SkyTestID & " Where SkyCID<>''"
        If CType(Condition(6), Double) <> 0 Then
            SqlCmd = SqlCmd & " And SkyCID='" & Replace(Condition(6), "'", "''") & "'"
            SqlCmdF = SqlCmdF & " And SkyCID='" & Replace(Condition(6), "'", "''") & "'"
        End If
        If CType(Condition(5), Double) <> 0 Then
            SqlCmd = SqlCmd & " And SkyTerm='" & Replace(Condition(5), "'", "''") & "'"
            SqlCmdF = SqlCmdF & " And SkyTerm='" & Replace(Condition(5), "'", "''") & "'"
        End If
        If Condition(4) = "" Then
            SqlCmd &= " Order By ID Desc"
        Else
            ' For the pname and skycid fields the keyword is matched with LIKE and wildcards on
            ' both sides. Any other field is compared numerically with Val of the keyword, so
            ' "abc" compares as 0. Order By is added only to the list query, never to the count
            ' query.
            If Condition(3).ToLower = "pname" Or Condition(3).ToLower = "skycid" Then
                SqlCmd = SqlCmd & " And " & Condition(3) & " Like '%" & Replace(Condition(4), "'", "''") & "%'"
                SqlCmdF = SqlCmdF & " And " & Condition(3) & " Like '%" & Replace(Condition(4), "'", "''") & "%'"
            Else
                SqlCmd = SqlCmd & " And " & Condition(3) & "=" & Val(Condition(4))
                SqlCmdF = SqlCmdF & " And " & Condition(3) & "=" & Val(Condition(4))
            End If
            SqlCmd &= " Order By ID Desc"
        End If
        ' The list query is passed first and the count query second.
        SkyToolGoSession(SqlCmd, SqlCmdF)
    End Sub

    ''' <summary>
    ''' A department change rebuilds the class list. A class change, handled below, then rebuilds
    ''' the course list.
    ''' </summary>
    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        Dim Did As String
        Did = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim
        InitClass(Did)
    End Sub
    ''' <summary>
    ''' Always leaves DrpBj with the "0" placeholder first. When did is "0" it stops there.
    ''' Otherwise it lists that department's SkyClass rows, newest ID first. On any exception it
    ''' shows an alert, and the list keeps whatever items were added before the failure.
    ''' </summary>
    Private Function InitClass(ByVal did As String)
        Dim DataLine As Integer
        Dim TempDs As DataSet
        Dim DataStr, SkyCourse As String
        Try
            DrpBj.Items.Clear()
            Dim Ts As New ListItem
            Ts.Text = "请选择班级"
            Ts.Value = "0"
            DrpBj.Items.Add(Ts)
            If did = "0" Then
                Exit Function
            End If
            SkyCourse = "SkyClass"
            DataStr = "Select * From " & SkyCourse & " Where SkyDID='" & Replace(did, "'", "''") & "' Order by ID Desc"
            TempDs = New DataSet
            TempDs = SkyDataCreateDs(DataStr, SkyCourse)
            For DataLine = 0 To TempDs.Tables(SkyCourse).Rows.Count - 1
                Ts = New ListItem
                Ts.Text = TempDs.Tables(SkyCourse).Rows(DataLine).Item("SkyCName")
                Ts.Value = TempDs.Tables(SkyCourse).Rows(DataLine).Item("SkyCID")
                DrpBj.Items.Add(Ts)
            Next
        Catch ex As System.Exception
            LiteralScript.Text = SkyToolAlertMessage("加载班级信息失败！")
        End Try
    End Function

    Private Sub DrpBj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpBj.SelectedIndexChanged
        Dim SkyClass As String
        SkyClass = DrpBj.Items(DrpBj.SelectedIndex).Value.Trim
        InitCourse(SkyClass)
    End Sub
    ''' <summary>
    ''' The parameter holds the class value from DrpBj, and it filters SkyCourse by its SkyClass
    ''' column. The placeholder and the "0" early exit work as in InitClass.
    ''' </summary>
    Private Function InitCourse(ByVal did As String)
        Dim DataLine As Integer
        Dim TempDs As DataSet
        Dim DataStr, SkyCourse As String
        Try
            DrpSkyCourse.Items.Clear()
            Dim Ts As New ListItem
            Ts.Text = "请选择课程"
            Ts.Value = "0"
            DrpSkyCourse.Items.Add(Ts)
            If did = "0" Then
                Exit Function
            End If
            SkyCourse = "SkyCourse"
            DataStr = "Select * From " & SkyCourse & " Where SkyClass='" & Replace(did, "'", "''") & "' Order by ID Desc"
            TempDs = New DataSet
            TempDs = SkyDataCreateDs(DataStr, SkyCourse)
            For DataLine = 0 To TempDs.Tables(SkyCourse).Rows.Count - 1
                Ts = New ListItem
                Ts.Text = TempDs.Tables(SkyCourse).Rows(DataLine).Item("SkyCName")
                Ts.Value = TempDs.Tables(SkyCourse).Rows(DataLine).Item("SkyCID")
                DrpSkyCourse.Items.Add(Ts)
            Next
        Catch ex As System.Exception
            LiteralScript.Text = SkyToolAlertMessage("加载课程信息失败！")
        End Try
    End Function

    ''' <summary>
    ''' Opens ExamPapersInfo.aspx with no query string.
    ''' </summary>
    Private Sub LnkBAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBAdd.Click
        Response.Redirect("ExamPapersInfo.aspx")
    End Sub
End Class
