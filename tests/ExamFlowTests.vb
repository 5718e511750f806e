Imports System.Collections.Generic
Imports System.Text.RegularExpressions

'The online exam as a whole, through the site's own pages: the administrator fills the question bank, the
'teacher of a class course makes a paper from it, a student of that class takes the paper and hands it in,
'and the result shows for the student and in the administrator's lists. The class, its course, teacher and
'student belong to other pages and are written with Site.Sql.
<Collection("Site")>
Public Class ExamFlowTests

    ''' <summary>
    ''' Fixture shared by every class in the "Site" collection; it logs clients in and runs SQL
    ''' directly, which is how this test writes the rows other pages own and reads back IDs.
    ''' </summary>
    Private ReadOnly Site As SiteFixture

    Public Sub New(ByVal Fixture As SiteFixture)
        Site = Fixture
    End Sub

    <Fact>
    Public Sub StudentTakesATeachersPaperFromTheBankAndTheResultIsListed()
        ' U suffixes every name, so lookups by name find only this run's rows; U is also the class
        ' code, and U & "01" is the course code.
        Dim U As String = ExamSite.Unique()
        '管理员：题库分类、知识点、三道试题
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Sort As String = NewSubSort(Site, Admin, "流程库" & U)
        Admin.Get("/ExamPoint.aspx")
        ' Adds the knowledge point through the page's add row; its ID is then read back by its
        ' unique name, because the page itself reports only an alert.
        Admin.Post("/ExamPoint.aspx", "Drp1", "0", "TxtTerm1", "流程点" & U, "TxtShowID1", "1", "TxtF1", "5", "Btn1", "增加")
        Assert.Equal("增加知识点信息成功!", Alert(Admin.Html))
        Dim Point As String = Site.Sql("Select ID From SkyExamPoint Where PName='流程点" & U & "';")
        ' Kind 1 is a fill-in with two {_} blanks; the TxtValues lines are the blank answers in
        ' order, which the hand-in below repeats as 北京 then 上海.
        Dim Fill As String = AddQuestion(Site, Admin, Sort, Point, "1", "首都{_}与最大城市{_}" & U, "5", "TxtValues", "北京" & vbCrLf & "上海")
        ' For kind 2, TxtValues holds the options one per line and AnswerRadio B marks the second
        ' option as correct.
        Dim One As String = AddQuestion(Site, Admin, Sort, Point, "2", "栈的特点" & U, "5", "TxtValues", "先进先出" & vbCrLf & "后进先出", "AnswerRadio", "B")
        ' The judgement's key is 0 while the student later answers 1, so this is the only question
        ' graded wrong.
        Dim Judge As String = AddQuestion(Site, Admin, Sort, Point, "4", "链表可随机存取" & U, "5", "AnswerJudge", "0")

        '班级、课程、任课教师、学生（其他页面的数据）；院系取出卷页面院系列表中的第一个
        Site.Sql("Insert Into SkyDepartMent (SkyDepart, SkyDID, ShowID) Select '测试院系', '5900', 99 Where Not Exists (Select 1 From SkyDepartMent);")
        Dim Teacher As SiteClient
        Site.Sql("Insert Into SkyTeacher (UserID, UserName, UserPwd) Values ('FT" & U & "', '流程师" & U & "', 'pw');")
        Teacher = Site.Login("2", "FT" & U, "pw")
        Teacher.Get("/ExamPapersInfo.aspx")
        ' Skips the first option of DrpYx and captures the second option's value; if the list has
        ' no second option, Depart is empty and the rows inserted below carry an empty SkyDID.
        Dim Depart As String = Regex.Match(Teacher.Html, "<select name=""DrpYx""[^>]*>\s*<option[^>]*>[^<]*</option>\s*<option value=""([^""]+)""").Groups(1).Value
        ' Class, course and student all carry Depart, and the course links teacher FT & U to class
        ' U, so the cascading lists below can reach this course.
        Site.Sql("Insert Into SkyClass (SkyCName, SkyCID, SkyDID) Values ('流程班" & U & "', '" & U & "', '" & Depart & "');" & _
                 "Insert Into SkyCourse (SkyCID, SkyCName, UserID, UserName, SkyTerm, SkyDID, SkyClass) Values ('" & U & "01', '流程课" & U & "', 'FT" & U & "', '流程师" & U & "', '1', '" & Depart & "', '" & U & "');" & _
                 "Insert Into SkyStudent (UserID, UserName, UserPwd, SkyClass, SkyDepart) Values ('FS" & U & "', '流程生" & U & "', 'pw', '" & U & "', '" & Depart & "');")

        '教师：为本班课程出卷（ExamPapersInfo），指定三道试题，每题 10 分
        Teacher.Get("/ExamPapersInfo.aspx")
        ' Each PostBack repeats the earlier choice: DrpYx first fills the class list, then DrpBj
        ' posted together with DrpYx fills the course list that the next assertion checks.
        Teacher.PostBack("DrpYx", "DrpYx", Depart)
        Teacher.PostBack("DrpBj", "DrpYx", Depart, "DrpBj", U)
        Assert.Contains("<option value=""" & U & "01"">", Teacher.Html)
        Dim Name As String = "流程卷" & U
        ' Term 1 matches the course's SkyTerm, the start and end times put now inside the window,
        ' and 60 minutes later shows as the clock 01:00:00:00.
        Dim Fields As New List(Of String)({"TxtPapersName", Name, "DrpTerm", "1", "DrpExamType", "1_1", "DrpYx", Depart, "DrpBj", U, "DrpCourse", U & "01",
                                           "DrpExamSort", Sort, "DrpExamGrade", "2", "TxtSTime", "2020-1-1", "TxtETime", "2099-1-1", "TxtNeedTime", "60", "BtnSave", "保存"})
        ' One slot per question kind 1 to 5; kinds 3 and 5 stay empty.
        Dim Chosen() As String = {Fill, One, "", Judge, ""}
        For I As Integer = 1 To 5
            ' Each kind gets a count of 1 or 0, 10 points per question and the chosen ID, so the
            ' paper totals 3 × 10 = 30.
            Fields.AddRange({"TxtContextNum" & I, If(Chosen(I - 1) = "", "0", "1"), "TxtCorse" & I, "10", "TxtInfoNum" & I, Chosen(I - 1)})
        Next
        Teacher.Post("/ExamPapersInfo.aspx", Fields.ToArray)
        Assert.Equal("恭喜您，增加试卷信息成功！", Alert(Teacher.Html))
        Dim PaperID As String = Site.Sql("Select ID From SkyExamPapers Where PName='" & Name & "';")
        ' Site.Sql joins a row's columns with "|": course code, total 30 and IsDefault 0.
        Assert.Equal(U & "01|30|0", Site.Sql("Select SkyCID, PScore, IsDefault From SkyExamPapers Where ID=" & PaperID & ";"))

        '学生：在线考试列表中打开试卷，作答并交卷
        Dim Student As SiteClient = Site.Login("1", "FS" & U, "pw")
        Assert.Contains("href=""ExamPapersShow.aspx?ID=" & PaperID & """", Student.Get("/StudentExamPapers.aspx"))
        Dim Html As String = Student.Get("/ExamPapersShow.aspx?ID=" & PaperID)
        Assert.Contains(Name, Html)
        Assert.Contains("课程：流程课" & U, Html)
        Assert.Contains("班级：流程班" & U, Html)
        Assert.Contains("总分：30", Html)
        Assert.Contains("name=""SkyExamItem_" & Fill & """ type=""text""", Html)
        Assert.Contains("〖单选题〗 栈的特点" & U, Html)
        Assert.Contains("<span id=""clock"">01:00:00:00</span>", Html)
        ' Both blanks are posted under the same name in order; single choice B is right and
        ' judgement 1 is wrong, so the score is 10 + 10 = 20.
        Html = ExamSite.HandIn(Student, PaperID, "SkyExamItem_" & Fill, "北京", "SkyExamItem_" & Fill, "上海", "SkyExamItem_" & One, "B", "SkyExamItem_" & Judge, "1")
        Assert.Contains("恭喜您，您的考试数据提交成功", Html)
        Assert.Contains("<td>得分</td><td>20</td>", Html)
        Assert.Contains("<b>您答对的题的知识点有</b>:流程点" & U, Html)
        ' The log row is found by student and paper; its LScoreTF "1_1__0" reads fill-in right,
        ' single choice right, judgement wrong.
        Dim LogID As String = Site.Sql("Select ID From SkyExamLog Where UserID='FS" & U & "' And PID=" & PaperID & ";")
        '每类题一段对错记录，没有题的类型（第 3、5 类）为空
        Assert.Equal("1_1__0", Site.Sql("Select LScoreTF From SkyExamLog Where ID=" & LogID & ";"))

        '学生：我的考试成绩、详细信息、试卷回顾
        Html = Student.Get("/StudentExamScore.aspx")
        Assert.Contains("<td title=""试卷编号:" & PaperID & """>" & Name & "</td>", Html)
        Assert.Contains("<td title=""学生学号:FS" & U & """>流程生" & U & "</td><td>20</td><td>30</td>", Html)
        Assert.Contains("href=""ExamScoreInfo.aspx?ID=" & LogID & """", Html)
        Html = Student.Get("/ExamScoreInfo.aspx?ID=" & LogID)
        Assert.Contains("<td>得分</td><td>20</td>", Html)
        ' Two of three questions right is 2/3, shown rounded as 67%.
        Assert.Contains("title=""正确数: 2 所占比例:67%""", Html)
        Html = Student.Get("/ExamScoreShow.aspx?ID=" & LogID)
        ' The review joins the two blank answers with " 、"; class skyLog1 marks the right answer
        ' and skyLog0 marks the wrong judgement.
        Assert.Contains("<td class=""skyLog1"">您的答案：北京 、上海</td>", Html)
        Assert.Contains("<td class=""skyLog0"">您的答案：1</td>", Html)

        '管理员：全部考试记录中查到，本试卷的考试记录中列出
        Admin.Get("/ExamScore.aspx")
        Admin.Post("/ExamScore.aspx", "DrpType", "UserID", "TxtKeyWord", "FS" & U, "BtnSearchyx", "查询")
        Assert.Contains("<td>" & LogID & "</td>", Admin.Html)
        Assert.Contains("<td title=""试卷编号:" & PaperID & """>" & Name & "</td>", Admin.Html)
        Assert.Contains(">流程生" & U & "</td><td>20</td><td>30</td><td>3</td>", Admin.Html)
        Html = Admin.Get("/Admin_Exam_Score_Sort.aspx?id=" & PaperID)
        Assert.Contains("课程：流程课" & U, Html)
        Assert.Contains("教师：流程师" & U, Html)
        Assert.Contains("href=""ExamScoreShow.aspx?ID=" & LogID & """", Html)
        ' PENum has risen to 1 for the one saved attempt.
        Assert.Equal("1", Site.Sql("Select PENum From SkyExamPapers Where ID=" & PaperID & ";"))
    End Sub

End Class
