''' <summary>
''' Grades a submitted exam paper and shows the result. GetUserScore reads the paper ID and start
''' time from the posted form, loads the paper's question lists for each type, and fetches each
''' type's questions through SkyGetStrSplitForSql. SkyJudgeIsTrue grades each posted answer and may
''' lower that question's score by reference. The outcomes are gathered into HTML detail text,
''' per-type answer strings and counts, and SkyGetKnowInfo turns the IDs of right and wrong
''' questions into knowledge-point names. For a user whose session type is "1" and whose application
''' entry still holds this paper ID, the results are written to the matching SkyExamLog row and the
''' entry is cleared; other users see the result without it being saved.
''' </summary>
Public Class ExamSaveFormInfo
    Inherits PriteTecSoft
    ''' <summary>
    ''' Prefixed to each question-type block and to each summary section, so every section starts
    ''' with a line break and a dashed separator.
    ''' </summary>
    Public SkyJG As String = "<br>---------------------------------------------------------------" + SkyExamDDesign
    Protected WithEvents LiteralTrueP As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralScore As System.Web.UI.WebControls.Literal
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralInfo As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralSL As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralZF As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralTime As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralFalseP As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralSystemInfo As System.Web.UI.WebControls.Literal

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '如果要使用设计器，请不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Grading and saving run only on the initial request, so a postback of this page does not
    ''' grade the paper or update the log again.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        If Not Page.IsPostBack Then
            GetUserScore()
        End If
    End Sub

    ''' <summary>
    ''' Per question type (1 to 5) it builds three strings: the standard answers, the user's
    ''' answers, and 1/0 right/wrong flags. Items within a type are joined by SkyExamDotInner and
    ''' type groups by SkyExamDot. The three strings are stored in LSystemInfo, LScoreInfo and
    ''' LScoreTF.
    ''' </summary>
    Private Sub GetUserScore()
        Dim UserAnswer, UserScoreTF As String
        Dim CheckValue As String = ""
        Dim TempScore As Single
        Dim TempBSql As String = ""
        Dim TempTrueNum, TempFalseNum As Integer
        Dim dt As New DataTable
        Dim DataInfoT As String
        Dim JudgeArr(4) As String
        Dim TrueIDInfo, FalseIDInfo As String

        UserAnswer = Request.Form("PapersID")
        DataInfoT = Request.Form("PapersStartTime")
        CheckValue = UserAnswer
        Dim PapersIDNum As Long
        ' A missing or non-numeric paper ID ends the method before any query runs, so no literal
        ' is filled.
        If Not Long.TryParse(CheckValue, PapersIDNum) Then
            Exit Sub
        End If
        Dim DInfo As String = ""
        Dim TAnswerInfo, TScoreInfo, TSysInfoT, TSysInfo, UserScoreAllInfo As String
        Dim AnswerInfo, ScoreInfo, ScoreAllInfo, TrueTInfo, FalseTInfo As String
        Dim ReadRowsT, ScoreNum As Integer
        Dim NumP As String
        Dim TotalScore As Single
        Dim TrueP, FalseP As Single
        Dim ItemnameNum As Integer
        Dim PapersTab As String = "SkyExamPapers"
        Dim DataTab As String = "SkyExamData"
        SQL = "Select * From " + PapersTab + " Where ID=" + CheckValue.ToString
        ScoreNum = 0
        ReadRowsT = 0
        TempTrueNum = 0
        TempFalseNum = 0
        ' Five question types are graded, so PContextNum and PInfoNum must each split into at
        ' least five groups, in type order.
        ItemnameNum = 5
        TotalScore = 0
        AnswerInfo = ""
        ScoreInfo = ""
        ScoreAllInfo = ""
        TrueTInfo = ""
        FalseTInfo = ""
        TrueIDInfo = ""
        FalseIDInfo = ""
        dt = SkyDataCreateDT(SQL, PapersTab)
        If dt.Rows.Count Then
            TAnswerInfo = SkyToolDBNull(dt.Rows(0).Item("PContextNum"))
            TScoreInfo = SkyToolDBNull(dt.Rows(0).Item("PContextS"))
            TSysInfoT = SkyToolDBNull(dt.Rows(0).Item("PInfoNum"))
            ' PInfoNum holds the question IDs for each type. After trimming, splitting on
            ' SkyExamDot gives one ID list per type, aligned by index with the counts in TempArr.
            TSysInfoT = TSysInfoT.Trim(SkyExamDotInner)
            Dim TempArr() As String = TAnswerInfo.Split(SkyExamDot)
            Dim TempArr1() As String = TSysInfoT.Split(SkyExamDot)
            UserScoreAllInfo = SkyToolDBNull(dt.Rows(0).Item("IsDefault"))
            UserScoreTF = SkyToolDBNull(dt.Rows(0).Item("PType"))
            ScoreNum = dt.Rows(0).Item("Pscore")
            Dim TempScoreArr() As String
            ' IsDefault "0" gives every question of a type that type's score from PContextS. Any
            ' other value leaves TempScoreArr unset, and the loop then uses each question's own
            ' DScore when IsDefault is "1".
            If UserScoreAllInfo = "0" Then
                TempScoreArr = TScoreInfo.Split(SkyExamDot)
            End If
            Dim LoopNum As Integer = 0
            Dim DType As Integer
            Do While LoopNum <= ItemnameNum - 1
                DType = TempArr(LoopNum)
                DInfo = DInfo + SkyJG
                DInfo = DInfo + "<br><b>" + (LoopNum + 1).ToString + "、" + SkyExamItemName(LoopNum + 1) + " </b>: 共" + DType.ToString + "题" + SkyExamDDesign
                '第x题  共x道 -> 成绩
                TrueTInfo = "" : FalseTInfo = "" : TempBSql = ""
                ' A type with a zero count adds only its heading. Empty groups are still appended
                ' below, so each type keeps its slot in the joined result strings.
                If DType <> 0 Then
                    TSysInfo = TempArr1(LoopNum)
                    Dim TSysInfoArr() As String = TSysInfo.Split("*")
                    SQL = SkyGetStrSplitForSql(TSysInfo)
                    dt = SkyDataCreateDT(SQL, DataTab)
                    Dim LoopNumD As Integer = 0
                    ' The loop bound comes from the ID list split on "*", but rows are read by
                    ' position, so the query must return one row per listed ID. ReadRowsT counts
                    ' every graded question across all types.
                    For LoopNumD = 0 To UBound(TSysInfoArr)
                        ReadRowsT += 1
                        NumP = SkyToolDBNull(dt.Rows(LoopNumD).Item("ID"))
                        TSysInfo = SkyExamLeft + NumP
                        ' Each question's form field is named SkyExamLeft plus its ID. When
                        ' several values share that name, the request returns them joined by
                        ' commas, and the display and grading steps turn those commas into
                        ' SkyExamSplit.
                        TSysInfo = Request(TSysInfo)
                        JudgeArr(1) = SkyToolDBNull(dt.Rows(LoopNumD).Item("DAnswer"))
                        JudgeArr(2) = TSysInfo
                        JudgeArr(3) = SkyToolDBNull(dt.Rows(LoopNumD).Item("DContext"))
                        If UserScoreAllInfo = "1" Then
                            TempScore = dt.Rows(LoopNumD).Item("DScore")
                        Else
                            ' TempScore is set afresh for every question, because SkyJudgeIsTrue
                            ' overwrites it by reference with the score actually earned.
                            TempScore = TempScoreArr(LoopNum)
                        End If
                        TrueTInfo += dt.Rows(LoopNumD).Item("DAnswer") + SkyExamDotInner
                        If TSysInfo = "" Then
                            FalseTInfo += "&nbsp;" + SkyExamDotInner
                        Else
                            FalseTInfo += TSysInfo.Replace(",", SkyExamSplit) + SkyExamDotInner
                        End If
                        ' The type number (LoopNum + 1) selects the grading rule. The question's
                        ' DContext value is passed as the flag that switches single-choice
                        ' questions to partial credit.
                        Dim IsOK As Boolean = SkyJudgeIsTrue(LoopNum + 1, JudgeArr(1), JudgeArr(2), JudgeArr(3), TempScore)
                        TSysInfo = "<br>第" + (LoopNumD + 1).ToString + "题: " + "标准答案:[" + dt.Rows(LoopNumD).Item("DAnswer") + "]" + " [您的答案:" + Server.HtmlEncode(TSysInfo) + "]"
                        DInfo += TSysInfo
                        If IsOK Then
                            TSysInfo = " 答案正确:[" + TempScore.ToString + "分]"
                            TempTrueNum += 1
                            TempBSql += "1" + SkyExamDotInner
                            '多加一组 数据目的：全对题的知识点获取
                            TrueIDInfo += NumP + SkyExamDotInner
                        Else
                            TSysInfo = " 答案错误:[" + TempScore.ToString + "分]"
                            TempFalseNum += 1
                            TempBSql += "0" + SkyExamDotInner
                            FalseIDInfo += NumP + SkyExamDotInner
                        End If
                        ' The earned score is added whatever IsOK is, so a partly right
                        ' single-choice answer is counted as wrong yet still adds its fraction of
                        ' the points.
                        TotalScore += TempScore
                        DInfo += TSysInfo + SkyExamDDesign
                    Next
                End If
                AnswerInfo += TrueTInfo.Trim(SkyExamDotInner) + SkyExamDot
                ScoreInfo += FalseTInfo.Trim(SkyExamDotInner) + SkyExamDot
                ScoreAllInfo += TempBSql.Trim(SkyExamDotInner) + SkyExamDot
                LoopNum += 1
            Loop
            ' Only the trailing SkyExamDot is removed, so the empty groups of types without
            ' questions remain in place.
            AnswerInfo = AnswerInfo.TrimEnd(SkyExamDot)
            ScoreInfo = ScoreInfo.TrimEnd(SkyExamDot)
            ScoreAllInfo = ScoreAllInfo.TrimEnd(SkyExamDot)
            TSysInfo = SkyJG + "<br><b>您考试的成绩详细信息</b>:" + DInfo + SkyExamDDesign
            TSysInfo += SkyJG + "<br><b>您答对的题的知识点有</b>:" + SkyGetKnowInfo(TrueIDInfo.ToString).Replace(SkyExamDot, "、") + SkyExamDDesign
            TSysInfo += SkyJG + "<br><b>您答错的题的知识点有</b>:" + SkyGetKnowInfo(FalseIDInfo.ToString).Replace(SkyExamDot, "、") + SkyExamDDesign
            '保存考试成绩
            PapersTab = "SkyExamLog"
            SQL = "Update " + PapersTab + " Set "
            ' Percentages are counts over all graded questions; for example, 7 right out of 20
            ' gives 7*100/20 = 35.
            TrueP = SkyToolS2Single(TempTrueNum * 100 / ReadRowsT)
            FalseP = SkyToolS2Single(TempFalseNum * 100 / ReadRowsT)
            UserAnswer = Session(SkyUserID)
            SQL += " STime='" + Replace(DataInfoT, "'", "''") + "'"
            SQL += ",ETime='" + Now.ToString + "'"
            SQL += "," + "LCount=" + ReadRowsT.ToString + ""
            SQL += "," + "LSysScore=" + ScoreNum.ToString + ""
            SQL += "," + "LScore=" + TotalScore.ToString + ""
            SQL += "," + "PType=" + UserScoreTF.ToString + ""
            SQL += "," + "LTrue=" + TempTrueNum.ToString + ""
            SQL += "," + "LTrueP=" + TrueP.ToString + ""
            SQL += "," + "LFalse=" + TempFalseNum.ToString + ""
            SQL += "," + "LFalseP=" + FalseP.ToString + ""
            SQL += ",LAutoInfo='" + Replace(TSysInfo.ToString, "'", "''") + "'"
            SQL += ",LSystemInfo='" + Replace(AnswerInfo.ToString, "'", "''") + "'"
            SQL += ",LScoreInfo='" + Replace(ScoreInfo.ToString, "'", "''") + "'"
            SQL += ",LScoreTF='" + Replace(ScoreAllInfo.ToString, "'", "''") + "'"
            ' The log row for this user and paper must already exist, because the statement only
            ' updates it.
            SQL += " Where UserID='" + Replace(UserAnswer, "'", "''") + "' And PID=" + CheckValue
            If Session(SkyUserType) = "1" Then
                ' The application entry keyed by SkyExamLeft plus the user ID must still hold this
                ' paper's ID. Clearing it after a successful save makes a repeated submission of
                ' the same paper fail this check.
                If Application(SkyExamLeft + UserAnswer) = CheckValue Then
                    ' A return value of 0 from SkyDataSQLOpr is treated as success here.
                    LoopNum = SkyDataSQLOpr(SQL)
                    If LoopNum = 0 Then
                        Application.Lock()
                        Application(SkyExamLeft + UserAnswer) = Nothing
                        ' The result lists name the paper from the cached paper table: reload it so a new paper is named.
                        Application("SkyExamPapers") = Nothing
                        Application.UnLock()
                        LiteralInfo.Text = "恭喜您，您的考试数据提交成功，详细信息如下："
                        ' PENum is increased only after the log update succeeds, so it counts the
                        ' saved submissions of this paper.
                        SQL = "Update SkyExamPapers Set PENum=PENum+1 Where ID=" + CheckValue
                        SkyDataSQLOpr(SQL)
                    Else
                        LiteralInfo.Text = "对不起，考试成绩输入系统错误！"
                    End If
                Else
                    LiteralInfo.Text = "对不起，考试成绩输入系统错误，您需要提交正确的考试信息！"
                End If
            Else
                LiteralInfo.Text = "恭喜您，您的测试信息完成，信息并没有保存，详细信息如下："
            End If
            LiteralSL.Text = ReadRowsT.ToString
            LiteralZF.Text = ScoreNum.ToString
            LiteralScore.Text = TotalScore.ToString.ToString
            ' Elapsed time is the number of seconds between the posted start time and now, so the
            ' posted value must parse as a date for CDate.
            Dim TimeInfo As Long = DateDiff(DateInterval.Second, CDate(DataInfoT), Now)
            TSysInfoT = TimeInfo.ToString
            LiteralTime.Text = TSysInfoT
            LiteralTrueP.Text = SkyGetPInfo(TempTrueNum, TrueP, "#00FF00")
            LiteralFalseP.Text = SkyGetPInfo(TempFalseNum, FalseP, "#FF0000")
            LiteralSystemInfo.Text = TSysInfo.ToString
        End If
    End Sub
    '获取知识点信息的函数
    Public Function SkyGetKnowInfo(ByVal Info As String) As String
        ' SkyExamPoint names points from a cached table: reload it so points added since are named.
        Application("SkyExamPoint") = Nothing
        ' Question IDs arrive joined by SkyExamDotInner with a trailing separator, which the trim
        ' removes before splitting.
        Info = Info.Trim(SkyExamDotInner)
        ' With no IDs, as when every question was right or every question was wrong, it returns an
        ' empty string instead of building a query with no condition.
        If Info = "" Then
            SkyGetKnowInfo = ""
            Exit Function
        End If
        Dim Temp As String() = Info.Split(SkyExamDotInner)
        Dim LloopNum As Integer
        Dim SqlT, TableName As String
        Dim DInfo As String
        Dim dt As DataTable
        SqlT = ""
        For LloopNum = 0 To UBound(Temp)
            SqlT += " ID=" + Temp(LloopNum) + " or"
        Next
        TableName = "SkyExamData"
        ' Drops the last " or", which is 3 characters; for example, IDs 12 and 15 give " ID=12 or
        ' ID=15 or", trimmed to " ID=12 or ID=15".
        SqlT = SqlT.Substring(0, SqlT.Length - 3)
        ' DISTINCT keeps one entry per knowledge point even when several listed questions share
        ' it.
        SqlT = "Select DISTINCT DPID From " + TableName + " Where " + SqlT
        DInfo = ""
        dt = SkyDataCreateDT(SqlT, TableName)
        If dt.Rows.Count Then
            For LloopNum = 0 To dt.Rows.Count - 1
                ' Each point name is followed by SkyExamDot, including the last one; the caller
                ' replaces every SkyExamDot with "、".
                DInfo += SkyExamPoint(SkyToolDBNull(dt.Rows(LloopNum).Item("DpID"))) + SkyExamDot
            Next
        End If
        SkyGetKnowInfo = DInfo
    End Function

    '"IsDefault" 定义是否有默认分数
    Public Function SkyJudgeIsTrue(ByVal DType As Integer, ByVal TAnswer As String, ByVal Answer As String, ByVal IsT As String, ByRef TScore As Single) As Boolean
        Dim myflag As Boolean
        ' An empty answer earns 0 and counts as wrong for every type before any rule is tried.
        If Answer = "" Then
            TScore = 0
            Return False
        End If

        ' Types 1 and 3 remove commas from the posted answer and remove SkyExamDot and
        ' SkyExamSplit from the standard answer, then compare ignoring case; for example, a posted
        ' "A,C" becomes "AC". Types 2, 4 and 5 compare the raw strings ignoring case.
        If DType = 1 Then
            '1、单选题
            If IsT = "1" Then
                ' This partial-credit path returns directly, so the zeroing of TScore at the end
                ' is skipped and a partly right answer keeps its reduced score.
                myflag = SkyJudgeIsTrue(TAnswer, Answer, TScore)
                Return myflag
            End If
            Answer = Answer.Replace(",", "")
            TAnswer = TAnswer.Replace(SkyExamDot, "").Replace(SkyExamSplit, "")
            If TAnswer.ToLower = Answer.ToLower Then
                myflag = True
            Else
                myflag = False
            End If
        ElseIf DType = 2 Then
            '2、多选题
            If TAnswer.ToLower = Answer.ToLower Then
                myflag = True
            Else
                myflag = False
            End If
        ElseIf DType = 3 Then
            '3、判断题
            Answer = Answer.Replace(",", "")
            TAnswer = TAnswer.Replace(SkyExamDot, "").Replace(SkyExamSplit, "")
            If TAnswer.ToLower = Answer.ToLower Then
                myflag = True
            Else
                myflag = False
            End If
        ElseIf DType = 4 Then
            '4、简答题
            If TAnswer.ToLower = Answer.ToLower Then
                myflag = True
            Else
                myflag = False
            End If
        ElseIf DType = 5 Then
            '5、组合题
            If TAnswer.ToLower = Answer.ToLower Then
                myflag = True
            Else
                myflag = False
            End If
        End If
        ' Any DType outside 1 to 5 leaves myflag False, so its score is zeroed as for a wrong
        ' answer.
        If Not myflag Then
            TScore = 0
        End If

        Return myflag
    End Function
    Public Function SkyJudgeIsTrue(ByVal TAnswer As String, ByVal Answer As String, ByRef TScore As Single) As Boolean
        ' Posted commas become SkyExamSplit, so both answers split into parts in the same way.
        Answer = Answer.Replace(",", SkyExamSplit)
        Dim TAnswerArr() As String = TAnswer.Split(SkyExamSplit)
        Dim AnswerArr() As String = Answer.Split(SkyExamSplit)
        Dim myflag As Boolean
        Dim AnswerNum As Integer = UBound(TAnswerArr) + 1
        Dim AnswerTrueNum, LoopNum, LoopNumP As Integer
        AnswerTrueNum = 0
        For LoopNum = 0 To UBound(AnswerArr)
            For LoopNumP = 0 To UBound(TAnswerArr)
                If AnswerArr(LoopNum) = TAnswerArr(LoopNumP) Then
                    AnswerTrueNum += 1
                    ' Marks a matched standard part as used, so a repeated part in the user's
                    ' answer cannot match it twice; for example, standard A,B,C against A,A,B
                    ' matches 2 of 3.
                    TAnswerArr(LoopNumP) = "SkyExamSplit"
                    Exit For
                End If
            Next
        Next
        ' The score is scaled by the matched fraction, so 2 of 3 parts at 6 points gives 4. Extra
        ' user parts beyond the standard ones do not reduce it.
        TScore = AnswerTrueNum / AnswerNum * TScore
        ' The answer counts as correct only when every standard part was matched.
        If AnswerTrueNum = AnswerNum Then
            myflag = True
        Else
            myflag = False
        End If
        Return myflag
    End Function
    Public Function SkyGetStrSplitForSql(ByVal SInfo As String) As String
        ' Returns "" for an empty list; otherwise it returns an OR query over the IDs.
        SInfo = SInfo.Trim(SkyExamDotInner)
        Dim TableName As String = "SkyExamData"
        If SInfo = "" Then
            SkyGetStrSplitForSql = ""
            Exit Function
        End If
        Dim Temp As String() = SInfo.Split(SkyExamDotInner)
        Dim LoopNum As Integer
        Dim SInfo1 As String = ""
        For LoopNum = 0 To UBound(Temp)
            SInfo1 = SInfo1 + " ID=" + Temp(LoopNum) + " or"
        Next
        SInfo1 = SInfo1.Substring(0, SInfo1.Length - 3)
        ' Rows come back in ascending ID order. The caller walks them by position and reads each
        ' row's own ID, so answers stay matched to their questions and are listed in ID order.
        SInfo1 = "Select * From " + TableName + " Where " + SInfo1 + " Order By ID Asc"
        Return SInfo1
    End Function
End Class
