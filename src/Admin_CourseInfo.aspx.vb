Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports Sky.Education.Upload.FileIo

'/// <summary>
'/// 课程信息管理
'/// </summary>
Public Class Admin_CourseInfo
    Inherits PriteTecSoft

    ''' <summary>
    ''' Runs before Page_Load on every request, so the designer hook runs before any control setup
    ''' below.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '
        ' 设计器支持所必需的
        '
        InitializeComponent()
    End Sub

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' These controls are bound to the page markup by matching ID. The DropDownLists drive the
    ''' cascade department → class/teacher → timetable grid.
    ''' </summary>
    Protected WithEvents DrpBj As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DrpSearch As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' Text holds the generated course number. ToolTip carries the unpadded next counter from the
    ''' teacher selection to BtnOk_Click, which writes it back to SkyTeacher.
    ''' </summary>
    Protected WithEvents TxtAddNum As System.Web.UI.WebControls.TextBox
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents DropTerm As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DrpYx As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DropTeacher As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DrpHow As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' Timetable grid: one item per day and period. Each value starts with a two-digit day+period
    ''' code. When the slot is already taken, SkyCourseD and extra info are appended to the value.
    ''' </summary>
    Protected WithEvents ChkMain As System.Web.UI.WebControls.CheckBoxList
    Protected WithEvents TxtCName As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtNote As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnOk As System.Web.UI.WebControls.Button
    Protected WithEvents DrpRoom As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DrpSkyCType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DrpSkyCWeek As System.Web.UI.WebControls.DropDownList
    Protected WithEvents TxtSkyCSDate As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtSkyCEDate As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnChange As System.Web.UI.WebControls.Button

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    Private designerPlaceholderDeclaration As System.Object

#End Region

    ''' <summary>
    ''' SkySQLErrorInit runs only on the first GET, but SkyUserJWCLogin runs on every request,
    ''' postbacks included, before any handler works with the page.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then SkySQLErrorInit()

        SkyUserJWCLogin()
        If Page.IsPostBack = False Then
            ' Returning the client function's result lets the SkyCourse script cancel the postback
            ' before BtnOk_Click runs.
            BtnOk.Attributes.Add("onclick", "return SkyCourse()")

            DrpSkyCType.Attributes.Add("onChange", "SkyCourseChange(this);")


            ' Both date boxes are read-only and default to today, so values reach them only
            ' through the ShowCalendar script.
            TxtSkyCEDate.Attributes.Add("onClick", "ShowCalendar(this.id);")
            TxtSkyCSDate.Attributes.Add("onClick", "ShowCalendar(this.id);")

            TxtSkyCEDate.ReadOnly = True
            TxtSkyCSDate.ReadOnly = True
            TxtSkyCEDate.Text = Now.ToShortDateString
            TxtSkyCSDate.Text = Now.ToShortDateString

            ' SkyInitDepart also loads the term list, so the department and term lists must be
            ' ready before the period count and room lists are built.
            SkyInitDepart() '先初始化院系

            InitHowCourse()

            SkyInitRoom(DrpRoom)

        End If


    End Sub
    '/// <summary>
    '/// 初始化一次课课时
    '/// </summary>
    Private Sub InitHowCourse()

        ' Clearing first keeps the list from doubling if this is called again. Each entry's text
        ' is the count plus "节" and its value is the bare number.
        DrpHow.Items.Clear()

        Dim i As Integer
        Dim item As ListItem
        ' The largest choice is a full week: 7 days times SkyCourseNum periods. With 5 periods a
        ' day the list runs from 0节 to 35节. Choice 0 means nothing selected and is rejected by
        ' both DrpHow_SelectedIndexChanged and BtnOk_Click.
        For i = 0 To 7 * SkyCourseNum
            item = New ListItem()
            item.Text = i.ToString & "节"
            item.Value = i.ToString
            DrpHow.Items.Add(item)
        Next

        '初始化周次
        InitWeek()
    End Sub

    ''' <summary>
    ''' When T is 0, it returns a weekday label with a trailing space, e.g. i=3 gives "星期三 ", and
    ''' any i outside 1–6 falls to "日". Any other T gives a period label, e.g. i=2 gives "第2节".
    ''' InitWeek only calls it with T=1.
    ''' </summary>
    Private Function NumToDatestr(ByVal T As Integer, ByVal i As Integer) As String
        Dim Str As String
        If T = 0 Then
            Select Case i
                Case 1
                    Str = "一"
                Case 2
                    Str = "二"
                Case 3
                    Str = "三"
                Case 4
                    Str = "四"
                Case 5
                    Str = "五"
                Case 6
                    Str = "六"

                Case Else
                    Str = "日"
            End Select
            Str = "星期" & Str & " "
        Else
            Str = "第" & i.ToString & "节"
        End If
        Return Str
    End Function
    '/// <summary>
    '/// 初始化院系
    '/// </summary>
    Private Sub SkyInitDepart()
        ' TName and SQL are not declared here, so this fills the inherited members of the same
        ' name rather than locals.
        TName = "SkyDepartMent"
        SQL = "Select * From " & TName & "  Order by ShowID Asc"
        Dim i As Integer
        Dim item As ListItem
        Dim DsSkyZX As New DataSet
        DsSkyZX = SkyDataCreateDs(SQL, TName)
        ' If the department table is empty, both lists keep whatever items they had, but the term
        ' list is still loaded below.
        If DsSkyZX.Tables(TName).Rows.Count <> 0 Then
            DrpSearch.Items.Clear()
            DrpYx.Items.Clear()

            ' A single placeholder item with value "0" heads both lists. InitClass and InitTeacher
            ' treat "0" as "no department" and stop after adding their own placeholder.
            item = New ListItem()
            item.Text = "请选择院系"
            item.Value = "0"
            DrpSearch.Items.Add(item)
            DrpYx.Items.Add(item)

            For i = 0 To DsSkyZX.Tables(TName).Rows.Count - 1
                item = New ListItem()
                item.Text = CStr(DsSkyZX.Tables(TName).Rows(i)("SkyDepart"))
                item.Value = CStr(DsSkyZX.Tables(TName).Rows(i)("SkyDID"))
                DrpSearch.Items.Add(item)
                DrpYx.Items.Add(item)
            Next

        End If

        '初始化学期
        SkyInitTerm(DropTerm)


    End Sub

    ''' <summary>
    ''' Choosing a department in the search list rebuilds the class list for it. Choosing the
    ''' placeholder leaves only "请选择班级".
    ''' </summary>
    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        Dim DID As String
        DID = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim
        '初始化班级

        InitClass(DID)

    End Sub

    ''' <summary>
    ''' Declared without a return type and never returns a value, so callers use it only for its
    ''' effect on DrpBj. Any exception becomes an alert script in LiteralScript instead of failing
    ''' the page.
    ''' </summary>
    Private Function InitClass(ByVal did As String)
        Try


            DrpBj.Items.Clear()

            Dim TempItem As New ListItem
            TempItem.Text = "请选择班级"
            TempItem.Value = "0"
            DrpBj.Items.Add(TempItem)

            ' Leaving right after the placeholder means a class value of "0" later disables the
            ' timetable grid in InitCourseTable.
            If did = "0" Then
                Exit Function
            End If

            Dim SQL, TName As String
            TName = "SkyClass"
            ' The department ID is quote-escaped with SqlSafeText before being embedded in the
            ' string literal. Classes come newest first by ID.
            SQL = "Select * From " & TName & " Where SkyDID='" & SqlSafeText(did) & "' Order by ID Desc"
            Dim Cds As New DataSet
            Cds = SkyDataCreateDs(SQL, TName)
            Dim i As Integer
            For i = 0 To Cds.Tables(TName).Rows.Count - 1
                TempItem = New ListItem
                TempItem.Text = Cds.Tables(TName).Rows(i)("SkyCName")
                TempItem.Value = Cds.Tables(TName).Rows(i)("SkyCID")
                DrpBj.Items.Add(TempItem)
            Next

        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage("加载班级信息失败！")
        End Try

    End Function
    '/// <summary>
    '/// 初始化教师选项
    '/// </summary>
    Private Function InitTeacher(ByVal did As String)
        ' Mirrors InitClass, but for teachers: the placeholder "0" is always present, and the rest
        ' is filled only for a real department.
        Try

            DropTeacher.Items.Clear()

            Dim TempItem As New ListItem
            TempItem.Text = "请选择教师"
            TempItem.Value = "0"
            DropTeacher.Items.Add(TempItem)

            If did = "0" Then
                Exit Function
            End If

            Dim SQL, TName As String
            TName = "SkyTeacher"
            ' Teachers are matched on their SkyDepart column against the selected department's ID.
            SQL = "Select * From " & TName & " Where SkyDepart='" & SqlSafeText(did) & "' Order by ID Desc"
            Dim Cds As New DataSet
            Cds = SkyDataCreateDs(SQL, TName)
            Dim i As Integer
            For i = 0 To Cds.Tables(TName).Rows.Count - 1
                TempItem = New ListItem
                TempItem.Text = Cds.Tables(TName).Rows(i)("UserName")
                TempItem.Value = Cds.Tables(TName).Rows(i)("UserID")
                DropTeacher.Items.Add(TempItem)
            Next

        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage("加载教师信息失败！")
        End Try

    End Function

    Private Sub DrpYx_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrpYx.SelectedIndexChanged
        Dim DID As String
        DID = DrpYx.Items(DrpYx.SelectedIndex).Value.Trim
        '初始化教师选项
        InitTeacher(DID)
    End Sub

    ''' <summary>
    ''' Builds the next course number for the chosen teacher, then redraws the grid so that
    ''' teacher's existing slots show as taken.
    ''' </summary>
    Private Sub DropTeacher_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropTeacher.SelectedIndexChanged
        Dim teacherid As String = DropTeacher.Items(DropTeacher.SelectedIndex).Value.Trim
        Dim topic As String
        Dim SQL As String
        Dim TName As String = "SkyTeacher"
        SQL = "Select * From " & TName & " Where UserID='" & SqlSafeText(teacherid.ToString) & "'"
        Dim Cds As New DataSet
        Cds = SkyDataCreateDs(SQL, TName)

        If Cds.Tables(TName).Rows.Count <> 0 Then
            ' The next sequence number is the stored SkyAutoNum plus one. For teacher ID "T01"
            ' with SkyAutoNum 41, ToolTip becomes "42" and the text "T010042". If the teacher row
            ' is missing, both keep their previous values.
            topic = CStr(CInt(Cds.Tables(TName).Rows(0)("SkyAutoNum")) + 1)
            TxtAddNum.ToolTip = topic
            topic = NumTostr(CInt(topic))
            TxtAddNum.Text = teacherid & topic
        End If
        Cds.Dispose()

        InitCourseTable()
    End Sub

    ''' <summary>
    ''' Changing the class redraws the grid, because the class's taken slots are merged with the
    ''' teacher's.
    ''' </summary>
    Private Sub DrpBj_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrpBj.SelectedIndexChanged
        InitCourseTable()
    End Sub
    '/// <summary>
    '/// 将数字转为四位数
    '/// </summary>
    Private Function NumTostr(ByVal I As Integer) As String
        ' Left-pads to four digits: 7 gives "0007" and 123 gives "0123". Numbers with four or more
        ' digits come back unchanged, e.g. 12345 stays "12345".
        Dim TopicNum As String
        TopicNum = I.ToString
        Select Case TopicNum.Length
            Case 1
                TopicNum = "000" & TopicNum
            Case 2
                TopicNum = "00" & TopicNum
            Case 3
                TopicNum = "0" & TopicNum
            Case 4
                TopicNum = "" & TopicNum
        End Select
        Return TopicNum
    End Function
    '/// <summary>
    '/// 初始化课程表的周次
    '/// </summary>
    Private Sub InitWeek()
        ' Rebuilt from scratch each time, so every slot starts free with its plain label. Day j
        ' and period i give value j&i, e.g. day 3 period 2 gives "32" with text "第2节".
        ChkMain.Items.Clear()
        Dim j, i As Integer
        Dim item As ListItem
        For j = 1 To 7
            For i = 1 To SkyCourseNum
                item = New ListItem
                item.Text = NumToDatestr(1, i)
                item.Value = CStr(j) & CStr(i)
                ChkMain.Items.Add(item)
            Next
        Next
    End Sub
    '/// <summary>
    '/// 初始化课程表
    '/// </summary>
    Private Sub InitCourseTable()

        '初始化周次
        InitWeek()
        ' Only slots 1–4 of MyCourse are used. Slot 1 starts as the teacher ID and slot 2 as the
        ' class ID. Both are replaced by lists of occupied-slot records when such rows exist.
        ' Slots 3 and 4 collect the teacher's and the class's records.
        Dim MyCourse(10) As String, co, u, i, j As Integer
        Dim CCodeClass As New SkyCourseClass

        MyCourse(1) = DropTeacher.Items(DropTeacher.SelectedIndex).Value.Trim     '当前任课教师
        MyCourse(2) = DrpBj.Items(DrpBj.SelectedIndex).Value.Trim         '当前班级集合

        ' With either the teacher or the class unselected, the grid is disabled. BtnOk_Click reads
        ' ChkMain.Enabled to refuse submission in that state.
        If MyCourse(1) = "0" Or MyCourse(2) = "0" Then

            ChkMain.Enabled = False

        Else
            ChkMain.Enabled = True

            ChkMain.ToolTip = ""
            '/////////////////////////////////////

            Dim ClassCourse, TeacherCourse As String
            Dim multidimensional As Boolean
            Dim MyCourseCode1(), MyCourseCode2() As String
            Dim SQL As String
            Dim TName As String = "SkyCourse"
            ' One query fetches courses for the teacher or the class. DataTable.Select then splits
            ' them into the two groups below without another round trip.
            SQL = "Select * From " & TName & " Where UserID='" & SqlSafeText(MyCourse(1)) & "' Or SkyClass='" & SqlSafeText(MyCourse(2)) & "' order by ID Desc"
            Dim Cds As New DataSet
            Cds = SkyDataCreateDs(SQL, TName)
            ' No matching courses means every slot keeps the free state InitWeek just gave it.
            If Cds.Tables(TName).Rows.Count = 0 Then    '当前没有一个未生成的计划。

            Else

                MyCourse(3) = "" '当前教师已经上课的课程编号
                MyCourse(4) = "" '当前班级已经开出的课程编号.

                '/////////////////////
                Dim ListRows() As DataRow
                ' Each course's SkyCT field holds several slot records joined by SkyCourseD. A
                ' SkyCT of "0" is skipped. The trailing separator is trimmed off after
                ' concatenation.
                ListRows = Cds.Tables(TName).Select("UserID='" & SqlSafeText(MyCourse(1)) & "'")
                If ListRows.Length <> 0 Then  '不为空
                    For u = 0 To UBound(ListRows)
                        If CStr(ListRows(u)("SkyCT")) <> "0" Then
                            MyCourse(3) = MyCourse(3) & CStr(ListRows(u)("SkyCT")) & SkyCourseD.ToString
                        End If
                    Next
                    MyCourse(3) = MyCourse(3).Trim(SkyCourseD.ToString)
                    MyCourse(1) = MyCourse(3)
                End If
                ListRows = Cds.Tables(TName).Select("SkyClass='" & SqlSafeText(MyCourse(2)) & "'")
                If ListRows.Length <> 0 Then  '不为空
                    For u = 0 To UBound(ListRows)
                        If CStr(ListRows(u)("SkyCT")) <> "0" Then
                            MyCourse(4) = MyCourse(4) & CStr(ListRows(u)("SkyCT")) & SkyCourseD.ToString
                        End If
                    Next
                    MyCourse(4) = MyCourse(4).Trim(SkyCourseD.ToString)
                    MyCourse(2) = MyCourse(4)
                End If

                '/////////////////////
                '以上代码已经分享出开课的日期和班级开课的信息.

                MyCourseCode1 = MyCourse(1).Split(SkyCourseD.ToString)
                MyCourseCode2 = MyCourse(2).Split(SkyCourseD.ToString)
                For i = 0 To UBound(MyCourseCode2)
                    co = UBound(MyCourseCode1)
                    multidimensional = False
                    For j = 0 To co
                        If MyCourseCode1(j).ToLower = MyCourseCode2(i).ToLower Then
                            multidimensional = True
                            Exit For
                        End If
                    Next
                    If multidimensional = False Then
                        ReDim Preserve MyCourseCode1(co + 1)
                        MyCourseCode1(co + 1) = MyCourseCode2(i)
                    End If
                Next

                '--- 上面是为了合成代码.
                '/////////////////////////////////////////////////
                Dim list As ArrayList = New ArrayList()
                Dim SkyCourseCode() As String
                ' A second, case-sensitive pass copies the merged list into SkyCourseCode with any
                ' remaining exact duplicates removed, keeping first-seen order.
                For i = 0 To UBound(MyCourseCode1)
                    If Not (list.Contains(MyCourseCode1(i))) Then
                        list.Add(MyCourseCode1(i))
                    End If
                Next i
                ReDim SkyCourseCode(list.Count - 1)
                For i = 0 To list.Count - 1
                    SkyCourseCode(i) = list.Item(i)
                Next i
                '/////////////////////////////////////////////////////////////////////
                '从成绩表中取得规则开课的信息!
                '//////////////////////////////////////////
                Dim ItemNum As Integer
                Dim CourseName, SkyCT As String
                If MyCourse(3) <> "" Or MyCourse(4) <> "" Then
                    Dim sCodeClass() As String
                    ' Each record is split on SkyCourseX into slot code, course number, course
                    ' name, teacher name and room, matching the format BtnOk_Click writes.
                    For Each CourseName In SkyCourseCode
                        sCodeClass = CourseName.Split(SkyCourseX.ToString)
                        CourseName = sCodeClass(0)
                        For j = 0 To ChkMain.Items.Count - 1
                            SkyCT = ChkMain.Items(j).Value.ToString
                            ' Each grid value is passed through SkyCourseClass, and the ID it
                            ' yields is compared with the record's slot code to find the checkbox
                            ' for that slot.
                            CCodeClass.SkySetCourseStr(SkyCT)
                            SkyCT = CCodeClass.SkyGetID.ToString
                            If SkyCT = CourseName Then
                                Dim txt As String

                                txt = SkyCourseNewInfo(sCodeClass(1))

                                ' The tooltip text is HTML-encoded because it contains course data
                                ' from the database. The visible text is a shortened form of the
                                ' course name, shown in red.
                                TeacherCourse = "<Font Color='#FF0000' title='" & HttpUtility.HtmlEncode("课程名称:" & sCodeClass(2) & "|课程编号:" & sCodeClass(1) & "|开课教师:" & sCodeClass(3) & txt) & "'>"
                                TeacherCourse = TeacherCourse & HttpUtility.HtmlEncode(SkyToolgetTopic(sCodeClass(2), 8)) & "</Font>"

                                ' A label still exactly 3 characters long (e.g. "第2节") has not
                                ' been marked yet and is replaced. A longer label already holds a
                                ' course, so the next one is appended after "-".
                                ItemNum = ChkMain.Items(j).Text.ToString.Length
                                If ItemNum = 3 Then
                                    ChkMain.Items(j).Text = TeacherCourse
                                Else
                                    ChkMain.Items(j).Text += "-" & TeacherCourse
                                End If


                                ' Appending SkyCourseD to the value marks the slot as occupied.
                                ' DrpHow_SelectedIndexChanged counts only values without it, and
                                ' BtnOk_Click cuts values back to their first two characters.
                                TeacherCourse = SkyCourseD.ToString & SkyCourseNewInfo(sCodeClass(2))
                                ChkMain.Items(j).Value += TeacherCourse

                            End If
                        Next
                    Next
                End If
                '/////////////////////////////////////////////////////////////////////////////////////////////

                '/////////////////////////////////////////////////////////////////////
                MyCourse(4) = ""
                If MyCourse(4) <> "" Then
                    Dim CodeStrClass() As String
                    Dim sCodeClass() As String
                    CodeStrClass = MyCourse(2).Split(SkyCourseD.ToString)
                    For Each CourseName In CodeStrClass
                        sCodeClass = CourseName.Split(SkyCourseX.ToString)
                        CourseName = sCodeClass(0)

                        For j = 0 To ChkMain.Items.Count - 1
                            SkyCT = ChkMain.Items(j).Value.ToString
                            CCodeClass.SkySetCourseStr(SkyCT)
                            SkyCT = CCodeClass.SkyGetID.ToString
                            If SkyCT = CourseName Then
                                ClassCourse = "<Font Color='#00FFFF' title='课程名称:" & sCodeClass(2) & "|课程编号:" & sCodeClass(1) & "|开课教师:" & sCodeClass(3) & "'>"
                                ClassCourse = ClassCourse & SkyToolgetTopic(sCodeClass(2), 8) & "</Font>"

                                ItemNum = ChkMain.Items(j).Text.ToString.Length
                                If ItemNum = 3 Then
                                    ChkMain.Items(j).Text = ClassCourse
                                Else
                                    ChkMain.Items(j).Text += ClassCourse
                                End If

                                ClassCourse = SkyCourseD.ToString & SkyCourseNewInfo(sCodeClass(2))
                                ChkMain.Items(j).Value += ClassCourse

                            End If
                        Next
                    Next
                End If
                '/////////////////////////////////////////////////////////////////////////////////////////////
                MyCourse(4) = "" '当前班级已经开出的课程编号.
            End If


        End If
        '///////////////////////////////////////////

    End Sub

    ''' <summary>
    ''' Picks the chosen number of free slots at random and ticks them, replacing any earlier
    ''' selection.
    ''' </summary>
    Private Sub DrpHow_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrpHow.SelectedIndexChanged
        Dim SelectVlue As Integer
        SelectVlue = CInt(DrpHow.Items(DrpHow.SelectedIndex).Value)
        If SelectVlue = 0 Then Exit Sub

        '//////////////////////////////////////////////////////////
        Dim UC As Integer, UCcode As String
        Dim New_CourseSkyCode(56) As String
        Dim SkyCodelistCount, i, o As Integer

        ' Builds a 1-based list of free slot values. A value is free when it contains no
        ' SkyCourseD, so 12 free slots fill positions 1–12.
        i = SkyCodelistCount = o = False
        For i = 0 To ChkMain.Items.Count - 1
            UCcode = ChkMain.Items(i).Value.ToString.Trim
            UCcode = ChkMain.Items(i).Value
            If UCcode.IndexOf(SkyCourseD.ToString) < 0 Then
                SkyCodelistCount += 1
                New_CourseSkyCode(SkyCodelistCount) = ChkMain.Items(i).Value.Trim
            End If
        Next
        '///////////////////////////////////////////////////////

        '////////////////////////////////////////////////////////
        '判断是否可以在选择的时候不把选择的课程都安排进去!
        '只能最大上到当前任课教师可以最大上到的上课节数;
        '不过如果要灵活设置的话,可以自己选择.但是在自动安排的时候,只能是上到最大,这

        If SelectVlue > SkyCodelistCount Then

            ' A request for more periods than there are free slots is refused, and the alert names
            ' how many are left.
            LiteralScript.Text = SkyToolAlertMessage("对不起,您选择的节数,超过了本次可以开设的课时数目!\n本次目前只能在开 " & SkyCodelistCount.ToString & "课时课程!")
            Exit Sub
        End If


        Dim KCType(SelectVlue) As Integer

        ' Every tick is cleared first, so after this handler only the randomly chosen free slots
        ' stay selected.
        For i = 0 To ChkMain.Items.Count - 1
            ChkMain.Items(i).Selected = False
        Next
        ' GetNum returns distinct positions 1..SkyCodelistCount at indexes 1..SelectVlue. Each
        ' maps back to a free slot value, which is matched exactly to its checkbox because free
        ' values carry no suffix.
        KCType = GetNum(SelectVlue, SkyCodelistCount)

        For i = 1 To SelectVlue

            UCcode = New_CourseSkyCode(KCType(i)).ToString

            For UC = 0 To ChkMain.Items.Count - 1
                If ChkMain.Items(UC).Value = UCcode Then
                    ChkMain.Items(UC).Selected = True
                    Exit For
                End If
            Next
        Next

    End Sub
    '/// <summary>
    '/// 随机获取一个不重复的数字
    '/// </summary>
    Private Function GetNum(ByVal How As Integer, ByVal S As String) As Integer()
        ' Fills iNum(1..How) with distinct random integers from 1 to S; index 0 stays 0. A
        ' duplicate draw steps i back one so the same position is drawn again. For How=3, S=10,
        ' draws 4, 4, 9, 2 give (0, 4, 9, 2). Randomize reseeds from the system timer before every
        ' draw.
        Dim iNum(How) As Integer
        Dim U, i, k, l As Integer
        Dim temp As Boolean
        For i = 1 To How
            Randomize()
            U = Int(Rnd() * CDbl(S) + 1)
            temp = False
            If U = 0 Then
                temp = True
            Else
                For l = 1 To i
                    If iNum(l) = U Then
                        temp = True
                        Exit For
                    End If
                Next
            End If

            If temp Then
                i -= 1
            Else
                iNum(i) = U
            End If
        Next


        Return iNum
    End Function

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a SQL string literal, e.g. O'Neil becomes
    ''' O''Neil. Nothing becomes the empty string.
    ''' </summary>
    Private Function SqlSafeText(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function

    '/// <summary>
    '/// 开课
    '/// </summary>
    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        ' The checks run in order: term, then an enabled grid (teacher and class chosen), then a
        ' non-zero period count. Each one stops with an alert.
        If DropTerm.Items(DropTerm.SelectedIndex).Value = "0" Then
            LiteralScript.Text = SkyToolAlertMessage("请选择开课的学期等信息，否则系统不能提交数据！")
            Exit Sub
        End If
        '//////////////////////////////////////////////////////////
        '判断是否选择开课的日期!
        If ChkMain.Enabled = False Then
            LiteralScript.Text = SkyToolAlertMessage("请选择开课的时间和班级等信息，否则系统不能提交数据！")
            Exit Sub
        End If
        Dim How As String
        How = DrpHow.Items(DrpHow.SelectedIndex).Value
        If How = "0" Then
            LiteralScript.Text = SkyToolAlertMessage("请选择开课的节数，否则系统不能提交数据！")
            Exit Sub
        End If
        '/////////////////////////////////////////////////////////

        Dim CourseAttr() As String
        ReDim CourseAttr(20)
        Dim toString As String
        Dim SkyCT() As String
        Dim SQL, TName As String
        Dim sH, s, i, j As Integer
        sH = 0
        ' The number of ticked slots must equal the period count exactly. Ticks on occupied slots
        ' count too, which is why the alert mentions slots that already hold a course.
        For j = 0 To ChkMain.Items.Count - 1
            If ChkMain.Items(j).Selected = True Then sH += 1
        Next
        If sH <> CInt(How) Then
            LiteralScript.Text = SkyToolAlertMessage("请开课的节数和课时数量不符\n或者您选择了已经开课的课时了!")
            Exit Sub
        End If
        ' CourseAttr is 1-based. The teacher's ID (4) and display name (5) are both stored. For
        ' the room only the visible text (9) is kept, and the note is lowercased.
        CourseAttr(1) = TxtAddNum.Text.ToString
        CourseAttr(2) = TxtCName.Text.ToString
        CourseAttr(3) = TxtNote.Text.ToLower

        CourseAttr(4) = DropTeacher.Items(DropTeacher.SelectedIndex).Value.ToString
        CourseAttr(5) = DropTeacher.Items(DropTeacher.SelectedIndex).Text.ToString
        CourseAttr(6) = DropTerm.Items(DropTerm.SelectedIndex).Value.ToString
        CourseAttr(7) = DrpSearch.Items(DrpSearch.SelectedIndex).Value.ToString
        CourseAttr(8) = DrpBj.Items(DrpBj.SelectedIndex).Value.ToString
        CourseAttr(9) = DrpRoom.Items(DrpRoom.SelectedIndex).Text.ToString
        CourseAttr(10) = DrpHow.Items(DrpHow.SelectedIndex).Value

        '增加对日期的控制
        CourseAttr(11) = DrpSkyCType.Items(DrpSkyCType.SelectedIndex).Value.ToString
        CourseAttr(12) = DrpSkyCWeek.Items(DrpSkyCWeek.SelectedIndex).Value.ToString
        CourseAttr(13) = TxtSkyCSDate.Text.ToString
        CourseAttr(14) = TxtSkyCEDate.Text.ToString
        '////////////////////////////////////////////////
        '开始得到课程表的值;
        '////////////////////////////////////////////////
        ReDim SkyCT(CInt(CourseAttr(10)))

        s = 0
        toString = ""
        Dim gcn As String = ""
        For j = 0 To ChkMain.Items.Count - 1
            If ChkMain.Items(j).Selected = True Then
                s += 1
                SkyCT(s) = ChkMain.Items(j).Value
                ' Only the first two characters are kept. That is the day+period code from
                ' InitWeek, with any occupied-slot suffix removed.
                SkyCT(s) = SkyCT(s).Substring(0, 2)
                ' Each record is code X number X name X teacher X room, using SkyCourseX within a
                ' record and SkyCourseD between records. InitCourseTable later parses this same
                ' shape back out of SkyCT.
                toString = SkyCT(s) & SkyCourseX.ToString & CourseAttr(1) & SkyCourseX.ToString & CourseAttr(2)
                toString = toString & SkyCourseX.ToString & CourseAttr(5) & SkyCourseX.ToString & CourseAttr(9)

                gcn = gcn & toString & SkyCourseD.ToString
            End If
        Next
        gcn = gcn.Trim(SkyCourseD.ToString)
        '//////////////////////////////////////////////////////////
        TName = "SkyCourse"
        SQL = "Insert Into " & TName & "(SkyCID,SkyCName,SkyCNote,UserID,UserName,SkyTerm,SkyDiD,"
        SQL = SQL & "SkyClass,SkyRoom,SkyCT,SkyCHow,SkyCType,SkyCWeek,SkyCSDate,SkyCEDate) Values("
        SQL = SQL & "'" & SqlSafeText(CourseAttr(1)) & "','" & SqlSafeText(CourseAttr(2)) & "','" & SqlSafeText(CourseAttr(3)) & "','" & SqlSafeText(CourseAttr(4))
        SQL = SQL & "','" & SqlSafeText(CourseAttr(5)) & "','" & SqlSafeText(CourseAttr(6))
        ' The period count, course type and week are inserted as unquoted numbers through CInt.
        ' All text fields go through SqlSafeText.
        SQL = SQL & "','" & SqlSafeText(CourseAttr(7)) & "','" & SqlSafeText(CourseAttr(8)) & "','" & SqlSafeText(CourseAttr(9)) & "','" & SqlSafeText(gcn) & "'," & CInt(CourseAttr(10)).ToString
        SQL = SQL & "," & CInt(CourseAttr(11)).ToString & "," & CInt(CourseAttr(12)).ToString & ",'" & SqlSafeText(CourseAttr(13)) & "','" & SqlSafeText(CourseAttr(14)) & "'" & ")"

        ' A return of 0 from SkyDataSQLOpr is taken as success. Only then does the teacher counter
        ' advance.
        i = SkyDataSQLOpr(SQL)
        If i = 0 Then
            TName = "SkyTeacher"
            ' Stores the counter computed at teacher selection, so the next course for this
            ' teacher gets the next four-digit suffix.
            SQL = "Update " & TName & " Set SkyAutoNum=" & TxtAddNum.ToolTip.ToString & " Where UserID='" & SqlSafeText(CourseAttr(4)) & "'"
            SkyDataSQLOpr(SQL)

            SkyUpCourseNewApplication()

            SkyLogInfo("增加课程成功", "Name=" & CourseAttr(1).ToString)
            ' After logging the new course number, the success alert passes Admin_Course.aspx
            ' along with the message.
            LiteralScript.Text = SkyToolAlertShowMess("增加课程成功", "Admin_Course.aspx")
        Else
            ' On failure the counter is not advanced, so the same course number is offered again.
            LiteralScript.Text = SkyToolAlertMessage("增加失败!\n您可能有的数据没有填写或数据不干净!")
        End If

    End Sub
End Class
