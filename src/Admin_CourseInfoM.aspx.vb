' Edits one existing row of the SkyCourse table. On the first request the page fills the
' department, term, room, period-count and weekly-slot lists. It then loads the record named by
' the ID query string and locks that record's department, teacher and course number. ChkMain has
' one checkbox per weekday and period, and InitCourseTable rebuilds it whenever the teacher or
' class changes, marking slots already held by that teacher's or class's courses. BtnOk_Click
' checks the choices, turns the checked slots into the SkyCT string and updates the row, while
' SaveInfo builds the same string for an INSERT. TxtAddNum's ToolTip is shared state: it holds the
' record ID after loading and the next sequence number after a teacher change.
Imports System
Imports System.Web
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.VisualBasic
''' <summary>
''' Page class for changing a course's schedule. Its Sky* helpers are reached through Me and are not
''' declared in this class.
''' </summary>
Public Class Admin_CourseInfoM
    Inherits PriteTecSoft


#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' Class list for the chosen department. Its "0" placeholder value means no class is chosen,
    ''' and that disables ChkMain.
    ''' </summary>
    Protected WithEvents DrpBj As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DrpSearch As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' Its Text holds the course number. Its ToolTip holds either the loaded record ID or the
    ''' teacher's next sequence number, whichever was written last. When ReadOnly it marks that a
    ''' record has been loaded.
    ''' </summary>
    Protected WithEvents TxtAddNum As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Receives the alert or redirect script produced by SkyToolAlertMessage and
    ''' SkyToolAlertShowMess. All user feedback on this page goes through it.
    ''' </summary>
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents DropTerm As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DrpYx As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DropTeacher As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' Number of periods to schedule, from 0 to 7 * SkyCourseNum. A value of 0 means not chosen and
    ''' blocks saving.
    ''' </summary>
    Protected WithEvents DrpHow As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' One item per weekday and period. A free slot's Value is the two-part code, for example "32"
    ''' for day 3, period 2. A taken slot's Value also carries a SkyCourseD-delimited suffix.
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

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '不要删除或移动该行。
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request, GET or postback.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The SQL error setup runs only on the first GET.
        If Not IsPostBack Then SkySQLErrorInit()
        '验证用户是不是登陆系统
        SkyUserJWCLogin()
        ' Builds the lists only once; on postbacks their items and selections come back from view
        ' state.
        If Not IsPostBack Then
            ' The value returned by the client function decides whether the button's postback is
            ' submitted.
            BtnOk.Attributes.Add("onclick", "return SkyCourseM()")
            DrpSkyCType.Attributes.Add("onChange", "SkyCourseChange(this);")
            ' The lists must be filled before InitCourseInfo, because that method picks items by
            ' matching their values.
            SkyInitDepart()
            SkyInitRoom(DrpRoom)
            ' Also fills ChkMain through InitWeek, so the slot list exists before InitCourseTable
            ' marks it.
            InitHowCourse()
            Me.InitCourseInfo(Me.SkyToolReplaceBadR(Request.QueryString("ID")))
            ' The date boxes are read-only and take their value from the calendar script attached
            ' here.
            TxtSkyCEDate.Attributes.Add("onClick", "ShowCalendar(this.id);")
            TxtSkyCSDate.Attributes.Add("onClick", "ShowCalendar(this.id);")
            TxtSkyCEDate.ReadOnly = True
            TxtSkyCSDate.ReadOnly = True
        End If
    End Sub
    'SQL 语句中的字符串值
    Private Function SafeSqlStr(ByVal S As String) As String
        ' Doubling each single quote keeps the value inside the quoted SQL literal. Nothing
        ' becomes an empty string.
        If S Is Nothing Then Return ""
        Return S.Replace("'", "''")
    End Function
    'SQL 语句中的数值
    Private Function SafeSqlNum(ByVal S As String) As String
        ' Only text that parses as a Long gets through. Leading and trailing spaces are accepted,
        ' so " 42 " gives "42".
        Dim L As Long
        If Long.TryParse(S, L) Then Return L.ToString
        ' Anything unparsable, such as "12abc", an empty string or Nothing, becomes "0".
        Return "0"
    End Function
    '初始化课程的信息
    Private Function InitCourseInfo(ByVal ID As String)
        ' Loads the record, fills every control from it, and finishes by marking the weekly slots.
        ' If no row matches, the controls keep the values they were given when the lists were
        ' filled.
        Dim TName As String = "SkyCourse"
        ' A non-numeric ID becomes 0 in this query.
        Dim Sql As String = "Select * from " + TName + " Where ID=" + SafeSqlNum(ID.ToLower)
        Dim DT As New DataTable
        DT = SkyDataCreateDT(Sql, TName)
        ' The steps below run only when a row was found; otherwise the page stays as the
        ' list-filling code left it.
        If DT.Rows.Count <> 0 Then '绑定数据
            TxtAddNum.Text = Me.SkyToolDBNull(DT.Rows(0)("SkyCID"))
            TxtCName.Text = Me.SkyToolDBNull(DT.Rows(0)("SkyCName"))

            Dim tempStr, SkyDID As String
            Dim i As Integer
            Dim tempDP As DropDownList
            tempStr = Me.SkyToolDBNull(DT.Rows(0)("SkyCEDate"))
            ' An empty or single-space stored date falls back to today's short date.
            If tempStr = "" Or tempStr = " " Then tempStr = Now.ToShortDateString
            TxtSkyCEDate.Text = tempStr

            tempStr = Me.SkyToolDBNull(DT.Rows(0)("SkyCSDate"))
            If tempStr = "" Or tempStr = " " Then tempStr = Now.ToShortDateString
            TxtSkyCSDate.Text = tempStr

            tempStr = Me.SkyToolDBNull(DT.Rows(0)("SkyCType"))
            If tempStr = "" Or tempStr = " " Then tempStr = "0"
            ' The stored type is used as a list position, not as an item value. A blank value
            ' selects the first item.
            DrpSkyCType.Items(CInt(tempStr)).Selected = True

            tempStr = Me.SkyToolDBNull(DT.Rows(0)("SkyCWeek"))
            If tempStr = "" Or tempStr = " " Then tempStr = "0"
            ' The stored week value is also used as a list position.
            DrpSkyCWeek.Items(CInt(tempStr)).Selected = True

            ' Keeps the record ID in the ToolTip; BtnOk_Click reads it back as the key for its
            ' UPDATE.
            TxtAddNum.ToolTip = ID.ToLower
            ' Setting ReadOnly is the flag that lets BtnOk_Click go ahead.
            TxtAddNum.ReadOnly = True
            tempDP = New DropDownList
            tempStr = Me.SkyToolDBNull(DT.Rows(0)("SkyTerm"))
            ' Selects the item whose value equals the stored term. If none matches, nothing stays
            ' selected after ClearSelection, and the list shows its first item.
            tempDP = Me.DropTerm
            With tempDP
                .ClearSelection()
                For i = 0 To .Items.Count - 1
                    If .Items(i).Value = tempStr Then
                        .Items(i).Selected = True
                        Exit For
                    End If
                Next
            End With
            ' The department ID is kept in SkyDID because tempStr is reused for the teacher lookup
            ' that follows.
            tempStr = Me.SkyToolDBNull(DT.Rows(0)("SkyDID"))
            SkyDID = tempStr
            tempDP = Me.DrpYx
            With tempDP
                .ClearSelection()
                For i = 0 To .Items.Count - 1
                    If .Items(i).Value = tempStr Then
                        .Items(i).Selected = True
                        Exit For
                    End If
                Next
            End With
            ' Locks the department so its teacher and class lists cannot be rebuilt under the
            ' loaded record.
            tempDP.Enabled = False
            ' The teacher list must be filled for this department before the stored UserID can be
            ' matched against it.
            Call InitTeacher(tempStr)

            tempStr = Me.SkyToolDBNull(DT.Rows(0)("UserID"))
            tempDP = Me.DropTeacher
            With tempDP
                .ClearSelection()
                For i = 0 To .Items.Count - 1
                    If .Items(i).Value = tempStr Then
                        .Items(i).Selected = True
                        Exit For
                    End If
                Next
            End With
            tempDP.Enabled = False
            ' Likewise, the class list is filled before the stored class is selected.
            Call InitClass(SkyDID)

            tempStr = Me.SkyToolDBNull(DT.Rows(0)("SkyClass"))
            tempDP = Me.DrpBj
            With tempDP
                .ClearSelection()
                For i = 0 To .Items.Count - 1
                    If .Items(i).Value = tempStr Then
                        .Items(i).Selected = True
                        Exit For
                    End If
                Next
            End With

            tempStr = Me.SkyToolDBNull(DT.Rows(0)("SkyCHow"))
            tempDP = Me.DrpHow
            With tempDP
                .ClearSelection()
                For i = 0 To .Items.Count - 1
                    If .Items(i).Value = tempStr Then
                        .Items(i).Selected = True
                        Exit For
                    End If
                Next
            End With
            tempStr = Me.SkyToolDBNull(DT.Rows(0)("SkyRoom"))
            tempDP = Me.DrpRoom
            With tempDP
                .ClearSelection()
                For i = 0 To .Items.Count - 1
                    If .Items(i).Value = tempStr Then
                        .Items(i).Selected = True
                        Exit For
                    End If
                Next
            End With
            TxtNote.Text = Me.SkyToolDBNull(DT.Rows(0)("SkyCNote"))
            ' Marks slots taken by this teacher's or class's courses, and this record's own SkyCT
            ' slots are among them.
            Call Me.InitCourseTable()

        End If

    End Function
    ''' <summary>
    ''' Fills DrpHow with 0 up to 7 * SkyCourseNum periods. For example, with SkyCourseNum = 4 the
    ''' items run from 0 to 28, one per possible slot in a week. It then rebuilds the slot
    ''' checkboxes.
    ''' </summary>
    Private Sub InitHowCourse()
        DrpHow.Items.Clear()
        Dim I As Integer
        Dim LI As ListItem
        For I = 0 To 7 * SkyCourseNum
            LI = New ListItem
            LI.Text = I.ToString & "节"
            LI.Value = I.ToString
            DrpHow.Items.Add(LI)
        Next
        Call InitWeek()
    End Sub
    ''' <summary>
    ''' With T = 0, the days 1 to 6 map to weekday names and any other i to 日, followed by a
    ''' trailing space. Any other T gives a period label such as 第3节. In this class it is only
    ''' called with T = 1.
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
            Str = "星期" + Str + " "
        Else
            Str = "第" + i.ToString + "节"
        End If
        Return Str
    End Function
    ''' <summary>
    ''' Fills the department lists, then the term list, and preselects the term whose ID equals
    ''' SkyTermID, ignoring case.
    ''' </summary>
    Private Sub SkyInitDepart()
        TName = "SkyDepartMent"
        Sql = "Select * From " + TName + "  Order by ShowID Asc"
        Dim S, i As Integer
        Dim LI As ListItem
        Dim Ds As New DataSet
        Ds = SkyDataCreateDs(Sql, TName)
        ' If the department table is empty, both department lists keep their existing items.
        If Ds.Tables(TName).Rows.Count <> 0 Then  '绑定系部数据
            DrpSearch.Items.Clear()
            DrpYx.Items.Clear()
            LI = New ListItem
            LI.Text = "请选择院系"
            LI.Value = "0"
            DrpSearch.Items.Add(LI)
            ' Each ListItem object is added to both DrpSearch and DrpYx, so the two lists show the
            ' same entries in the same order.
            DrpYx.Items.Add(LI)
            For i = 0 To Ds.Tables(TName).Rows.Count - 1
                LI = New ListItem
                LI.Text = Ds.Tables(TName).Rows(i).Item("SkyDepart")
                LI.Value = Ds.Tables(TName).Rows(i).Item("SkyDID")
                DrpSearch.Items.Add(LI)
                DrpYx.Items.Add(LI)
            Next
        End If
        DropTerm.Items.Clear()
        LI = New ListItem
        LI.Text = "请选择学期"
        LI.Value = "0"
        DropTerm.Items.Add(LI)
        TName = "SkyTerm"
        Sql = "Select * From " + TName + " Order by ShowID Asc"
        Ds = SkyDataCreateDs(Sql, TName)
        ' The term text comes from Skyterm and the value is the row ID. InitCourseInfo and the
        ' save code match against that ID.
        For i = 0 To Ds.Tables(TName).Rows.Count - 1
            LI = New ListItem
            LI.Text = Ds.Tables(TName).Rows(i).Item("Skyterm")
            LI.Value = Ds.Tables(TName).Rows(i).Item("ID")
            DropTerm.Items.Add(LI)
        Next
        ' Only the first match is selected. If none matches, the placeholder item stays first.
        For S = 0 To DropTerm.Items.Count - 1
            If DropTerm.Items(S).Value.ToLower = SkyTermID.ToLower Then
                DropTerm.ClearSelection()
                DropTerm.Items(S).Selected = True
                Exit For
            End If
        Next
    End Sub
    '选择院系的时候,加载班级
    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        ' Changing the search department reloads its classes, then re-marks slots. The class
        ' reverts to the placeholder, so the slots end up disabled.
        Dim Did As String = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim
        Call InitClass(Did)
        Call Me.InitCourseTable()
    End Sub
    '加载班级名称
    Private Function InitClass(ByVal DID As String)
        Dim LI As ListItem
        Dim I As Integer
        Dim Ds As DataSet
        Dim TName As String
        Dim TSql As String
        Try
            DrpBj.Items.Clear()
            LI = New ListItem
            LI.Text = "请选择班级"
            LI.Value = "0"
            DrpBj.Items.Add(LI)
            If DID = "0" Then
                Exit Function
            End If

            TName = "SkyClass"
            TSql = "Select * From " & TName & " Where SkyDID='" & SafeSqlStr(DID) & "' Order by ID Desc"
            Ds = New DataSet
            Ds = SkyDataCreateDs(TSql, TName)
            For I = 0 To Ds.Tables(TName).Rows.Count - 1
                LI = New ListItem
                LI.Text = Ds.Tables(TName).Rows(I).Item("SkyCName")
                LI.Value = Ds.Tables(TName).Rows(I).Item("SkyCID")
                DrpBj.Items.Add(LI)
            Next
        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage("加载班级信息失败！")
        End Try

    End Function
    '加载老师数据
    Private Function InitTeacher(ByVal did As String)
        Dim LI As ListItem
        Dim I As Integer
        Dim Ds As DataSet
        Dim TName As String
        Dim TSql As String
        Try
            DropTeacher.Items.Clear()
            LI = New ListItem
            LI.Text = "请选择教师"
            LI.Value = "0"
            DropTeacher.Items.Add(LI)
            If did = "0" Then
                Exit Function
            End If
            TName = "SkyTeacher"
            TSql = "Select * From " & TName & " Where SkyDepart='" & SafeSqlStr(did) & "' Order by ID Desc"
            Ds = New DataSet
            Ds = SkyDataCreateDs(TSql, TName)
            For I = 0 To Ds.Tables(TName).Rows.Count - 1
                LI = New ListItem
                LI.Text = Ds.Tables(TName).Rows(I).Item("UserName")
                LI.Value = Ds.Tables(TName).Rows(I).Item("UserID")
                DropTeacher.Items.Add(LI)
            Next
        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage("加载教师信息失败！")
        End Try
    End Function
    ''' <summary>
    ''' Only the teacher list is rebuilt here. The slot table is not refreshed until the teacher or
    ''' class changes.
    ''' </summary>
    Private Sub DrpYx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpYx.SelectedIndexChanged
        Dim Did As String = DrpYx.Items(DrpYx.SelectedIndex).Value.Trim
        Call InitTeacher(Did)
    End Sub
    '生成对应的专业序号
    Private Sub DropTeacher_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropTeacher.SelectedIndexChanged
        ' Builds a new course number from the teacher's UserID plus a four-digit sequence. For
        ' example, UserID "T01" with SkyAutoNum 41 gives ToolTip "42" and text "T010042".
        Dim userID As String = DropTeacher.Items(DropTeacher.SelectedIndex).Value.Trim
        Dim TName As String
        Dim TSql As String
        Dim Ds As DataSet
        Dim NDpStr As String
        TName = "SkyTeacher"
        TSql = "Select * From " & TName & " Where UserID='" & SafeSqlStr(userID.ToString) & "'"
        Ds = New DataSet
        Ds = SkyDataCreateDs(TSql, TName)
        If Ds.Tables(TName).Rows.Count <> 0 Then
            NDpStr = CInt(Ds.Tables(TName).Rows(0).Item("SkyAutoNum")) + 1
            ' The unpadded sequence is kept in the ToolTip so SaveInfo can write it back to
            ' SkyAutoNum after a successful insert.
            TxtAddNum.ToolTip = NDpStr
            NDpStr = Me.NumTostr(CInt(NDpStr))
            TxtAddNum.Text = userID + NDpStr
        End If
        Ds.Dispose()
        ' Re-marks slots for the newly chosen teacher.
        Call Me.InitCourseTable()
    End Sub
    '生成课程编号
    Private Function NumTostr(ByVal I As Integer) As String
        Dim tempStr As String
        tempStr = I.ToString
        Select Case tempStr.Length
            Case 1
                tempStr = "000" & tempStr
            Case 2
                tempStr = "00" & tempStr
            Case 3
                tempStr = "0" & tempStr
            Case 4
                tempStr = "" & tempStr
        End Select
        Return tempStr
    End Function

    '加载时间等的数据
    Private Sub InitWeek()
        ChkMain.Items.Clear()
        Dim I As Integer
        Dim J As Integer
        Dim LI As ListItem
        For I = 1 To 7
            For J = 1 To SkyCourseNum
                LI = New ListItem
                LI.Text = NumToDatestr(1, J)
                LI.Value = I.ToString & J.ToString
                ChkMain.Items.Add(LI)
            Next
        Next
    End Sub
    '初始化课程表
    Private Sub InitCourseTable()
        ' The slot list is rebuilt first, so marks from an earlier teacher or class are cleared on
        ' every call.
        InitWeek() '首先加载周
        Dim ArrStr(10) As String
        Dim J As Integer
        Dim I As Integer
        Dim Cou As New SkyCourseClass
        ArrStr(1) = DropTeacher.Items(DropTeacher.SelectedIndex).Value.Trim '老师
        ArrStr(2) = DrpBj.Items(DrpBj.SelectedIndex).Value.Trim '班级
        ' Both a teacher and a class are needed. Without them the checkboxes are disabled, which
        ' SaveInfo and BtnOk_Click treat as not ready.
        If ArrStr(1) = "0" Or ArrStr(2) = "0" Then
            ChkMain.Enabled = False
            Exit Sub
        End If
        ChkMain.Enabled = True
        ChkMain.ToolTip = ""
        Dim TStr, CommToolTip As String
        Dim Ds As DataSet
        Dim TName As String = "SkyCourse"
        Dim TSql As String
        ' One query returns the rows of both the teacher and the class; they are split apart in
        ' memory below.
        TSql = "Select * From " & TName & " Where UserID='" + SafeSqlStr(ArrStr(1)) & "' Or SkyClass='" + SafeSqlStr(ArrStr(2)) & "' order by ID Desc"
        Ds = New DataSet
        Ds = SkyDataCreateDs(TSql, TName)
        If Ds.Tables(TName).Rows.Count = 0 Then   '如果没有数据,就退出
            Exit Sub
        End If

        Dim TempStr As String
        '先找到所有的包含此老师的数据,加入列表数组
        ArrStr(3) = ""
        ArrStr(4) = ""
        '获得所有这个老师的已经开通的课程
        Dim DsResult() As System.Data.DataRow

        ' Collects this teacher's SkyCT strings into ArrStr(3), joined and then trimmed of
        ' SkyCourseD. Rows with SkyCT "0" add nothing.
        DsResult = Ds.Tables(TName).Select("UserID='" + SafeSqlStr(ArrStr(1)) + "'")
        If DsResult.Length <> 0 Then
            For J = 0 To UBound(DsResult)
                If CStr(DsResult(J).Item("SkyCT")) <> "0" Then
                    ArrStr(3) += CStr(DsResult(J).Item("SkyCT")) + SkyCourseD.ToString
                End If
            Next
            ArrStr(3) = ArrStr(3).Trim(SkyCourseD.ToString)
            ' ArrStr(1) is replaced only when the teacher has rows. Otherwise it keeps the raw
            ' teacher ID.
            ArrStr(1) = ArrStr(3)

        End If

        ' The same collection is done for the class, into ArrStr(4) and ArrStr(2).
        DsResult = Ds.Tables(TName).Select("SkyClass='" + SafeSqlStr(ArrStr(2)) + "'")
        If DsResult.Length <> 0 Then
            For J = 0 To UBound(DsResult)
                If CStr(DsResult(J).Item("SkyCT")) <> "0" Then
                    ArrStr(4) += CStr(DsResult(J).Item("SkyCT")) + SkyCourseD.ToString
                End If
            Next
            ArrStr(4) = ArrStr(4).Trim(SkyCourseD.ToString)
            ArrStr(2) = ArrStr(4)
        End If

        '老师已经开通和没有开通的课程
        Dim TArrStr1() As String = ArrStr(1).Split(SkyCourseD.ToString)
        Dim TArrStr2() As String = ArrStr(2).Split(SkyCourseD.ToString)
        Dim TArrStrNum1 As Integer
        Dim IsOK As Boolean
        ' Appends class entries that are not already in the teacher list, comparing
        ' case-insensitively. For example, teacher {a, b} and class {B, c} give {a, b, c}.
        For J = 0 To UBound(TArrStr2)
            TArrStrNum1 = UBound(TArrStr1)
            IsOK = False
            For I = 0 To TArrStrNum1
                If TArrStr1(I).ToLower = TArrStr2(J).ToLower Then
                    IsOK = True
                    Exit For
                End If
            Next
            If Not IsOK Then
                ReDim Preserve TArrStr1(TArrStrNum1 + 1)
                TArrStr1(TArrStrNum1 + 1) = TArrStr2(J)
            End If
        Next
        Dim FinalTeacherAndClass() As String
        Dim arrayAl As New ArrayList()
        ' A second, case-sensitive pass drops exact duplicates and keeps their first-seen order.
        For J = 0 To UBound(TArrStr1)
            If Not arrayAl.Contains(TArrStr1(J)) Then
                arrayAl.Add(TArrStr1(J))
            End If
        Next
        ReDim FinalTeacherAndClass(arrayAl.Count - 1)
        For J = 0 To arrayAl.Count - 1
            FinalTeacherAndClass(J) = arrayAl(J)
        Next
        ' Slots are marked only when the teacher has scheduled entries; class entries alone mark
        ' nothing.
        If ArrStr(3) <> "" Then
            For Each TStr In FinalTeacherAndClass
                Dim TArrStr() As String
                ' Each entry is split on SkyCourseX into the parts written by the save code: slot
                ' code, course number, course name, teacher name and room.
                TArrStr = TStr.Split(SkyCourseX.ToString)
                TStr = TArrStr(0)
                '从选框中加上老师已经开课的班级
                For J = 0 To ChkMain.Items.Count - 1
                    TempStr = ChkMain.Items(J).Value.ToString
                    ' The checkbox value goes through SkyCourseClass, and its SkyGetID result is
                    ' compared with the entry's slot code.
                    Call Cou.SkySetCourseStr(TempStr)
                    TempStr = Cou.SkyGetID.ToString
                    If TempStr = TStr Then '有此开课的课时
                        Dim TW, ShowStr As String
                        TW = Me.SkyCourseNewInfo(TArrStr(1))
                        '构造文本
                        ShowStr = "<Font Color='#FF0000' title=""" + HttpUtility.HtmlEncode("课程名称:" + TArrStr(2) + "|课程编号:" + TArrStr(1) + "|开课教师:" + TArrStr(3) + TW) + """>"
                        ShowStr += HttpUtility.HtmlEncode(Me.SkyToolgetTopic(TArrStr(2), 8)) + "</Font>"
                        CommToolTip = ChkMain.Items(J).Text.ToString
                        ' An untouched label such as 第3节 is three characters long and is replaced.
                        ' A label that already shows a course gets the new one appended after a
                        ' hyphen.
                        If CommToolTip.Length = 3 Then
                            ChkMain.Items(J).Text = ShowStr
                        Else
                            ChkMain.Items(J).Text += "-" + ShowStr
                        End If
                        ShowStr = SkyCourseD.ToString + Me.SkyCourseNewInfo(TArrStr(2))
                        ' The SkyCourseD suffix marks the slot as taken;
                        ' DrpHow_SelectedIndexChanged skips any value that contains it.
                        ChkMain.Items(J).Value += ShowStr
                    End If
                Next
            Next
        End If

    End Sub
    ''' <summary>
    ''' Randomly checks as many free slots as the chosen period count. It first clears any earlier
    ''' ticks.
    ''' </summary>
    Private Sub DrpHow_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpHow.SelectedIndexChanged
        Dim tid As Integer
        Dim TitemNum As Integer
        Dim ItemsStr(56) As String
        Dim tempStr As String
        ' A count of 0 means nothing was chosen, so no slots are touched.
        tid = CType(DrpHow.Items(DrpHow.SelectedIndex).Value, Integer)
        If tid = 0 Then Exit Sub
        Dim i As Integer
        Dim J As Integer
        ' Occupied slots carry appended course text after SkyCourseD, so TitemNum counts only
        ' the free slots.
        For I = 0 To ChkMain.Items.Count - 1
            tempStr = ChkMain.Items(I).Value.ToString.Trim
            tempStr = ChkMain.Items(I).Value
            If tempStr <> "0" And tempStr.IndexOf(SkyCourseD.ToString) < 0 Then
                TitemNum += 1
                ' Free slot values are stored from index 1, matching the 1-based picks that GetNum
                ' returns.
                ItemsStr(TitemNum) = ChkMain.Items(I).Value.Trim
            End If
        Next
        ' For example, choosing 6 periods when only 4 slots are free shows the alert and changes
        ' nothing.
        If tid > TitemNum Then

            LiteralScript.Text = SkyToolAlertMessage("对不起,您选择的节数,超过了本次可以开设的课时数目!\n本次目前只能在开 " + TitemNum.ToString + "课时课程!")
            Exit Sub
        End If
        Dim MItem(tid) As Integer
        '清除已经选择的
        For I = 0 To ChkMain.Items.Count - 1
            ChkMain.Items(I).Selected = False
        Next
        Dim tempStr1 As String
        ' The picks index the free-slot list. For example, 5 free slots, tid 2 and picks {4, 1}
        ' tick the fourth and the first free slot.
        MItem = GetNum(tid, TitemNum)
        For I = 1 To tid
            tempStr1 = ItemsStr(MItem(I)).ToString
            For J = 0 To ChkMain.Items.Count - 1
                If ChkMain.Items(J).Value = tempStr1 Then
                    ChkMain.Items(J).Selected = True
                    Exit For
                End If
            Next
        Next
    End Sub
    '随机发生的数字,看看那些没有开课
    Private Function GetNum(ByVal How As Integer, ByVal S As String) As Integer()
        Dim I As Integer
        Dim J As Integer
        Dim MItem(How) As Integer
        Dim TMItem As Integer
        Dim DItem As Boolean
        For I = 1 To How
            Randomize()
            ' Int(Rnd() * S + 1) lies between 1 and S. For example, S = 10 gives a value from 1 to
            ' 10.
            TMItem = Int((Rnd() * CType(S, Double)) + 1)
            DItem = False
            If TMItem = 0 Then DItem = True
            ' MItem(I) is still 0 at this point, so only earlier picks can match.
            For J = 1 To I
                If MItem(J) = TMItem Then
                    DItem = True
                    Exit For
                End If
            Next
            If DItem Then
                I -= 1
            Else
                MItem(I) = TMItem
            End If
        Next
        Return MItem
    End Function
    '保存数据
    Private Sub SaveInfo()
        If DropTerm.Items(DropTerm.SelectedIndex).Value = "0" Then
            LiteralScript.Text = SkyToolAlertMessage("请选择开课的学期等信息，否则系统不能提交数据！")
            Exit Sub
        End If
        If Not ChkMain.Enabled Then
            LiteralScript.Text = SkyToolAlertMessage("请选择开课的时间和班级等信息，否则系统不能提交数据！")
            Exit Sub
        End If
        Dim SkyHow As String = DrpHow.Items(DrpHow.SelectedIndex).Value
        If SkyHow = "0" Then
            LiteralScript.Text = SkyToolAlertMessage("请选择开课的节数，否则系统不能提交数据！")
            Exit Sub
        End If
        Dim M As Integer
        Dim K1 As Integer = 0
        For M = 0 To ChkMain.Items.Count - 1
            If ChkMain.Items(M).Selected = True Then K1 += 1
        Next
        ' The number of ticked slots must equal the chosen period count exactly.
        If K1 <> CType(SkyHow, Integer) Then
            LiteralScript.Text = SkyToolAlertMessage("请开课的节数和课时数量不符\n或者您选择了已经开课的课时了!")
            Exit Sub
        End If
        Dim UpStr(20) As String '基本数据
        Dim TableName As String
        Dim strSql As String
        UpStr(1) = TxtAddNum.Text.ToString
        UpStr(2) = TxtCName.Text.ToString
        UpStr(3) = TxtNote.Text.ToLower
        UpStr(4) = DropTeacher.Items(DropTeacher.SelectedIndex).Value.ToString
        UpStr(5) = DropTeacher.Items(DropTeacher.SelectedIndex).Text.ToString
        UpStr(6) = DropTerm.Items(DropTerm.SelectedIndex).Value.ToString
        UpStr(7) = DrpSearch.Items(DrpSearch.SelectedIndex).Value.ToString
        UpStr(8) = DrpBj.Items(DrpBj.SelectedIndex).Value.ToString
        ' Here the room's display text is stored, not its value.
        UpStr(9) = DrpRoom.Items(DrpRoom.SelectedIndex).Text.ToString
        UpStr(10) = DrpHow.Items(DrpHow.SelectedIndex).Value
        UpStr(11) = DrpSkyCType.Items(DrpSkyCType.SelectedIndex).Value.ToString
        UpStr(12) = DrpSkyCWeek.Items(DrpSkyCWeek.SelectedIndex).Value.ToString
        UpStr(13) = TxtSkyCSDate.Text.ToString
        UpStr(14) = TxtSkyCEDate.Text.ToString
        Dim InTime(CType(UpStr(10), Integer)) As String


        Dim K As Integer = 0
        Dim TimeSub As String = ""
        Dim TimeStr As String = ""

        For M = 0 To ChkMain.Items.Count - 1
            If ChkMain.Items(M).Selected = True Then
                K += 1
                InTime(K) = ChkMain.Items(M).Value
                ' Keeps only the first two characters of the value, the day-and-period code, and
                ' drops any taken-slot suffix.
                InTime(K) = InTime(K).Substring(0, 2)

                ' Each slot becomes code, course number, name, teacher name and room, joined by
                ' SkyCourseX. Slots are separated by SkyCourseD, and InitCourseTable parses this
                ' same layout.
                TimeSub = InTime(K) + SkyCourseX.ToString + UpStr(1) + SkyCourseX.ToString + UpStr(2)
                TimeSub += SkyCourseX.ToString + UpStr(5) + SkyCourseX.ToString + UpStr(9)
                TimeStr += TimeSub + SkyCourseD.ToString
            End If
        Next

        ' Removes the SkyCourseD left at the end by the loop.
        TimeStr = TimeStr.Trim(New Char() {SkyCourseD.ToString})

        TableName = "SkyCourse"
        strSql = "Insert Into " + TableName + "(SkyCID,SkyCName,SkyCNote,UserID,UserName,SkyTerm,SkyDiD,"
        strSql += "SkyClass,SkyRoom,SkyCT,SkyCHow,SkyCType,SkyCWeek,SkyCSDate,SkyCEDate) Values("
        strSql += "'" + SafeSqlStr(UpStr(1)) + "','" + SafeSqlStr(UpStr(2)) + "','" + SafeSqlStr(UpStr(3)) + "','" + SafeSqlStr(UpStr(4)) + "','" + SafeSqlStr(UpStr(5)) + "','" + SafeSqlStr(UpStr(6)) + "'"
        strSql += ",'" + SafeSqlStr(UpStr(7)) + "','" + SafeSqlStr(UpStr(8)) + "','" + SafeSqlStr(UpStr(9)) + "','" + SafeSqlStr(TimeStr) + "'," + SafeSqlNum(UpStr(10))
        strSql += "," + SafeSqlNum(UpStr(11)) + "," + SafeSqlNum(UpStr(12)) + ",'" + SafeSqlStr(UpStr(13)) + "','" + SafeSqlStr(UpStr(14)) + "'" + ")"
        M = Me.SkyDataSQLOpr(strSql)
        ' A result of 0 is the success case; only then is the teacher's SkyAutoNum set to the
        ' sequence kept in the ToolTip.
        If M = 0 Then '保存数据成功
            TableName = "SkyTeacher"
            strSql = "Update " + TableName + " Set SkyAutoNum=" & SafeSqlNum(Me.TxtAddNum.ToolTip.ToString) & " Where UserID='" & SafeSqlStr(UpStr(4)) & "'"
            Me.SkyDataSQLOpr(strSql)
            ' The shared course data is refreshed after a successful insert; on failure only the
            ' alert is shown.
            SkyUpCourseNewApplication()
            SkyLogInfo("增加课程成功", "Name=" + UpStr(1).ToString)
            LiteralScript.Text = SkyToolAlertShowMess("增加课程成功", "Admin_Course.aspx")
        Else
            LiteralScript.Text = SkyToolAlertMessage("增加失败!\n您可能有的数据没有填写或数据不干净!")
        End If


    End Sub

    ''' <summary>
    ''' A new class changes which slots are taken, so the table is rebuilt.
    ''' </summary>
    Private Sub DrpBj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpBj.SelectedIndexChanged
        Me.InitCourseTable()

    End Sub

    ''' <summary>
    ''' The update path. It runs the same checks as SaveInfo, then rewrites the loaded row's
    ''' schedule and details.
    ''' </summary>
    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        If DropTerm.Items(DropTerm.SelectedIndex).Value = "0" Then
            LiteralScript.Text = SkyToolAlertMessage("请选择开课的学期等信息")
            Exit Sub
        End If
        If Not ChkMain.Enabled Then
            LiteralScript.Text = SkyToolAlertMessage("请选择开课的时间和班级等信息")
            Exit Sub
        End If
        Dim SkyHow As String = DrpHow.Items(DrpHow.SelectedIndex).Value
        If SkyHow = "0" Then
            LiteralScript.Text = SkyToolAlertMessage("请选择开课的节数")
            Exit Sub
        End If
        Dim M As Integer
        Dim K1 As Integer = 0
        For M = 0 To ChkMain.Items.Count - 1
            If ChkMain.Items(M).Selected = True Then K1 += 1
        Next
        If K1 <> CType(SkyHow, Integer) Then
            LiteralScript.Text = SkyToolAlertMessage("请开课的节数和课时数量不符\n或者您选择了已经开课的课时了!")
            Exit Sub
        End If
        Dim UpStr(20) As String '基本数据
        Dim ID, TableName As String
        Dim strSql As String

        ' TxtAddNum is read-only only after InitCourseInfo has loaded a row, so without a loaded
        ' record no update is attempted.
        If Not TxtAddNum.ReadOnly Then
            LiteralScript.Text = SkyToolAlertMessage("修改失败!\n您可能有的数据没有填写或数据不干净!")
            Exit Sub
        End If
        UpStr(1) = TxtAddNum.Text.ToString
        ' The record ID comes from the ToolTip set during loading.
        ID = TxtAddNum.ToolTip.ToLower
        UpStr(2) = TxtCName.Text.ToString
        UpStr(3) = TxtNote.Text.ToLower
        UpStr(4) = DropTeacher.Items(DropTeacher.SelectedIndex).Value.ToString
        UpStr(5) = DropTeacher.Items(DropTeacher.SelectedIndex).Text.ToString
        UpStr(6) = DropTerm.Items(DropTerm.SelectedIndex).Value.ToString
        UpStr(7) = DrpSearch.Items(DrpSearch.SelectedIndex).Value.ToString
        UpStr(8) = DrpBj.Items(DrpBj.SelectedIndex).Value.ToString
        UpStr(9) = DrpRoom.Items(DrpRoom.SelectedIndex).Value.ToString
        UpStr(10) = DrpHow.Items(DrpHow.SelectedIndex).Value
        UpStr(11) = DrpSkyCType.Items(DrpSkyCType.SelectedIndex).Value.ToString
        UpStr(12) = DrpSkyCWeek.Items(DrpSkyCWeek.SelectedIndex).Value.ToString
        UpStr(13) = TxtSkyCSDate.Text.ToString
        UpStr(14) = TxtSkyCEDate.Text.ToString
        Dim InTime(CType(UpStr(10), Integer)) As String


        Dim K As Integer = 0
        Dim TimeSub As String = ""
        Dim TimeStr As String = ""

        For M = 0 To ChkMain.Items.Count - 1
            If ChkMain.Items(M).Selected = True Then
                K += 1
                InTime(K) = ChkMain.Items(M).Value
                InTime(K) = InTime(K).Substring(0, 2)

                TimeSub = InTime(K) + SkyCourseX.ToString + UpStr(1) + SkyCourseX.ToString + UpStr(2)
                TimeSub += SkyCourseX.ToString + UpStr(5) + SkyCourseX.ToString + UpStr(9)
                TimeStr += TimeSub + SkyCourseD.ToString
            End If
        Next
        TimeStr = TimeStr.Trim(New Char() {SkyCourseD.ToString})
        TableName = "SkyCourse"
        ' The UPDATE does not set SkyCID, UserID or UserName, and SkyAutoNum is not changed.
        strSql = "Update " + TableName
        strSql += " Set SkyCName='" + SafeSqlStr(UpStr(2)) + "',SkyCNote='" + SafeSqlStr(UpStr(3)) + "',SkyRoom='" + SafeSqlStr(UpStr(9)) + "',"
        strSql += "SkyDid='" + SafeSqlStr(UpStr(7)) + "',SkyClass='" + SafeSqlStr(UpStr(8)) + "',SkyCHow='" + SafeSqlStr(UpStr(10))
        strSql += "',SkyCT='" + SafeSqlStr(TimeStr) + "',SkyTerm='" + SafeSqlStr(UpStr(6)) + "',SkyCType=" + SafeSqlNum(UpStr(11)) + ",SkyCWeek=" + SafeSqlNum(UpStr(12))
        strSql += ",SkyCSDate='" + SafeSqlStr(UpStr(13)) + "',SkyCEDate='" + SafeSqlStr(UpStr(14)) + "' Where ID=" + SafeSqlNum(ID.ToLower)

        M = Me.SkyDataSQLOpr(strSql)
        ' On success the change is logged, the shared course data is refreshed, and the user is
        ' sent back to Admin_Course.aspx.
        If M = 0 Then '保存数据成功
            SkyLogInfo("修改课程成功", "ID=" + ID.ToString)
            SkyUpCourseNewApplication()
            LiteralScript.Text = SkyToolAlertShowMess("恭喜您修改课程成功！", "Admin_Course.aspx")
        Else
            LiteralScript.Text = SkyToolAlertMessage("修改失败!\n您可能有的数据没有填写或数据不干净!")
        End If
    End Sub

End Class
