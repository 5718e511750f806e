Imports Sky.Education.Data
Imports System.Web.UI.WebControls
Partial Public Class ExamPapersInfo
    Inherits PriteTecSoft
    '读取题库中的试题的数量，然后随机生成，实现读不重复的题目！
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 该方法调用是 Web 窗体设计器所必需的
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub
#Region "SkyUserdefine"
    ''' <summary>
    ''' Runs on every request, so the login check applies to postbacks too; the form is filled only
    ''' on the first load, so on postback the values the user has edited are kept.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '验证登录
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then

            '初始化一些信息
            InitDefaultInfo()

            '还要判断是增加试卷，还是修改试卷
            InitModify()
        End If
    End Sub
    ''' <summary>
    ''' Loads all dropdown lists, sets the default exam window to run from tomorrow to ten days from
    ''' now, and attaches client-side scripts; the loop needs controls named TxtContextNum1..5 and
    ''' TxtInfoNum1..5 to exist, or FindControl returns Nothing and the cast or attribute call
    ''' fails.
    ''' </summary>
    Private Sub InitDefaultInfo()
        Dim I As Integer
        Dim TxtC As TextBox
        SkyInitTerm(DrpTerm)
        SkyInitDepartMent(DrpYx)
        InitExamSortDrp(DrpExamSort)
        SkyInitGrade(DrpExamGrade)
        SkyInitExamType(DrpExamType)
        ' Dates are written with ToShortDateString, so their text follows the server's current
        ' culture.
        TxtSTime.Text = Now.AddDays(1).ToShortDateString
        TxtETime.Text = Now.AddDays(10).ToShortDateString
        TxtSTime.Attributes.Add("onClick", "ShowCalendar(this.id);")
        TxtETime.Attributes.Add("onClick", "ShowCalendar(this.id);")
        ChkDefaultScore.Attributes.Add("onClick", "SkyChangeInfo(this);")
        For I = 1 To 5
            TxtC = CType(Me.FindControl("TxtContextNum" & I.ToString), TextBox)
            TxtC.Attributes.Add("onChange", "SkyChangeTxtInfo('" & I.ToString & "')")
            TxtC = CType(Me.FindControl("TxtInfoNum" & I.ToString), TextBox)
            ' The question-ID boxes get zero width, so users do not see them, but their text still
            ' posts back and BtnSave_Click reads it.
            TxtC.Width = Unit.Parse(0)
        Next
    End Sub
    ''' <summary>
    ''' Decides between add and edit mode from the ID query string; in edit mode it loads the saved
    ''' paper into the form and may disable saving.
    ''' </summary>
    Private Sub InitModify()
        Dim TableName As String = "SkyExamPapers"
        Dim SValue As String = SkyToolReplaceBadR(Request.QueryString("ID"))
        Dim SValues As String
        If SValue = "" Then
            '要增加试卷信息
            BtnSave.Attributes.Add("onClick", "return SkyDataSave();")
        Else
            '要修改试卷信息
            BtnSave.Attributes.Add("onClick", "return SkyDataSaveChange();")
            ' The paper ID is kept in the name box's ToolTip so it survives postbacks;
            ' BtnSave_Click reads it there to choose UPDATE over INSERT.
            TxtPapersName.ToolTip = SValue
            Dim TxtC As TextBox
            Dim SValues2() As String
            '显示原始的试卷信息
            Dim STemp As String
            SValues = "Select * From " & TableName & " Where ID=" & SValue.ToString
            Dim DTTemp As DataTable = SkyDataCreateDT(SValues, TableName)
            If DTTemp.Rows.Count = 0 Then
                '找不到该试卷的信息
            Else
                ' Term, exam type, department, class, course and sort are locked in edit mode; the
                ' UPDATE in BtnSave_Click likewise never writes those columns.
                DrpTerm.Enabled = False
                DrpExamType.Enabled = False
                DrpYx.Enabled = False
                DrpBj.Enabled = False
                DrpCourse.Enabled = False
                DrpExamSort.Enabled = False
                Dim Count As Integer
                '表明是查找到了
                STemp = SkyToolDBNull(DTTemp.Rows(0).Item("PName"))
                TxtPapersName.Text = STemp
                STemp = SkyToolDBNull(DTTemp.Rows(0).Item("PGrade"))
                SkyGetDrpSelect(STemp, DrpExamGrade)
                STemp = SkyToolDBNull(DTTemp.Rows(0).Item("SID"))
                SkyGetDrpSelect(STemp, DrpExamSort)
                STemp = SkyToolDBNull(DTTemp.Rows(0).Item("IsAutoUpdate"))
                ' The database holds the auto-update flag as "1"/"0"; any other value, including
                ' an empty one, leaves the box unchecked.
                If STemp = "1" Then
                    ChkIsAudate.Checked = True
                Else
                    ChkIsAudate.Checked = False
                End If
                STemp = SkyToolDBNull(DTTemp.Rows(0).Item("STime"))
                TxtSTime.Text = STemp
                ' Once the stored start time has passed, the paper can no longer be edited, so the
                ' save button is disabled; the page still shows the data.
                If CDate(STemp) < Now Then
                    SkyShowMessage("对不起，该试卷已经进入了考试时间，不能进行修改了！")
                    BtnSave.Enabled = False
                End If
                ' A PENum value above zero also blocks editing; if both checks hit, the second
                ' message replaces the first because SkyShowMessage overwrites LiteralScript.
                If CInt(SkyToolDBNull(DTTemp.Rows(0).Item("PENum"))) > 0 Then
                    SkyShowMessage("对不起，该试卷已经有人考试了，不能进行修改了！")
                    BtnSave.Enabled = False
                End If
                STemp = SkyToolDBNull(DTTemp.Rows(0).Item("ETime"))
                TxtETime.Text = STemp
                STemp = SkyToolDBNull(DTTemp.Rows(0).Item("PNeedTime"))
                TxtNeedTime.Text = STemp
                STemp = SkyToolDBNull(DTTemp.Rows(0).Item("IsDefault"))
                If STemp = "1" Then
                    ChkDefaultScore.Checked = True
                Else
                    ChkDefaultScore.Checked = False
                End If
                STemp = SkyToolDBNull(DTTemp.Rows(0).Item("PScore"))
                TxtScore.Text = STemp
                STemp = SkyToolDBNull(DTTemp.Rows(0).Item("PContextNum"))
                ' PContextNum is stored as five values joined by SkyExamDot, one for each question
                ' type; the loop reads indexes 0 to 4, so a stored value with fewer than five
                ' parts raises an index error.
                SValues2 = STemp.Split(SkyExamDot)
                For Count = 1 To 5
                    TxtC = CType(Me.FindControl("TxtContextNum" & Count.ToString), TextBox)
                    TxtC.Text = SValues2(Count - 1)
                Next
                '题目类型(内容)
                If ChkDefaultScore.Checked Then
                Else
                    ' Per-type scores are only shown when the default-score box is off; a value
                    ' made only of separators, such as four SkyExamDot characters in a row, is
                    ' treated as empty and the boxes are left as they are.
                    STemp = SkyToolDBNull(DTTemp.Rows(0).Item("PContextS"))
                    If STemp.Replace(SkyExamDot, "") = "" Then
                        '这个不考虑
                    Else
                        SValues2 = STemp.Split(SkyExamDot)
                        For Count = 1 To 5
                            TxtC = CType(Me.FindControl("TxtCorse" & Count.ToString), TextBox)
                            TxtC.Text = SValues2(Count - 1)
                        Next
                    End If
                End If

                '题目类型数量(显示的题库数量)
                STemp = SkyToolDBNull(DTTemp.Rows(0).Item("PInfoNum"))
                SValues2 = STemp.Split(SkyExamDot)
                For Count = 1 To 5
                    TxtC = CType(Me.FindControl("TxtInfoNum" & Count.ToString), TextBox)
                    TxtC.Text = SValues2(Count - 1)
                Next
            End If
        End If
    End Sub
    Private Sub DrpYx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpYx.SelectedIndexChanged
        '选择不同的院系，显示对应的年级情况！
        Dim SValue As String = DrpYx.Items(DrpYx.SelectedIndex).Value.Trim
        ' Choosing a department refills the class list, and choosing a class then loads the
        ' courses, so the three lists must be picked in that order.
        SkyInitClass(SValue, DrpBj)
    End Sub
    Private Sub DrpBj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpBj.SelectedIndexChanged
        '更换班级后，显示课程
        Dim SValue As String = DrpBj.Items(DrpBj.SelectedIndex).Value.Trim
        ' User type 3 gets every course for the class, type 2 gets only courses tied to its own
        ' user ID, and any other type leaves the course list unfilled.
        If Session(SkyUserType) = 3 Then
            '教务处看到的是全部的课程安排
            SkyInitCourse(SValue, DrpCourse)
        ElseIf Session(SkyUserType) = 2 Then
            '任课老师只能看到他教的课程
            SkyInitCourse(SValue, DrpCourse, Session(SkyUserID))
        End If
    End Sub
    ''' <summary>
    ''' Collects the form into SValues by position (1 = name through 19 = user ID), fills in missing
    ''' question IDs at random, works out the total score, then runs an INSERT or an UPDATE
    ''' depending on the ID kept in the ToolTip.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim TableName As String = "SkyExamPapers"
        '增加一些信息
        Dim SValue As String = TxtPapersName.ToolTip.ToString
        Dim SValues(20) As String
        Dim SValues2 As String()
        Dim Count As Integer
        Dim TxtC As TextBox
        Dim TxtNum As TextBox
        Dim SNum As String
        Dim SValuesPlc As String
        '考试资料
        SValues(1) = TxtPapersName.Text.ToString.Replace("'", "''")
        '学期
        SValues(2) = DrpTerm.Items(DrpTerm.SelectedIndex).Value.ToString
        '试卷类型
        SValues(3) = DrpExamType.Items(DrpExamType.SelectedIndex).Value.ToString
        '学年
        SValues(4) = DrpExamGrade.Items(DrpExamGrade.SelectedIndex).Value.ToString
        '是否是自动升级{0|1}
        If ChkIsAudate.Checked Then
            SValues(5) = "1"
        Else
            SValues(5) = "0"
        End If
        '课程信息{系、班级、课程}
        SValues(6) = DrpYx.Items(DrpYx.SelectedIndex).Value.ToString
        SValues(7) = DrpBj.Items(DrpBj.SelectedIndex).Value.ToString
        SValues(8) = DrpCourse.Items(DrpCourse.SelectedIndex).Value.ToString
        '类型分类
        SValues(9) = DrpExamSort.Items(DrpExamSort.SelectedIndex).Value.ToString
        ' Single quotes are doubled in values that go inside quoted SQL literals; the dropdown
        ' values are used as they are.
        SValues(10) = TxtSTime.Text.ToString.Replace("'", "''")
        SValues(11) = TxtETime.Text.ToString.Replace("'", "''")
        SValues(12) = TxtNeedTime.Text.ToString
        ' PNeedTime goes into the SQL without quotes, so a non-numeric value is rejected before
        ' any SQL is built.
        If Not IsNumeric(SValues(12)) Then
            SkyShowMessage("对不起，考试时长必须是数字！")
            Exit Sub
        End If
        If ChkDefaultScore.Checked Then
            SValues(13) = "1"
        Else
            SValues(13) = "0"
        End If
        '题目类型及数量
        SValues2 = New String(5) {}
        ' Each loop joins the five boxes with SkyExamDot and trims the separators at the ends, for
        ' example "10", "5", "", "", "" becomes "10<dot>5"; when a trailing box is empty, the
        ' stored value has fewer than five parts.
        SValuesPlc = ""
        For Count = 1 To 5
            TxtC = CType(Me.FindControl("TxtContextNum" & Count.ToString), TextBox)
            SValues2(Count) = TxtC.Text.ToString
            SValuesPlc = SValuesPlc & SValues2(Count) & SkyExamDot
        Next
        SValues(14) = SValuesPlc.Trim(SkyExamDot).Replace("'", "''")
        '题目类型分数
        SValuesPlc = ""
        For Count = 1 To 5
            TxtC = CType(Me.FindControl("TxtCorse" & Count.ToString), TextBox)
            SValues2(Count) = TxtC.Text.ToString
            SValuesPlc = SValuesPlc & SValues2(Count) & SkyExamDot
        Next
        SValues(15) = SValuesPlc.Trim(SkyExamDot).Replace("'", "''")
        '题目类型数量
        SValuesPlc = ""
        For Count = 1 To 5
            TxtC = CType(Me.FindControl("TxtInfoNum" & Count.ToString), TextBox)
            SValues2(Count) = TxtC.Text.ToString
            TxtNum = CType(Me.FindControl("TxtContextNum" & Count.ToString), TextBox)
            SNum = TxtNum.Text.ToString.Trim
            If SNum = "" Then SNum = "0"
            ' An empty question-ID box for a type is filled here: a count of zero stores "*", and
            ' any other count draws that many random question IDs of that sort and type; IDs the
            ' user typed are kept unchanged.
            If SValues2(Count) = "" Or SValues2(Count) = " " Then
                If CInt(SNum) = 0 Then
                    '什么都不做
                    SValues2(Count) = "*"
                Else
                    '获取这些题兵
                    SValues2(Count) = SkyGetNumInfo(CInt(SNum), SValues(9), Count.ToString())
                    ' An empty result means the bank holds fewer questions than asked for, so
                    ' saving stops before any SQL runs.
                    If SValues2(Count) = "" Then
                        SkyShowMessage("对不起，您选择的试题的类型数据库，不能满足您要求的数量，请增加题库数量，或者少出一些这样的试题！")
                        Exit Sub
                    End If
                End If
                ' The IDs that were drawn are written back to the hidden box, so a later save of
                ' the same form reuses them instead of drawing new ones.
                TxtC.Text = SValues2(Count)
            End If
            SValuesPlc = SValuesPlc & SValues2(Count) & SkyExamDot
        Next
        SValues(16) = SValuesPlc.Trim(SkyExamDot).Replace("'", "''")
        '总的成绩
        SValues(17) = TxtScore.Text.ToString
        '考试状态
        SValues(18) = "10"
        SValues(19) = Session(SkyUserID)
        ' With manual scoring, the total is the sum of count times per-type score; for example,
        ' counts 10 and 5 with scores 2 and 4 give 10*2 + 5*4 = 40; blank counts count as 0, while
        ' a blank or non-numeric score makes CInt throw.
        If SValues(13) = "0" Then
            '不是默认的成绩，手动提交的，需要重新计算总的分数
            Dim SValueScore As Integer = "0"
            Dim IVal1, IVal2 As Integer
            SValuesPlc = ""
            For Count = 1 To 5
                TxtNum = CType(Me.FindControl("TxtContextNum" & Count.ToString), TextBox)
                If TxtNum.Text.Trim = "" Then
                    IVal1 = 0
                Else
                    IVal1 = CInt(TxtNum.Text.ToString)
                End If
                TxtC = CType(Me.FindControl("TxtCorse" & Count.ToString), TextBox)
                SValues2(Count) = TxtC.Text.ToString
                SValueScore += CInt(SValues2(Count)) * IVal1
                SValuesPlc = SValuesPlc & SValues2(Count) & SkyExamDot
            Next
            SValues(15) = SValuesPlc.Trim(SkyExamDot).Replace("'", "''")
            SValues(17) = SValueScore.ToString
        Else
            ' With default scoring, the total is the sum of DScore over every chosen question ID.
            SValues(17) = SkyGetAllPapersCorse(SValues(16))
        End If
        '显示总的成绩
        TxtScore.Text = SValues(17)
        '保存后转到的试卷列表：管理员为全部试卷，其他为本人课程的试卷
        Dim JumpURL As String = "exampaperscourse.aspx"
        ' The page to go to after saving is the full paper list for user type 3 and the course
        ' list for everyone else.
        If Session(SkyUserType) = 3 Then JumpURL = "exampapers.aspx"
        Dim SValueSQL As String
        If SValue = "" Then
            ' Exam type values have the form "type<SkyExamDot>flag"; only the type part is stored,
            ' and flag "0" means only one paper may exist for each course and type, which the
            ' following count query checks.
            Dim SValueSplit As String() = SValues(3).Split(SkyExamDot)
            SValues(3) = SValueSplit(0)
            '有可能是专业，也有可能是班级的试卷
            If SValueSplit(1) = "0" Then
                '是班级的，查找有无相同的
                Dim SValuePapersCheck(5) As String
                SValuePapersCheck(0) = "Select Count(*) From "
                SValuePapersCheck(1) = TableName
                SValuePapersCheck(2) = " Where SkyCID='"
                SValuePapersCheck(3) = SValues(8)
                SValuePapersCheck(4) = "' And PType="
                SValuePapersCheck(5) = SValues(3)
                Dim SValueTypeClass As String = SkyDataSQLExecuteScalar(String.Concat(SValuePapersCheck))
                If SValueTypeClass = "0" Then

                Else
                    SkyShowMessage("对不起，您选择的考试类型，只能关联一个课程，现在已经关联了，不能在进行关联！")
                    Exit Sub
                End If
            End If
            '增加试卷信息
            SValues(18) = "10"
            ' The value stored as PANum is the number of SkyTeacher rows whose SkyClass equals the
            ' chosen class; the class itself is not inserted.
            SValueSQL = "Select Count(*) From SkyTeacher Where SkyClass='" & SValues(7) & "'"
            SValues(18) = SkyDataSQLExecuteScalar(SValueSQL)
            ' The column order must match the SValues indexes: 1–5, then 8–19, with 6 and 7 left
            ' out.
            SValueSQL = "Insert Into " & TableName & "(PName,SkyTerm,PType,PGrade,IsAutoUpdate,SkyCID,SID,STime,ETime,"
            SValueSQL = String.Concat(SValueSQL, "PNeedTime,IsDefault,PContextNum,PContextS,PInfoNum,PScore,PANum,UserID")
            SValueSQL = String.Concat(SValueSQL, ") values(", _
                                                 "'", SValues(1), "',", _
                                                 SValues(2), ",", _
                                                 SValues(3), ",", _
                                                 SValues(4), ",", _
                                                 SValues(5), ",")

            SValueSQL = String.Concat(SValueSQL, "'", SValues(8), "',", _
                                                 SValues(9), ",'", _
                                                 SValues(10), "','", _
                                                 SValues(11), "',", _
                                                 SValues(12), ",", _
                                                 SValues(13), ",")

            SValueSQL = String.Concat(SValueSQL, "'", SValues(14), "','", _
                                                 SValues(15), "','", _
                                                 SValues(16), "',", _
                                                 SValues(17), ",", _
                                                 SValues(18), ",'", _
                                                 SValues(19), "')")
            ' The code treats a return value of 0 from SkyDataSQLOpr as success and any other
            ' value as failure.
            Dim IRowInserted As Integer = SkyDataSQLOpr(SValueSQL)
            If IRowInserted = 0 Then
                ' On success, LiteralScript shows the alert and then sends the browser to JumpURL.
                LiteralScript.Text = SkyToolAlertShowMess("恭喜您，增加试卷信息成功！", JumpURL)
            Else
                SkyShowMessage("对不起，增加试卷信息失败，请检查数据！")
                Exit Sub
            End If
        Else
            ' Only editable fields are updated, and the ID from the ToolTip selects the row.
            SValueSQL = "Update " & TableName & " Set PName='" & SValues(1) & "'"
            SValueSQL = SValueSQL & ",PGrade=" & SValues(4) & ""
            SValueSQL = SValueSQL & ",IsAutoUpdate=" & SValues(5) & ""
            SValueSQL = SValueSQL & ",STime='" & SValues(10) & "'"
            SValueSQL = SValueSQL & ",ETime='" & SValues(11) & "'"
            SValueSQL = SValueSQL & ",PNeedTime=" & SValues(12) & ""
            SValueSQL = SValueSQL & ",IsDefault=" & SValues(13) & ""
            SValueSQL = SValueSQL & ",PContextNum='" & SValues(14) & "'"
            SValueSQL = SValueSQL & ",PContextS='" & SValues(15) & "'"
            SValueSQL = SValueSQL & ",PInfoNum='" & SValues(16) & "'"
            SValueSQL = SValueSQL & ",PScore=" & SValues(17) & ""
            SValueSQL = SValueSQL & " Where ID=" & SValue
            Dim IRowUpdate As Integer = SkyDataSQLOpr(SValueSQL)
            If IRowUpdate = 0 Then
                '修改完毕
                LiteralScript.Text = SkyToolAlertShowMess("恭喜您，修改试卷信息成功！", JumpURL)
            Else
                SkyShowMessage("对不起，修改试卷信息失败，请检查数据！")
                Exit Sub
            End If
        End If
    End Sub
#End Region
    '来随即提取数据！
    Public Function SkyGetNumInfo(ByVal TNum As Integer, ByVal TSort As String, ByVal TType As String) As String
        '如果考卷的数量为0,那么就返回0说明不显示！
        If TNum = 0 Then
            SkyGetNumInfo = "*"
        End If
        '合并数据合并
        Dim TableName As String = "SkyExamData"
        Dim SValueSQL As String
        ' Reads every question ID of the given sort (SID) and type (IID), newest first; the random
        ' indexes below point into this ordering.
        SValueSQL = "Select ID From " & TableName & " Where SID=" & TSort & " And IID=" & TType & " Order By ID Desc"
        Dim DTData As New DataTable
        Dim SInfo As String = ""
        DTData = SkyDataCreateDT(SValueSQL, TableName)
        '查找数据库中的数量！
        Dim IPaperNum As Integer
        Dim IRowNum As Integer
        Dim SValues() As String
        ' Draws only when there are at least as many rows as requested, so SkyGetNumZ always has
        ' enough distinct indexes to choose from.
        If DTData.Rows.Count >= TNum Then
            IPaperNum = DTData.Rows.Count - 1
            ReDim SValues(TNum)
            SValues = SkyGetNumZ(IPaperNum, TNum)
            Dim Count As Integer
            For Count = 1 To TNum
                ' Turns each random row index into that row's ID and joins them with "*"; for
                ' example, indexes 2 and 0 over IDs 30, 25, 12 give "12*30".
                SInfo = SInfo & SkyToolDBNull(DTData.Rows(CInt(SValues(Count))).Item("ID")) & "*"
            Next
            SInfo = SInfo.Trim("*")
        Else
            SInfo = ""
        End If
        SkyGetNumInfo = SInfo
    End Function
    '根据题库的数量生成试卷！
    Public Function SkyGetNumZ(ByVal INum As Integer, ByVal ICNum As Integer) As String()
        '需要知道有多少题库！
        '*第一步取题库的数量
        Randomize(Timer)
        ' The result is filled from index 1 to ICNum, and index 0 stays unused, which is why
        ' callers read SValues(Count) from 1 upward.
        Dim SNum(ICNum) As String
        Dim TRand As New Random
        Dim Count, TNum, TInt, TC As Integer
        Dim TCheck As Boolean = False '第一个数字是第几道题！
        For Count = 1 To ICNum
            TInt = 0
            ' Draws an index from 0 to INum inclusive; when it matches one already chosen, Count
            ' is decremented so that slot is drawn again, which keeps all picks distinct; for
            ' example, INum 4 and ICNum 3 give three different values out of 0–4.
            TNum = TRand.Next(0, INum + 1)
            For TC = 1 To Count - 1
                If SNum(TC) = TNum Then
                    TInt = 1
                    Exit For
                End If
            Next
            If TInt = 0 Then
                SNum(Count) = TNum
            Else
                Count = Count - 1
            End If
        Next
        SkyGetNumZ = SNum
    End Function
    ''' <summary>
    ''' Only the last message set in a request is shown, because each call replaces the
    ''' LiteralScript text.
    ''' </summary>
    Public Function SkyShowMessage(ByVal Info As String)
        LiteralScript.Text = SkyToolAlertMessage(Info)
    End Function
    Private Sub DrpExamType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpExamType.SelectedIndexChanged
        Dim SValue As String = DrpExamType.Items(DrpExamType.SelectedIndex).Value.ToString
        Dim SValues() As String = SValue.Split(SkyExamDot)
        ' A flag of "1" in the exam type value turns auto-update off and locks the box; any other
        ' flag unlocks it but leaves its checked state as it was.
        If SValues(1) = "1" Then
            ChkIsAudate.Enabled = False
            ChkIsAudate.Checked = False
        Else
            ChkIsAudate.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Takes the stored question-ID list (groups split by SkyExamDot, IDs within a group split by
    ''' SkyExamDotInner) and returns the summed DScore of those questions as text, or "0" when no ID
    ''' is found.
    ''' </summary>
    Public Function SkyGetAllPapersCorse(ByVal SInfo As String) As String
        SInfo = SInfo.Trim(SkyExamDot)
        Dim Count As Integer
        Dim Count2 As Integer
        Dim SValue As String
        Dim SValuesInner(), SValues() As String
        Dim STemp As String
        Dim SValueSQL As String
        Dim IDValue As Long
        SValueSQL = ""
        SValues = SInfo.Split(SkyExamDot)
        For Count = 0 To UBound(SValues)
            STemp = SValues(Count)
            STemp = STemp.Trim(SkyExamDotInner)
            If STemp = "" Then
            Else
                SValuesInner = STemp.Split(SkyExamDotInner)
                For Count2 = 0 To UBound(SValuesInner)
                    '累加！
                    If Long.TryParse(SValuesInner(Count2), IDValue) Then
                        SValueSQL = SValueSQL & " ID=" & IDValue.ToString & " or"
                    End If
                Next
            End If
        Next
        If SValueSQL = "" Then
            SValue = "0"
        Else
            ' Removes the trailing " or" (three characters), so IDs 5 and 9 give the condition "
            ' ID=5 or ID=9".
            SValueSQL = SValueSQL.Substring(0, SValueSQL.Length - 3)
            SValueSQL = "Select Sum(DScore) From SkyExamData Where " & SValueSQL
            SValue = SkyDataSQLExecuteScalar(SValueSQL)
        End If
        SkyGetAllPapersCorse = SValue
    End Function
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

#End Region

End Class
