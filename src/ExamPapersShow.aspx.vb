' Renders an exam paper for a student to sit online. Page_Load runs the SkyUserJWCLogin check,
' then on the first request ShowPapersInfo reads the paper row named by the ID query value, fills
' the header literals and builds up to five question sections from an HTML frame file.
' ShowDataItemString supplies each section's questions and can also return the sum of their DSCore
' values, while ShowDataItemDiv builds the matching jump links. For session user type "1",
' SkyGetUserIsKS and SkyShowKsInfo consult SkyExamLog and an Application entry, keyed by
' SkyExamLeft plus the user ID, that records which paper the user is sitting.
Imports SchoolBasic
Imports SchoolQS

Public Class ExamPapersShow
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub

#End Region


    ''' <summary>
    ''' The login check runs on every request, but the paper is built only on the first request and
    ''' not on postbacks.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then
            '添加自己的代码
            '==========================================
            ShowPapersInfo()
            '==========================================
        End If
    End Sub

    '自定义函数和过程请放在此注释的下方
    '==================================================
    Private Sub ShowPapersInfo()
        '函数过程：ShowPapersInfo
        '功能：学生生成考卷过程
        '1、生成头部考试时间信息
        '2、生成考试试卷内容
        '3、生成试卷结构框架
        '4、隐藏考试试卷ID
        Dim PapersBaseName As String = "SkyExamPapers"
        Dim PapersID As String = SkyToolReplaceBadR(Request.QueryString("ID"))
        Dim PapersStr As String = ""
        Dim PapersNav As String = ""
        Dim strHideInfo, strType, strGrade As String
        Dim IntD As Integer
        Dim PapersULUnit As String
        ' A non-numeric ID is blanked, so the whole build below is skipped and only the submit
        ' button at the end is emitted.
        If Not IsNumeric(PapersID) Then PapersID = ""
        If PapersID <> "" Then
            '首先隐藏试卷ID号
            strHideInfo = SkyExamDDesign & "<input type=""hidden"" name=""PapersID""   value='" & PapersID.ToString & "'/>"
            '添加试卷开始时间
            strHideInfo &= SkyExamDDesign & "<input type=""hidden"" name=""PapersStartTime""   value='" & Now.ToString & "'/>"
            LiteralHide.Text = strHideInfo
            '取出考试试卷的信息
            Dim strPapers, StrNum, sTime, eTime As String
            Dim strNeedTime As String
            Dim dtPapers As DataTable
            ' PapersID has already passed IsNumeric, which is why it is placed unquoted in the SQL
            ' text.
            StrNum = "Select * From " & PapersBaseName & " Where ID=" & PapersID.ToString
            dtPapers = SkyDataCreateDT(StrNum, PapersBaseName)
            If dtPapers.Rows.Count <> 0 Then
                '下面进行试卷内容的，较验，是否在考试时间，是否可以参加！===================
                strPapers = SkyToolDBNull(dtPapers.Rows(0).Item("SkyTerm"))
                'TermLiteral
                Me.Literalterm.Text = SkyGetTermName(strPapers)
                'TypeLiteral
                strPapers = SkyToolDBNull(dtPapers.Rows(0).Item("PType"))
                Me.LiteralType.Text = SkyExamType(strPapers)
                'GradeLiteral
                strPapers = SkyToolDBNull(dtPapers.Rows(0).Item("PGrade"))
                Me.LiteralGrade.Text = strPapers & "级别"
                'needTimeLiteral
                strNeedTime = SkyToolDBNull(dtPapers.Rows(0).Item("PNeedTime"))
                Me.LiteralTime.Text = strNeedTime & "分钟"
                '开始时间比较和结束时间比较
                sTime = SkyToolDBNull(dtPapers.Rows(0).Item("STime"))
                Me.LiteralSTime.Text = sTime
                eTime = SkyToolDBNull(dtPapers.Rows(0).Item("ETime"))
                Me.LiteralETime.Text = eTime
                ' The paper may only be entered between STime and ETime; both are parsed with
                ' CDate, so an empty or unparsable value throws here.
                If Now < CDate(sTime) Or Now > CDate(eTime) Then
                    ShowStopInfo("对不起，本试卷不在考试时间范围内，您不能进入考试系统！")
                End If
                '取出主科目
                Dim dtC As New DataTable
                strPapers = SkyToolDBNull(dtPapers.Rows(0).Item("SkyCID"))
                StrNum = "Select * From SkyCourse Where SkyCID='" & Replace(strPapers, "'", "''") & "'"
                dtC = SkyDataCreateDT(StrNum, "SkyCourse")
                ' If no course row matches SkyCID, the course, department and class literals stay
                ' empty.
                If dtC.Rows.Count <> 0 Then
                    strPapers = SkyToolDBNull(dtC.Rows(0).Item("SkyCName"))
                    Me.LiteralCourse.Text = strPapers
                    strPapers = SkyToolDBNull(dtC.Rows(0).Item("SkyDID"))
                    Me.LiteralYx.Text = SkyGetDepartMent(strPapers)
                    strPapers = SkyToolDBNull(dtC.Rows(0).Item("SkyClass"))
                    Me.LiteralClass.Text = SkyGetClass(strPapers)
                End If
                '显示考试试卷的题目
                'PapersTitleLiteral
                strPapers = SkyToolDBNull(dtPapers.Rows(0).Item("PName"))
                Me.LiteralTitle.Text = strPapers
                '总共题目数
                strPapers = SkyToolDBNull(dtPapers.Rows(0).Item("PContextNum"))
                ' PContextNum holds one question count per section, separated by SkyExamDot; the
                ' loop below reads indexes 0 to 4, so five parts are expected.
                Dim PapertsBase() As String = strPapers.Split(CChar(SkyExamDot))
                '分信息数
                strPapers = SkyToolDBNull(dtPapers.Rows(0).Item("PInfoNum"))
                ' PInfoNum holds, per section, a star-separated list of SkyExamData IDs, or a lone
                ' "*" for an empty section.
                Dim PapersInfo() As String = strPapers.Split(CChar(SkyExamDot))
                Dim strItem As String
                '取框架
                PapersULUnit = SkyFileRead("/admin/xml/ExamPapers.html")
                '取默认节点
                strItem = SkyFileRead("/admin/xml/ExamDefaultItem.html")
                '取试卷203*4*2*2*3*3|203*4*2*2* *|a
                Dim strContext As String
                ' For non-default papers, PContextS holds the per-question score of each section,
                ' split on the same separator.
                strContext = SkyToolDBNull(dtPapers.Rows(0).Item("PContextS"))
                '考试试卷是否是默认类型
                Dim strIsDefault As String
                strIsDefault = SkyToolDBNull(dtPapers.Rows(0).Item("IsDefault"))
                Dim IntResult, IntRresult, IntRresult1 As Integer
                Dim strScore() As String
                IntRresult1 = 0
                IntRresult = 0
                If strIsDefault = "0" Then
                    ' strScore is only filled for non-default papers and is only read inside the
                    ' matching "0" branch below.
                    strScore = strContext.Split(CChar(SkyExamDot))
                End If
                For IntD = 1 To 5
                    ' Sections with a count of zero are left out entirely.
                    If CInt(PapertsBase(IntD - 1)) <> 0 Then
                        '如果包含内容
                        strContext = PapersULUnit
                        strContext = strContext.Replace("{$config.id}", "skyW_" & IntD.ToString)
                        strContext = strContext.Replace("{$config.paperstitle}", SkyExamItemName(IntD))
                        If strIsDefault = "0" Then
                            ' With a count of "10" and a score of "2", IntResult is 20, the info
                            ' text reads "共10题 每题2分 总分：20分", and 20 is added to the paper total.
                            IntResult = CInt(PapertsBase(IntD - 1)) * CInt(strScore(IntD - 1))
                            IntRresult1 = IntRresult1 + IntResult
                            StrNum = "共" & PapertsBase(IntD - 1) & "题 " & "每题" & strScore(IntD - 1) & "分 " & "总分：" & IntResult.ToString & "分"
                        Else
                            StrNum = "共" & PapertsBase(IntD - 1) & "题 "
                        End If
                        strContext = strContext.Replace("{$config.papersinfo}", StrNum)
                        strItem = PapersInfo(IntD - 1)
                        ' IntResult is reused as a ByRef flag, set to CInt(IsDefault). On return
                        ' it holds the DSCore sum if the flag stayed 1, and 0 otherwise.
                        IntResult = CInt(strIsDefault)
                        strPapers = ShowDataItemString(strItem, IntResult)
                        'PapersNav
                        PapersNav &= ShowDataItemDiv(strItem)
                        ' For default papers, the total score is the sum of DSCore values across
                        ' sections rather than count times score.
                        If strIsDefault = "1" Then
                            IntRresult += IntResult
                        End If
                        strContext = strContext.Replace("{$config.paperscontext}", strPapers)
                        PapersStr &= strContext
                    End If
                Next
                If strIsDefault = "1" Then
                    LiteralScore.Text = IntRresult.ToString
                Else
                    LiteralScore.Text = IntRresult1.ToString
                End If
                'literalContext
                Me.LiteralContext.Text = PapersStr
                Me.LiteralNav.Text = PapersNav
                '==========开始显示时间=======
                Dim strSTime As String
                Dim intTime As Integer
                Dim dteTime As DateTime
                strSTime = Now.ToString
                ' PNeedTime is in minutes and is converted to seconds. For example, 90 gives 5400,
                ' and the clock shows "01:30:00:00".
                intTime = CInt(SkyToolDBNull(dtPapers.Rows(0).Item("PNeedTime"))) * 60
                dteTime = Now.AddSeconds(intTime)
                eTime = dteTime.ToString
                LiteralDivStime.Text = strSTime.ToString
                LiteralDivEtime.Text = eTime.ToString
                LiteralDivSytime.Text = "<span id=""clock"">" & SkyGetDateDiff(intTime) & "</span>"
                ' Only session user type "1" goes through the exam-log and in-progress checks;
                ' other users just see the paper.
                If Session(SkyUserType) = "1" Then
                    Dim strUID As String
                    strUID = Session(SkyUserID)
                    ' LCount from SkyExamLog: empty or "0" is treated as not yet finished, and any
                    ' other value blocks re-entry.
                    Dim strLTime As String = SkyGetUserIsKS(PapersID, strUID)
                    ' An empty Application entry means no paper is in progress for this user. An
                    ' entry equal to this paper means the user is resuming it, and any other paper
                    ' blocks entry.
                    If Application(SkyExamLeft & strUID) = Nothing Then
                        '如果配置为Nothing的话，说明当前没有考试
                        If strLTime = "" Or strLTime = "0" Then
                            SkyShowKsInfo(PapersID, strUID, strLTime, strNeedTime)
                        Else
                            ShowStopInfo("对不起，本试卷，您已经考过了，不需要在考试了！")
                        End If
                    Else
                        '如果不为空，则证明用户在考试，现在我们要判断的是应用程序的ID是否为试卷的ID号
                        If Application(SkyExamLeft & strUID) = PapersID Then
                            '如果相等，说明用户已经正在在考试
                            If strLTime = "" Or strLTime = "0" Then
                                SkyShowKsInfo(PapersID, strUID, strLTime, strNeedTime)
                            Else
                                ShowStopInfo("对不起，本试卷，您已经考过了，不需要在考试了！")
                            End If
                        Else
                            '不相等，直接提示不能进入考试
                            ShowStopInfo("对不起，您有试卷正在考试时间，但是没有提交答案，请先完成其它未完成的考试，在考本次！")
                        End If
                    End If
                End If
            End If
        End If
        LiteralBtn.Text = "<input type=""submit"" name=""btnSaveExam"" id=""btnSaveExam"" onClick=""return SkySaveExamDB();""value=""提交试卷"">"
    End Sub

    ''' <summary>
    ''' Marks the paper as in progress for the user. It then either inserts a new log row with the
    ''' start time and returns 0 (when LCount is empty), or recomputes the remaining seconds from
    ''' the stored start time and returns them.
    ''' </summary>
    Public Function SkyShowKsInfo(ByVal ID As String, ByVal UserID As String, ByVal LCount As String, ByVal PNeedTime As String) As Integer
        '返回值：
        'int
        Application.Lock()
        Application(SkyExamLeft & UserID) = ID
        Application.UnLock()
        Dim ExamTable, Sql As String
        ExamTable = "SkyExamLog"
        Dim DeferDate As Integer
        ' Only an empty LCount inserts a row; the "0" case means a row already exists and the exam
        ' is being resumed.
        If LCount = "" Then
            DeferDate = 0
            '去添加一条记录即可！
            Sql = "Insert Into " & ExamTable & "(pID,UserID,STime) Values(" & ID & ",'" & Replace(UserID, "'", "''") & "','" & Now.ToString & "')"
            SkyDataSQLOpr(Sql)
        Else
            '如果存在，取出，2008年5月6日修改！
            '现在开始更改考试时间延期的情况
            '现在取出开始时间，然后在现在的时间做比较，如果相等，就不删除这条考试记录，如果相差不大，就不删，只到考试时间到期，自动提交试卷

            Dim strUStime As String
            Sql = "Select STime From " & ExamTable & " Where pID=" & ID.ToString & " And UserID='" & Replace(UserID, "'", "''") & "'"
            strUStime = SkyDataSQLExecuteScalar(Sql)
            ' If STime was 10 minutes ago and PNeedTime is 60, the elapsed time is 600 and the
            ' remaining time is 3600 - 600 = 3000 seconds. The clock then shows "00:50:00:00",
            ' replacing the full-length window set earlier in ShowPapersInfo.
            DeferDate = CInt(DateDiff(DateInterval.Second, CDate(strUStime), Now))
            DeferDate = CInt(PNeedTime) * 60 - DeferDate
            If DeferDate > 0 Then
                LiteralDivStime.Text = Now.ToString
                LiteralDivEtime.Text = Now.AddSeconds(DeferDate).ToString
                Dim strRist As String = SkyGetDateDiff(DeferDate)
                LiteralDivSytime.Text = "<span id=""clock"">" & strRist & "</span>"
            Else
                ' A remaining time of zero or less means the allowed time ran out without a
                ' submission.
                ShowStopInfo("对不起，该试卷已经过期，并且没有提交成绩，请联系管理员！")
            End If
        End If
        Return DeferDate
    End Function
    Public Function SkyGetUserIsKS(ByVal ID As String, ByVal UserID As String) As String
        Dim StrNum As String
        ' Returns the LCount of this user's log row for the paper, passed through SkyToolDBNull.
        StrNum = "Select LCount From SkyExamLog Where pID=" & ID.ToString & " And UserID='" & Replace(UserID.ToString, "'", "''") & "'"
        Return SkyToolDBNull(SkyDataSQLExecuteScalar(StrNum))
    End Function
    ''' <summary>
    ''' Splits a second count into hours, minutes and seconds, pads each to two digits, and appends
    ''' ":00" as a fourth field. For example, 3725 gives 1, 2 and 5, so the result is "01:02:05:00".
    ''' Hours of 100 or more print three digits.
    ''' </summary>
    Public Function SkyGetDateDiff(ByVal Sceond As Integer) As String
        Dim strI As String, intI, intH As Integer
        strI = ""
        intH = Sceond \ 3600
        intI = (Sceond - intH * 3600) \ 60
        Dim intS As Integer = Sceond - intH * 3600 - intI * 60

        If intH < 10 Then
            strI = "0" & intH.ToString & ":"
        Else
            strI = "" & intH.ToString & ":"
        End If

        If intI < 10 Then
            strI = strI & "0" & intI.ToString & ":"
        Else
            strI = strI & intI.ToString & ":"
        End If

        If intS < 10 Then
            strI = strI & "0" & intS.ToString & ":"
        Else
            strI = strI & intS.ToString & ":"
        End If

        strI &= "00"
        Return strI
    End Function
    Public Function ShowDataItemDiv(ByVal SplitInfo As String) As String
        ' A lone "*" marks a section with no questions, so no links are produced.
        If SplitInfo = "*" Then Return ""
        Dim ExamItemStrTRD, ExamItemStrDIV As String
        Dim ArrTR() As String
        Dim IntW As Integer
        ' Stars at both ends are trimmed before splitting, so "*203*4*" yields the IDs 203 and 4.
        SplitInfo = SplitInfo.Trim("*"c)
        ArrTR = SplitInfo.Split("*"c)
        ExamItemStrTRD = ""
        For IntW = 0 To UBound(ArrTR)
            ' Each ID gets a link to the skyN_ anchor of its question and an empty skyD_ div with
            ' the same ID.
            ExamItemStrDIV = "<a href='#skyN_" & ArrTR(IntW) & "'><div id='skyD_" & ArrTR(IntW) & "' class=""SkyDivLeft""></div></a>" & SkyExamDDesign
            ExamItemStrTRD &= ExamItemStrDIV
        Next
        Return ExamItemStrTRD
    End Function
    ''' <summary>
    ''' Fetches the listed questions from SkyExamData and renders each through
    ''' DataItemDisplayOnline. IntValue acts as an input flag and comes back as the DSCore sum when
    ''' it is 1.
    ''' </summary>
    Public Function ShowDataItemString(ByVal SplitInfo As String, ByRef IntValue As Integer) As String
        '返回值：
        'sting
        If SplitInfo = "*" Then Return ""
        Dim ExamItemStrTRD, ExamItemStringTD As String
        '知识点ID数组
        Dim ArrTR() As String
        'DataTable
        Dim dtItem As DataTable
        Dim StrNum, StrID As String
        Dim ExamItemBaseName As String = "SkyExamData"
        Dim IntItemA As Integer
        StrID = ""
        ExamItemStrTRD = ""
        SplitInfo = SplitInfo.Trim("*"c)
        ArrTR = SplitInfo.Split("*"c)
        For IntItemA = 0 To UBound(ArrTR)
            StrID &= " id=" & ArrTR(IntItemA) & " or"
        Next
        ' The loop builds " id=203 or id=4 or", and dropping the last three characters removes the
        ' trailing " or".
        StrID = StrID.Substring(0, StrID.Length - 3)
        ' Questions come back ordered by Id, not in the order they appear in the list.
        StrNum = "Select * From " & ExamItemBaseName & " Where " & StrID & " Order By Id Asc"
        dtItem = SkyDataCreateDT(StrNum, ExamItemBaseName)
        If dtItem.Rows.Count <> 0 Then
            For IntItemA = 0 To dtItem.Rows.Count - 1
                'IntDsType,这是题目的相关信息，有考试的时候不用显示！
                StrID = DataItemDisplayOnline(dtItem.Rows(IntItemA), IntValue)
                ExamItemStrTRD &= StrID & SkyExamDDesign
            Next
        End If
        '在上面的函数中彬，变量IntDsType强制类型转化一般是一个1到N的整数,它是计算得分的关键
        '每出题时，都有一个DSCore域值不为零，这里我们是要取出这些和！在试卷生成的时候，我们此时就可以使用这个域值
        Dim ScoreType As Integer
        ScoreType = 0
        ' Only when the flag is 1 are the DSCore values of the fetched rows added up; otherwise
        ' IntValue is reset to 0.
        If IntValue = 1 Then
            For IntItemA = 0 To dtItem.Rows.Count - 1
                ScoreType += CInt(dtItem.Rows(IntItemA).Item("DSCore"))
            Next
        End If
        IntValue = ScoreType
        Return ExamItemStrTRD
    End Function
    '==================================================
End Class
