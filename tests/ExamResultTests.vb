Imports System.Collections.Generic
Imports System.Text.RegularExpressions

'Online exams and their results: taking a paper (ExamPapersShow), grading and saving it (ExamFinshShowInfo),
'the result lists and pages (ExamScore, ExamScoreInfo, ExamScoreShow, Admin_Exam_Score_Sort, StudentExamPapers,
'StudentExamScore) and the admission tickets (report_Exam, report_ExamInfo). Questions, papers, classes,
'courses and people belong to other pages and are written with Site.Sql; results only come from the exam pages.
<Collection("Site")>
Public Class ExamResultTests

    ''' <summary>
    ''' Fixture shared by the "Site" collection; the helpers below use it to insert rows straight
    ''' into the tables and to read values back, with a row's columns joined by "|".
    ''' </summary>
    Private ReadOnly Site As SiteFixture

    Public Sub New(ByVal Fixture As SiteFixture)
        Site = Fixture
    End Sub

    '一个班级（院系、课程、任课教师、学生各一），返回 {班级, 课程, 教师, 学生}
    Private Function NewClass() As String()
        ' One U names all five rows, so class C & U is named 班 & U, and tests rebuild U with
        ' C(0).Substring(1).
        Dim U As String = ExamSite.Unique()
        ' The department gets its own code D & U; class, course and student all carry it, and the
        ' course ties teacher T & U to class C & U in term 1.
        Site.Sql("Insert Into SkyDepartMent (SkyDepart, SkyDID, ShowID) Values ('系" & U & "', 'D" & U & "', 50);" & _
                 "Insert Into SkyClass (SkyCName, SkyCID, SkyDepart, SkyDID) Values ('班" & U & "', 'C" & U & "', '系" & U & "', 'D" & U & "');" & _
                 "Insert Into SkyTeacher (UserID, UserName, UserPwd) Values ('T" & U & "', '师" & U & "', 'pw');" & _
                 "Insert Into SkyCourse (SkyCID, SkyCName, UserID, UserName, SkyTerm, SkyDID, SkyClass) Values ('K" & U & "', '课" & U & "', 'T" & U & "', '师" & U & "', '1', 'D" & U & "', 'C" & U & "');" & _
                 "Insert Into SkyStudent (UserID, UserName, UserPwd, SkyClass, SkyDepart, UserSex) Values ('S" & U & "', '生" & U & "', 'pw', 'C" & U & "', 'D" & U & "', '女');")
        ' Callers index the result as C(0) class, C(1) course, C(2) teacher login and C(3) student
        ' login.
        Return {"C" & U, "K" & U, "T" & U, "S" & U}
    End Function

    '一道试题（知识点 Point），返回编号
    Private Function Question(ByVal Kind As Integer, ByVal Name As String, ByVal Context As String, ByVal Answer As String, ByVal Score As Integer, ByVal Point As String) As String
        ' Kind is the question type as the tests use it (1 fill-in, 2 single choice, 3 multiple
        ' choice, 4 judgement, 5 essay); options and multi-part answers are "~"-separated, and the
        ' trailing select returns the new row's ID in the same call.
        Return Site.Sql("Insert Into SkyExamData (IID, SID, DPID, DScore, DGrade, DName, DImages, DContext, DAnswer, UserID) Values (" & _
                        Kind & ", 1, " & Point & ", " & Score & ", 2, '" & Name & "', '', '" & Context & "', '" & Answer & "', 'admin'); Select last_insert_rowid();")
    End Function

    Private Function NewPoint(ByVal Name As String) As String
        ' Inserts a top-level point (ParentID 0); its ID comes back from the same batch.
        Return Site.Sql("Insert Into SkyExamPoint (PName, ShowID, ParentID) Values ('" & Name & "', 1, 0); Select last_insert_rowid();")
    End Function

    '一张试卷：Kinds(i) 为第 i+1 类试题的编号（"*" 分隔，"" 为无），Scores 为每类每题分数
    Private Function Paper(ByVal Course As String, ByVal Kinds() As String, ByVal Scores() As Integer, Optional ByVal IsDefault As String = "0", _
                           Optional ByVal STime As String = "2020-01-01", Optional ByVal ETime As String = "2099-12-31", Optional ByVal Minutes As Integer = 30, _
                           Optional ByVal Term As String = "1") As String
        ' Three five-slot arrays, one slot per question kind, which are later joined with "_" into
        ' the paper's columns.
        Dim Num(4), Info(4), Each1(4) As String
        Dim Total As Integer = 0
        For I As Integer = 0 To 4
            ' The number of questions in a kind is the count of "*"-separated IDs, or 0 when the
            ' kind is empty.
            Num(I) = If(Kinds(I) = "", 0, Kinds(I).Split("*"c).Length).ToString
            ' An empty kind is stored as "*" in PInfoNum rather than as an empty segment.
            Info(I) = If(Kinds(I) = "", "*", Kinds(I))
            Each1(I) = Scores(I).ToString
            ' Total is the sum of count × per-question score; for example, Kinds {"", Q1, "", Q2,
            ' ""} with Scores {0,5,0,3,0} give 1×5 + 1×3 = 8, the 总分：8 asserted in the first test.
            Total += CInt(Num(I)) * Scores(I)
        Next
        ' For that example the row gets PContextNum 0_1_0_1_0, PContextS 0_5_0_3_0 and PInfoNum
        ' *_Q1_*_Q2_*; type, grade, sort and owner are fixed, and the name uses a fresh Unique.
        Return Site.Sql("Insert Into SkyExamPapers (PName, SkyTerm, PType, PGrade, SkyCID, SID, STime, ETime, PNeedTime, IsDefault, PContextNum, PContextS, PInfoNum, PScore, UserID) Values (" & _
                        "'卷" & ExamSite.Unique() & "', '" & Term & "', 2, 3, '" & Course & "', 1, '" & STime & "', '" & ETime & "', " & Minutes & ", " & IsDefault & ", '" & _
                        String.Join("_", Num) & "', '" & String.Join("_", Each1) & "', '" & String.Join("_", Info) & "', " & Total & ", 'admin'); Select last_insert_rowid();")
    End Function

    ''' <summary>
    ''' Returns the log's saved grading columns as one "|"-joined string, so a test can show that a
    ''' later hand-in left them unchanged.
    ''' </summary>
    Private Function LogRow(ByVal Student As String, ByVal PaperID As String) As String
        Return Site.Sql("Select LCount, LSysScore, LScore, LTrue, LFalse From SkyExamLog Where UserID='" & Student & "' And PID=" & PaperID & ";")
    End Function

    '--- taking a paper

    <Fact>
    Public Sub StudentStartsThePaperOnceAndResumesWithTheTimeLeft()
        ' Opening the paper as a student records a start (one log row with LCount 0); a later
        ' visit adds no row and counts the time left from the stored STime.
        Dim C() As String = NewClass()
        Dim Point As String = NewPoint("点" & ExamSite.Unique())
        Dim Q1 As String = Question(2, "单选" & C(0), "甲~乙~丙", "B", 2, Point)
        Dim Q2 As String = Question(4, "判断" & C(0), "", "1", 2, Point)
        Dim ID As String = Paper(C(1), {"", Q1, "", Q2, ""}, {0, 5, 0, 3, 0})
        Dim Student As SiteClient = Site.Login("1", C(3), "pw")
        Dim Html As String = Student.Get("/ExamPapersShow.aspx?ID=" & ID)
        ' C(0).Substring(1) drops the leading "C" to get U, which finds the class and course
        ' names.
        Assert.Contains("班" & C(0).Substring(1), Html)
        Assert.Contains("课" & C(0).Substring(1), Html)
        Assert.Contains("总分：8", Html)
        ' Kind 2 here has one question at 5 points, so its section reads one question, 5 points
        ' each, 5 in all.
        Assert.Contains("共1题 每题5分 总分：5分", Html)
        Assert.Contains("<a href='#skyN_" & Q1 & "'><div id='skyD_" & Q1 & "' class=""SkyDivLeft""></div></a>", Html)
        Assert.Contains("〖单选题〗 单选" & C(0), Html)
        Assert.Contains("name=""SkyExamItem_" & Q1 & """ value=""B""  onClick=""skyShowState(this);"">", Html)
        ' The paper's default 30 minutes shows as 00:30:00:00 on a fresh start.
        Assert.Contains("<span id=""clock"">00:30:00:00</span>", Html)
        Assert.Contains("name=""PapersID""   value='" & ID & "'", Html)
        Assert.Contains("<form id=""SkyExamForm"" method=""post"" action=""ExamFinshShowInfo.aspx"">", Html)
        ' The log row exists right after viewing, with LCount still 0 before any hand-in.
        Assert.Equal("1|0", Site.Sql("Select Count(*), LCount From SkyExamLog Where UserID='" & C(3) & "' And PID=" & ID & ";"))
        '十分钟后再进入：不再记录开始，剩余时间从记录的开始时间算起
        Site.Sql("Update SkyExamLog Set STime='" & DateTime.Now.AddMinutes(-10).ToString("yyyy/M/d H:mm:ss") & "' Where UserID='" & C(3) & "';")
        Html = Student.Get("/ExamPapersShow.aspx?ID=" & ID)
        ' 30 − 10 leaves 20 minutes; the pattern also allows 19:40 to 19:59 for the seconds spent
        ' between the update and this request.
        Assert.Matches("<span id=""clock"">00:(19:[45]\d|20:00):00</span>", Html)
        ' There is still one row for this student, so the second visit did not start the exam
        ' again.
        Assert.Equal("1", Site.Sql("Select Count(*) From SkyExamLog Where UserID='" & C(3) & "';"))
    End Sub

    <Fact>
    Public Sub StudentIsRefusedOutsideTheTimeAfterHandingInWhenTimeRanOutOrWithAnotherPaperOpen()
        ' The page refuses a paper outside its time window, a second paper while another is
        ' started, a finished paper, and one whose start lies further back than its minutes.
        Dim C() As String = NewClass()
        Dim Point As String = NewPoint("点" & ExamSite.Unique())
        Dim Q As String = Question(4, "判断" & C(0), "", "1", 2, Point)
        ' The empty argument keeps IsDefault at "0"; the window has already ended, so the paper is
        ' closed.
        Dim Closed As String = Paper(C(1), {"", "", "", Q, ""}, {0, 0, 0, 2, 0}, , "2020-01-01", "2020-02-01")
        Dim First As String = Paper(C(1), {"", "", "", Q, ""}, {0, 0, 0, 2, 0})
        Dim Second As String = Paper(C(1), {"", "", "", Q, ""}, {0, 0, 0, 2, 0})
        Dim Student As SiteClient = Site.Login("1", C(3), "pw")
        Assert.Contains("不在考试时间范围内", Student.Get("/ExamPapersShow.aspx?ID=" & Closed))
        ' The refusal renders no answer fields.
        Assert.DoesNotContain("SkyExamItem_", Student.Html)
        ' Opening First starts it and leaves it unfinished, which blocks Second.
        Student.Get("/ExamPapersShow.aspx?ID=" & First)
        Assert.Contains("请先完成其它未完成的考试", Student.Get("/ExamPapersShow.aspx?ID=" & Second))
        ' A refused paper writes no log row; Site.Sql gives "" when the select finds nothing.
        Assert.Equal("", Site.Sql("Select ID From SkyExamLog Where UserID='" & C(3) & "' And PID=" & Second & ";"))
        ' Handing in First finishes it, so it now counts as taken rather than in progress.
        ExamSite.HandIn(Student, First, "SkyExamItem_" & Q, "1")
        Assert.Contains("您已经考过了", Student.Get("/ExamPapersShow.aspx?ID=" & First))
        '交卷后可以进入其它试卷；开始时间超过考试时长则过期
        Student.Get("/ExamPapersShow.aspx?ID=" & Second)
        Assert.Contains("SkyExamItem_" & Q, Student.Html)
        ' Thirty-one minutes back exceeds the default 30-minute length, so reopening reports the
        ' paper as expired.
        Site.Sql("Update SkyExamLog Set STime='" & DateTime.Now.AddMinutes(-31).ToString("yyyy/M/d H:mm:ss") & "' Where UserID='" & C(3) & "' And PID=" & Second & ";")
        Assert.Contains("该试卷已经过期", Student.Get("/ExamPapersShow.aspx?ID=" & Second))
    End Sub

    <Fact>
    Public Sub TeacherSeesThePaperWithEachQuestionsScoreAndNoExamIsStarted()
        ' A teacher sees questions with their own scores, and viewing starts no exam, so no log
        ' row is written.
        Dim C() As String = NewClass()
        Dim Point As String = NewPoint("点" & ExamSite.Unique())
        Dim Q1 As String = Question(3, "多选" & C(0), "甲~乙~丙", "A~C", 4, Point)
        Dim Q2 As String = Question(5, "问答" & C(0), "", "答案", 6, Point)
        ' The paper itself stores 1 point per question (PScore 2), yet the page shows 4 and 6 and
        ' a total of 10, which are the questions' DScore values.
        Dim ID As String = Paper(C(1), {"", "", Q1, "", Q2}, {0, 0, 1, 0, 1}, "1")
        Dim Html As String = Site.Login("2", C(2), "pw").Get("/ExamPapersShow.aspx?ID=" & ID)
        Assert.Contains("〖多选题〗 多选" & C(0) & "(4分)", Html)
        ' The essay gets a textarea whose id ends in _0 but whose name is the same SkyExamItem_ID
        ' that the grader reads.
        Assert.Contains("<textarea  id=""SkyExamItem_" & Q2 & "_0"" name=""SkyExamItem_" & Q2 & """", Html)
        Assert.Contains("总分：10", Html)
        ' Unlike the student's view in the first test, the section header here has no per-question
        ' score text after the count.
        Assert.Contains("共1题 </span>", Html)
        ' No log row exists for this paper after the teacher's visit.
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyExamLog Where PID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub PaperIdThatIsNotANumberShowsNoPaper()
        ' ID "1x" is not a number, so the page renders with its submit button but without
        ' questions or the hidden PapersID.
        Dim Html As String = Site.LoginAdmin().Get("/ExamPapersShow.aspx?ID=1x")
        Assert.DoesNotContain("SkyExamItem_", Html)
        Assert.DoesNotContain("PapersID", Html)
        Assert.Contains("name=""btnSaveExam""", Html)
    End Sub

    '--- grading

    <Fact>
    Public Sub EachKindIsGradedAndAFillInOfSeveralBlanksMustMatchInOrder()
        ' Each kind is graded against DAnswer with its own score; the fill-in's Context "0" keeps
        ' its blanks in order, in contrast to "1" in the next test.
        Dim C() As String = NewClass()
        Dim Point As String = NewPoint("点" & ExamSite.Unique())
        ' The key is Beijing~上海, and the hand-in's "beijing" still earns the 4 points, so this
        ' comparison ignores letter case.
        Dim Fill As String = Question(1, "首都{_}，最大城市{_}", "0", "Beijing~上海", 4, Point)
        Dim One As String = Question(2, "单选", "甲~乙", "B", 2, Point)
        ' Multiple choice needs every "~" part: A and C sent as two values earn 3 points, while A
        ' alone earns 0.
        Dim Many As String = Question(3, "多选", "甲~乙~丙", "A~C", 3, Point)
        Dim Judge As String = Question(4, "判断", "", "0", 1, Point)
        Dim Essay As String = Question(5, "问答", "", "栈", 5, Point)
        ' Scores equal the DScore values, so full marks are 4 + 2 + 3 + 1 + 5 = 15.
        Dim ID As String = Paper(C(1), {Fill, One, Many, Judge, Essay}, {4, 2, 3, 1, 5})
        Dim Teacher As SiteClient = Site.Login("2", C(2), "pw")
        ' The teacher never opened the paper, so HandIn finds no start time in Teacher.Html and
        ' sends the current time.
        Dim Html As String = ExamSite.HandIn(Teacher, ID, "SkyExamItem_" & Fill, "beijing", "SkyExamItem_" & Fill, "上海", "SkyExamItem_" & One, "B",
                                             "SkyExamItem_" & Many, "A", "SkyExamItem_" & Many, "C", "SkyExamItem_" & Judge, "0", "SkyExamItem_" & Essay, "栈")
        ' The graded page echoes the key and the posted values joined with ",".
        Assert.Contains("标准答案:[Beijing~上海] [您的答案:beijing,上海] 答案正确:[4分]", Html)
        Assert.Contains("标准答案:[B] [您的答案:B] 答案正确:[2分]", Html)
        Assert.Contains("标准答案:[A~C] [您的答案:A,C] 答案正确:[3分]", Html)
        Assert.Contains("标准答案:[0] [您的答案:0] 答案正确:[1分]", Html)
        Assert.Contains("标准答案:[栈] [您的答案:栈] 答案正确:[5分]", Html)
        Assert.Contains("<td>得分</td><td>15</td>", Html)
        '空位次序不对、少选、空答案都是错的，得 0 分
        Html = ExamSite.HandIn(Teacher, ID, "SkyExamItem_" & Fill, "上海", "SkyExamItem_" & Fill, "Beijing", "SkyExamItem_" & One, "A",
                               "SkyExamItem_" & Many, "A", "SkyExamItem_" & Judge, "1")
        ' With ordered blanks, the swapped answer 上海,Beijing earns nothing.
        Assert.Contains("[您的答案:上海,Beijing] 答案错误:[0分]", Html)
        Assert.Contains("[您的答案:A] 答案错误:[0分]", Html)
        ' The essay field is not posted at all and is graded as an empty, wrong answer.
        Assert.Contains("标准答案:[栈] [您的答案:] 答案错误:[0分]", Html)
        Assert.Contains("<td>得分</td><td>0</td>", Html)
        Assert.Contains("title=""正确数: 5 所占比例:100%""", Html)
    End Sub

    <Fact>
    Public Sub FillInWhoseBlanksMaySwapGivesCreditForEachMatchingBlank()
        ' Context "1" lets the blanks match in any order, and each matching blank earns an equal
        ' share of the question's points.
        Dim C() As String = NewClass()
        Dim Point As String = NewPoint("点" & ExamSite.Unique())
        Dim Fill As String = Question(1, "四个{_}{_}{_}{_}", "1", "甲~乙~丙~丁", 8, Point)
        Dim ID As String = Paper(C(1), {Fill, "", "", "", ""}, {8, 0, 0, 0, 0})
        Dim Teacher As SiteClient = Site.Login("2", C(2), "pw")
        ' All four values appear in the key, in reverse order, and earn the full 8 points.
        Dim Html As String = ExamSite.HandIn(Teacher, ID, "SkyExamItem_" & Fill, "丁", "SkyExamItem_" & Fill, "丙", "SkyExamItem_" & Fill, "乙", "SkyExamItem_" & Fill, "甲")
        Assert.Contains("答案正确:[8分]", Html)
        ' Each share is 8 / 4 = 2: 丁 and the first 甲 match, while the repeated 甲 and 戊 do not,
        ' giving 2 × 2 = 4, still labelled wrong because not every blank matched.
        Html = ExamSite.HandIn(Teacher, ID, "SkyExamItem_" & Fill, "丁", "SkyExamItem_" & Fill, "甲", "SkyExamItem_" & Fill, "甲", "SkyExamItem_" & Fill, "戊")
        Assert.Contains("答案错误:[4分]", Html)
        Assert.Contains("<td>得分</td><td>4</td>", Html)
    End Sub

    <Fact>
    Public Sub StudentsResultIsSavedOnceWithItsKnowledgePoints()
        ' A student's hand-in is saved once with its score and with the knowledge points split by
        ' right and wrong answers; a second hand-in is refused and changes nothing.
        Dim C() As String = NewClass()
        Dim Right As String = NewPoint("对点" & ExamSite.Unique())
        Dim Wrong As String = NewPoint("错点" & ExamSite.Unique())
        Dim Fill As String = Question(1, "填空{_}{_}", "0", "北京~上海", 4, Right)
        Dim Judge As String = Question(4, "判断", "", "1", 2, Wrong)
        Dim ID As String = Paper(C(1), {Fill, "", "", Judge, ""}, {4, 0, 0, 2, 0})
        Dim Student As SiteClient = Site.Login("1", C(3), "pw")
        ' Opening the paper first creates the log row and puts the hidden start time on the page
        ' for HandIn to send.
        Student.Get("/ExamPapersShow.aspx?ID=" & ID)
        ' The fill-in is right (4 points, point Right), and the judgement is wrong because its key
        ' is 1 (point Wrong).
        Dim Html As String = ExamSite.HandIn(Student, ID, "SkyExamItem_" & Fill, "北京", "SkyExamItem_" & Fill, "上海", "SkyExamItem_" & Judge, "0")
        Assert.Contains("恭喜您，您的考试数据提交成功", Html)
        Assert.Contains("<b>您答对的题的知识点有</b>:对点", Html)
        ' The wrong point's name ends in its digits from Unique and is followed by "、".
        Assert.Matches("<b>您答错的题的知识点有</b>:错点\d+、", Html)
        ' LCount 2, LSysScore 6, LScore 4.0, LTrue 1, LFalse 1: two questions, paper total 4 + 2,
        ' score 4, one right and one wrong.
        Assert.Equal("2|6|4.0|1|1", LogRow(C(3), ID))
        ' LScoreInfo starts with the fill-in's answers joined by "~", followed by "_" before the
        ' next kind.
        Assert.StartsWith("北京~上海_", Site.Sql("Select LScoreInfo From SkyExamLog Where UserID='" & C(3) & "';"))
        Assert.Equal("1", Site.Sql("Select PENum From SkyExamPapers Where ID=" & ID & ";"))
        '再次提交不再保存
        Html = ExamSite.HandIn(Student, ID, "SkyExamItem_" & Fill, "北京", "SkyExamItem_" & Fill, "上海", "SkyExamItem_" & Judge, "1")
        ' The repeat, even with the judgement now right, is refused, and LogRow and PENum show
        ' that nothing was saved.
        Assert.Contains("您需要提交正确的考试信息", Html)
        Assert.Equal("2|6|4.0|1|1", LogRow(C(3), ID))
        Assert.Equal("1", Site.Sql("Select PENum From SkyExamPapers Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub AnswersOfATeacherOrWithoutAPaperAreNotSaved()
        ' Answers with no saved exam are graded and shown but not stored: a teacher's hand-in is
        ' marked and then discarded, and an empty PapersID yields no grading.
        Dim C() As String = NewClass()
        Dim Point As String = NewPoint("点" & ExamSite.Unique())
        Dim Q As String = Question(2, "单选", "甲~乙", "A", 2, Point)
        Dim ID As String = Paper(C(1), {"", Q, "", "", ""}, {0, 2, 0, 0, 0})
        Dim Teacher As SiteClient = Site.Login("2", C(2), "pw")
        Teacher.Get("/ExamPapersShow.aspx?ID=" & ID)
        ' HandIn returns the posted page, which is also Teacher.Html; it says the data was not
        ' saved, yet it shows the 2 points.
        Assert.Contains("信息并没有保存", ExamSite.HandIn(Teacher, ID, "SkyExamItem_" & Q, "A"))
        Assert.Contains("<td>得分</td><td>2</td>", Teacher.Html)
        ' The teacher's hand-in produces neither a log row nor a PENum increase.
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyExamLog Where PID=" & ID & ";"))
        Assert.Equal("0", Site.Sql("Select PENum From SkyExamPapers Where ID=" & ID & ";"))
        ' Posting straight to the grader with an empty PapersID and a start time of now gives
        ' neither a score nor the message.
        Dim Html As String = Teacher.Post("/ExamFinshShowInfo.aspx", "PapersID", "", "PapersStartTime", DateTime.Now.ToString, "SkyExamItem_" & Q, "A")
        Assert.DoesNotContain("得分</td><td>2", Html)
        Assert.DoesNotContain("信息", Html)
    End Sub

    '--- result pages

    <Fact>
    Public Sub AdministratorListsSearchesAndDeletesResults()
        ' The administrator's list searches by student, deletes only checked rows and requires an
        ' integer for a paper-ID search; a student is not shown the list.
        Dim C() As String = NewClass()
        Dim Point As String = NewPoint("点" & ExamSite.Unique())
        Dim Q As String = Question(2, "单选", "甲~乙", "A", 2, Point)
        Dim ID As String = Paper(C(1), {"", Q, "", "", ""}, {0, 2, 0, 0, 0})
        Dim Student As SiteClient = Site.Login("1", C(3), "pw")
        Student.Get("/ExamPapersShow.aspx?ID=" & ID)
        ExamSite.HandIn(Student, ID, "SkyExamItem_" & Q, "A")
        Dim LogID As String = Site.Sql("Select ID From SkyExamLog Where UserID='" & C(3) & "';")
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/ExamScore.aspx")
        Admin.Post("/ExamScore.aspx", "DrpType", "UserID", "TxtKeyWord", C(3), "BtnSearchyx", "查询")
        ' Rows are counted by an ID cell followed by a span title; searching by this student must
        ' give exactly this one log.
        Dim Rows As MatchCollection = Regex.Matches(Admin.Html, "<td>(\d+)</td><td><span title")
        Assert.Equal(1, Rows.Count)
        Assert.Equal(LogID, Rows(0).Groups(1).Value)
        ' The student's row shows the name, then a score and a total of 2 each.
        Assert.Contains("<td title=""学生学号:" & C(3) & """>生" & C(0).Substring(1) & "</td><td>2</td><td>2</td><td>1</td>", Admin.Html)
        Assert.Contains("href=""ExamScoreInfo.aspx?ID=" & LogID & """", Admin.Html)
        Assert.Contains("href=""ExamScoreShow.aspx?ID=" & LogID & """", Admin.Html)
        ' Delete with no box checked only asks for a selection.
        Admin.PostBack("LnkBDelete", "DrpType", "UserID")
        Assert.Contains("请选择要删除的记录", Admin.Html)
        Admin.Get("/ExamScore.aspx")
        ' The first row's checkbox is sent, and the check below shows the log is gone from the
        ' table.
        Admin.PostBack("LnkBDelete", "DataArtList$ctl01$ChkSelect", "on", "DrpType", "UserID")
        Assert.Contains("删除成绩信息成功!", Admin.Html)
        Assert.Equal("", Site.Sql("Select ID From SkyExamLog Where ID=" & LogID & ";"))
        '按试卷编号查询要求数字
        Admin.Get("/ExamScore.aspx")
        ' Searching by PID needs an integer, so "第一" is rejected with a message.
        Admin.Post("/ExamScore.aspx", "DrpType", "PID", "TxtKeyWord", "第一", "BtnSearchyx", "查询")
        Assert.Contains("您输入的内容需要是整数", Admin.Html)
        Assert.Contains("/admin/news/Admin_News.aspx", Student.Get("/ExamScore.aspx"))
    End Sub

    <Fact>
    Public Sub ResultDetailShowsTheStudentsScoreAndBarsAndTheReviewMarksEachAnswer()
        ' The detail page shows the score, the total, the minutes used and a right-answer bar; the
        ' review page marks each answer even on a paper with no fill-in.
        Dim C() As String = NewClass()
        Dim Point As String = NewPoint("点" & ExamSite.Unique())
        Dim One As String = Question(2, "单选" & C(0), "甲~乙~丙", "B", 2, Point)
        Dim Judge As String = Question(4, "判断" & C(0), "", "1", 3, Point)
        Dim ID As String = Paper(C(1), {"", One, "", Judge, ""}, {0, 2, 0, 3, 0})
        Dim Student As SiteClient = Site.Login("1", C(3), "pw")
        Student.Get("/ExamPapersShow.aspx?ID=" & ID)
        ' The single choice is right (2 points) and the judgement is wrong (key 1, answer 0), so
        ' the score is 2 of 5.
        ExamSite.HandIn(Student, ID, "SkyExamItem_" & One, "B", "SkyExamItem_" & Judge, "0")
        Dim LogID As String = Site.Sql("Select ID From SkyExamLog Where UserID='" & C(3) & "';")
        Dim Html As String = Student.Get("/ExamScoreInfo.aspx?ID=" & LogID)
        Assert.Contains("试卷</td><td>" & Site.Sql("Select PName From SkyExamPapers Where ID=" & ID & ";") & "</td>", Html)
        Assert.Contains("<td>学生</td><td>生" & C(0).Substring(1) & "</td>", Html)
        Assert.Contains("<td>得分</td><td>2</td>", Html)
        Assert.Contains("<td>试卷总分</td><td>5</td>", Html)
        ' The time is 0 minutes because the paper is handed in right after opening.
        Assert.Contains("<td>用时（分钟）</td><td>0</td>", Html)
        ' One right answer out of two gives 50%.
        Assert.Contains("title=""正确数: 1 所占比例:50%""", Html)
        Assert.Contains("[您的答案:0] 答案错误:[0分]", Html)
        '回顾：没有填空题的试卷，每题仍对上自己的答案
        Html = Student.Get("/ExamScoreShow.aspx?ID=" & LogID)
        Assert.Contains("〖单选题〗 单选" & C(0), Html)
        ' The review re-checks the student's chosen option B.
        Assert.Contains("value=""B"" checked onClick", Html)
        Assert.Contains("<td class=""skyLog1"">您的答案：B</td>", Html)
        Assert.Contains("<td class=""skyLog0"">您的答案：0</td>", Html)
        Assert.Contains("总分：5", Html)
        ' A non-numeric ID leaves the score cell empty.
        Assert.Contains("<td>得分</td><td></td>", Student.Get("/ExamScoreInfo.aspx?ID=x"))
    End Sub

    <Fact>
    Public Sub AttemptsAtOnePaperAreListedUnderItsCourseAndClass()
        ' The per-paper list shows the term, course, teacher, class and class size, and lists only
        ' attempts at that paper.
        Dim C() As String = NewClass()
        Dim Point As String = NewPoint("点" & ExamSite.Unique())
        Dim Q As String = Question(4, "判断", "", "1", 2, Point)
        Dim ID As String = Paper(C(1), {"", "", "", Q, ""}, {0, 0, 0, 2, 0})
        ' A second paper of the same course, whose attempt must not appear on the first paper's
        ' list.
        Dim Other As String = Paper(C(1), {"", "", "", Q, ""}, {0, 0, 0, 2, 0})
        Dim Student As SiteClient = Site.Login("1", C(3), "pw")
        Student.Get("/ExamPapersShow.aspx?ID=" & ID)
        ExamSite.HandIn(Student, ID, "SkyExamItem_" & Q, "1")
        Student.Get("/ExamPapersShow.aspx?ID=" & Other)
        ExamSite.HandIn(Student, Other, "SkyExamItem_" & Q, "0")
        Dim Html As String = Site.LoginAdmin().Get("/Admin_Exam_Score_Sort.aspx?id=" & ID)
        Dim U As String = C(0).Substring(1)
        ' The term name is read from SkyTerm row 1, the term that Paper writes by default.
        Assert.Contains("学期：" & Site.Sql("Select SkyTerm From SkyTerm Where ID=1;") & "<", Html)
        Assert.Contains("课程：课" & U, Html)
        Assert.Contains("教师：师" & U, Html)
        Assert.Contains("班级：班" & U, Html)
        ' NewClass gives the class one student.
        Assert.Contains("班级人数：1", Html)
        ' There is one row, because the attempt at Other is left out.
        Assert.Equal(1, Regex.Matches(Html, "<td>(\d+)</td><td><span title").Count)
        Assert.Contains(">生" & U & "</td><td>2</td>", Html)
        ' Without an id, the page asks for an integer.
        Assert.Contains("整数", Site.LoginAdmin().Get("/Admin_Exam_Score_Sort.aspx"))
    End Sub

    <Fact>
    Public Sub StudentListsPapersByTermAndSeesOnlyOwnResults()
        ' Students see all papers until they filter by term; the score list shows only their own
        ' results, and a teacher sees none.
        Dim C() As String = NewClass()
        Dim Point As String = NewPoint("点" & ExamSite.Unique())
        Dim Q As String = Question(4, "判断", "", "1", 2, Point)
        Dim ThisTerm As String = Paper(C(1), {"", "", "", Q, ""}, {0, 0, 0, 2, 0})
        ' Term 77 shows on the unfiltered list but not after filtering by term 1.
        Dim OtherTerm As String = Paper(C(1), {"", "", "", Q, ""}, {0, 0, 0, 2, 0}, Term:="77")
        Dim Student As SiteClient = Site.Login("1", C(3), "pw")
        Student.Get("/StudentExamPapers.aspx")
        Assert.Contains("href=""ExamPapersShow.aspx?ID=" & OtherTerm & """", Student.Html)
        Student.Post("/StudentExamPapers.aspx", "DropTerm", "1", "BtnSearchyx", "按学期查询")
        Assert.Contains("href=""ExamPapersShow.aspx?ID=" & ThisTerm & """", Student.Html)
        Assert.DoesNotContain("href=""ExamPapersShow.aspx?ID=" & OtherTerm & """", Student.Html)
        Assert.Contains("学生查看试卷则自动进入考试环节", Student.Html)
        Student.Get("/ExamPapersShow.aspx?ID=" & ThisTerm)
        ExamSite.HandIn(Student, ThisTerm, "SkyExamItem_" & Q, "1")
        ' A student of another new class takes the same paper, so the score list below has a
        ' second log that it must leave out.
        Dim Classmate As SiteClient = Site.Login("1", NewClass()(3), "pw")
        Classmate.Get("/ExamPapersShow.aspx?ID=" & ThisTerm)
        ExamSite.HandIn(Classmate, ThisTerm, "SkyExamItem_" & Q, "0")
        Dim Html As String = Student.Get("/StudentExamScore.aspx")
        ' There is exactly one student-number cell, for this student's own log.
        Assert.Equal(1, Regex.Matches(Html, "<td title=""学生学号:").Count)
        Assert.Contains("<td title=""学生学号:" & C(3) & """>", Html)
        Assert.Contains("href=""ExamScoreShow.aspx?ID=", Html)
        ' A teacher opening the student score list sees no result rows.
        Assert.DoesNotContain("<td title=""学生学号:", Site.Login("2", C(2), "pw").Get("/StudentExamScore.aspx"))
    End Sub

    <Fact>
    Public Sub AdmissionTicketsArePrintedForEachStudentOfTheChosenClass()
        ' A ticket search by class code, followed by the row's postback, leads to one printable
        ' ticket per student of the class; teachers can open it and students cannot.
        Dim C() As String = NewClass()
        Dim U As String = C(0).Substring(1)
        ' A second student of the class, male, so the page must print two tickets.
        Site.Sql("Insert Into SkyStudent (UserID, UserName, UserPwd, SkyClass, SkyDepart, UserSex) Values ('S" & U & "b', '乙" & U & "', 'pw', '" & C(0) & "', 'D" & U & "', '男');")
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/report_Exam.aspx")
        ' Searching by SkyCID with the class code gives one class row.
        Admin.Post("/report_Exam.aspx", "DrpSearch", "0", "DrpType", "SkyCID", "TxtKeyWord", C(0), "BtnSearchxx", "查询")
        Assert.Equal(1, Regex.Matches(Admin.Html, "<td>(\d+)</td><td><span title").Count)
        ' Captures the postback target from the row's link, where the quotes are written as &#39;.
        Dim Target As String = Regex.Match(Admin.Html, "__doPostBack\(&#39;(DataArtList[^&]+)&#39;").Groups(1).Value
        Admin.PostBack(Target, "DrpSearch", "0", "DrpType", "SkyCID")
        ' The postback ends on report_ExamInfo for this class, and the check is on Admin.Url
        ' rather than on a link.
        Assert.Contains("/report_ExamInfo.aspx?classID=" & C(0), Admin.Url)
        Dim Html As String = Admin.Html
        Assert.Contains("班" & U & "准考证打印", Html)
        ' Two tickets, one per student.
        Assert.Equal(2, Regex.Matches(Html, "准考证</b>").Count)
        Assert.Contains("学号</td><td>S" & U & "b</td>", Html)
        Assert.Contains("<td>姓名</td><td>乙" & U & "</td>", Html)
        Assert.Contains("<td>班级</td><td>班" & U & "</td>", Html)
        ' The first student's sex is 女, as NewClass inserts it.
        Assert.Contains("<td>性别</td><td>女</td>", Html)
        ' A teacher may open the same page.
        Assert.Contains("学号</td><td>S" & U & "b</td>", Site.Login("2", C(2), "pw").Get("/report_ExamInfo.aspx?classID=" & C(0)))
        Dim Student As SiteClient = Site.Login("1", C(3), "pw")
        ' A student is refused and gets no tickets.
        Assert.Contains("您不具有该功能的操作权限", Student.Get("/report_ExamInfo.aspx?classID=" & C(0)))
        Assert.DoesNotContain("准考证</b>", Student.Html)
        ' The search page points a student to /admin/news/Admin_News.aspx instead.
        Assert.Contains("/admin/news/Admin_News.aspx", Student.Get("/report_Exam.aspx"))
    End Sub

End Class

'Shared by the exam test classes.
Public Module ExamSite

    ''' <summary>
    ''' Counter is module state shared by every caller of Unique in this run; Interlocked makes each
    ''' increment atomic.
    ''' </summary>
    Private Counter As Integer

    Public Function Unique() As String
        ' The counter part (plus 500) differs on every call within a run, and the six-digit tick
        ' part varies between runs; for example, the first call at a tick count ending in 001234
        ' returns 501001234.
        Return (Threading.Interlocked.Increment(Counter) + 500).ToString & (DateTime.Now.Ticks Mod 1000000).ToString("000000")
    End Function

    '经页面增加题库大类，返回其编号
    Public Function NewTopSort(ByVal Site As SiteFixture, ByVal Admin As SiteClient, ByVal Name As String) As String
        ' The page is fetched before its form is posted.
        Admin.Get("/School_ExamSort.aspx")
        Admin.Post("/School_ExamSort.aspx", "TxtTerm1", Name, "TxtShowID1", "1", "Btn1", "增加")
        ' Alert is given the response page and must yield the success message, or the test fails
        ' here.
        Assert.Equal("增加题库分类信息成功!", Alert(Admin.Html))
        ' The ID is read back by name, which Unique keeps distinct.
        Return Site.Sql("Select ID From SkyExamSort Where SName='" & Name & "';")
    End Function

    '经页面增加题库大类 Name 及其子分类 Name & "子"，返回子分类编号
    Public Function NewSubSort(ByVal Site As SiteFixture, ByVal Admin As SiteClient, ByVal Name As String) As String
        ' The top category comes first because the subcategory form's Drp1 takes its ID.
        Dim Parent As String = NewTopSort(Site, Admin, Name)
        Admin.Get("/ExamSortSmall.aspx")
        Admin.Post("/ExamSortSmall.aspx", "Drp1", Parent, "TxtTerm1", Name & "子", "TxtShowID1", "1", "Btn1", "增加")
        Assert.Equal("增加题库分类信息成功!", Alert(Admin.Html))
        Return Site.Sql("Select ID From SkyExamSort Where SName='" & Name & "子';")
    End Function

    '经 ExamDataInfo 增加一道试题，返回其编号；Score 为每题分数，More 为该类试题的答案字段
    Public Function AddQuestion(ByVal Site As SiteFixture, ByVal Admin As SiteClient, ByVal Sort As String, ByVal Point As String, ByVal Kind As String, ByVal Name As String, ByVal Score As String, ByVal ParamArray More() As String) As String
        Admin.Get("/ExamDataInfo.aspx")
        ' Fields are name, value pairs; grade 3 is fixed, and More adds the kind's answer fields,
        ' for example "AnswerRadio", "B".
        Dim Fields As New List(Of String)({"DrpType", Kind, "DrpExamSort", Sort, "DrpExamPoint", Point, "DrpExamGrade", "3", "DrpExamScore", Score, "TxtName", Name, "TxtImages", "", "BtnSave", "保存"})
        Fields.AddRange(More)
        Admin.Post("/ExamDataInfo.aspx", Fields.ToArray)
        Assert.Equal("增加试题信息成功!", Alert(Admin.Html))
        ' The ID is read back by DName, so question names must be distinct.
        Return Site.Sql("Select ID From SkyExamData Where DName='" & Name & "';")
    End Function

    '交卷：带上试卷页隐藏的试卷编号与开始时间（Answers 为 名称, 值 …，同名可多次）
    Public Function HandIn(ByVal Client As SiteClient, ByVal PaperID As String, ByVal ParamArray Answers() As String) As String
        ' Reads the hidden start time from the client's last page, the paper just opened, so the
        ' grader measures from that opening.
        Dim Start As String = Regex.Match(Client.Html, "name=""PapersStartTime""   value='([^']*)'").Groups(1).Value
        ' When the last page was not the paper, for example a teacher handing in directly, the
        ' current time is sent in the format the tests also use for STime.
        If Start = "" Then Start = DateTime.Now.ToString("yyyy/M/d H:mm:ss")
        ' Answers may repeat a name, with one pair per blank or chosen option, and they keep their
        ' order.
        Dim Fields As New List(Of String)({"PapersID", PaperID, "PapersStartTime", Start})
        Fields.AddRange(Answers)
        ' The submit button's name and value go last.
        Fields.AddRange({"btnSaveExam", "提交试卷"})
        Return Client.Post("/ExamFinshShowInfo.aspx", Fields.ToArray)
    End Function

End Module
