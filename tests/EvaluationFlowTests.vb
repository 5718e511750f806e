Imports System.Text.RegularExpressions

'The teaching evaluation as a whole: the administrator sets the teachers' criteria, grade bands, an
'indicator group and an indicator; two students (on the criteria the site ships) and a teacher (on
'the teachers' criteria) evaluate a course; the result pages show the sums, averages, grade bands and
'charts computed from those answers.
<Collection("Site")>
Public Class EvaluationFlowTests

    Private ReadOnly Site As SiteFixture

    Public Sub New(ByVal Fixture As SiteFixture)
        Site = Fixture
        EvaluationSite.Prepare(Site)
    End Sub

    <Fact>
    Public Sub CourseIsEvaluatedAndItsResultsAreComputedFromTheAnswers()
        Dim U As String = EvaluationSite.Unique()
        Dim Course As String = EvaluationSite.AddCourse("教室" & U)
        Site.Sql("Update SkyCourse Set CourseTypeID='" & EvaluationSite.TypeStudent & "' Where SkyCID='" & Course & "';")

        '管理员：评价内容、评价等级、指标分组与指标
        Dim Admin As SiteClient = Site.LoginAdmin()
        EvaluationSite.AddCriterion(Admin, "同行" & U, "教学设计" & U, "0", "30", "20")
        Assert.Contains("增加新的教师评价内容成功", Admin.Html)
        EvaluationSite.AddGrade(Admin, "优秀" & U, "25", "评语优秀" & U)
        EvaluationSite.AddGrade(Admin, "合格" & U, "10", "评语合格" & U)
        Assert.Contains("合格" & U, Admin.Html)
        EvaluationSite.AddGroup(Admin, "G" & U, "教学态度" & U)
        EvaluationSite.AddIndicator(Admin, "1", EvaluationSite.TypeStudent, "G" & U, "E" & U, "备课" & U, "1", "20#12#8", "1", "20")
        Assert.Contains("增加指标成功", Admin.Html)

        '学生甲从评价入口评价，学生乙从课程评价列表评价，同行教师也评价
        Dim Student1 As SiteClient = Site.Login("1", EvaluationSite.Student1, "pw")
        Student1.Get("/TeacherPjrk.aspx")
        Student1.PostBack(EvaluationSite.RowTarget(Student1.Html, Course))
        EvaluationSite.Evaluate(Student1, 20, 12)
        Assert.Contains("评价信息成功输入到数据库", Student1.Html)
        ' The same client submits again to check that the duplicate is refused. No second record
        ' is written, so the totals below count only one record per student.
        EvaluationSite.Evaluate(Student1, 20, 12)
        Assert.Contains("您已经评价过了", Student1.Html)
        Dim Student2 As SiteClient = Site.Login("1", EvaluationSite.Student2, "pw")
        Student2.Get("/PjList.aspx")
        Student2.PostBack(EvaluationSite.RowTarget(Student2.Html, Course))
        ' The post sends only the item list and the save button, with none of the rad fields. That
        ' is the incomplete form the page refuses.
        Student2.Post(New Uri(Student2.Url).PathAndQuery, "TextBoxN", Regex.Match(Student2.Html, "value=""([^""]*)"" name=""TextBoxN""").Groups(1).Value, "BtnSave", "提交评价")
        Assert.Contains("请完成所有评价项目后再保存", Student2.Html)
        EvaluationSite.Evaluate(Student2, 8, 16)
        ' The total is 8 + 16 = 24. The remaining items are posted as 0 by Evaluate.
        Assert.Contains("您给的成绩是：24分", Student2.Html)
        EvaluationSite.Evaluate(Student2, 8, 16)
        Assert.Contains("您已经评价过了", Student2.Html)
        Dim Peer As SiteClient = Site.Login("2", "DEV7T02", "pw")
        Peer.Get("/PjList.aspx")
        Assert.Contains("教师评价", Peer.Html)
        Peer.PostBack(EvaluationSite.RowTarget(Peer.Html, Course))
        Assert.Contains("教学设计" & U, Peer.Html)
        Assert.DoesNotContain("备课充分，讲课认真，按时上下课", Peer.Html)
        EvaluationSite.Evaluate(Peer, 20)
        Assert.Contains("您给的成绩是：20分", Peer.Html)
        '没有页面写入各指标的编号（DetailIDGroup）：学生的第一项分值算作指标 E 的投票
        Site.Sql("Update SkyTeacherCorse Set DetailIDGroup='E" & U & "' Where SkyCID='" & Course & "' And InUserType=1;")

        '任课教师在评价结果中看到自己的课程，结果卡片给出总分、人数、平均分和等级
        Dim Owner As SiteClient = Site.Login("2", EvaluationSite.Teacher, "pw")
        Owner.Get("/TeacherCxjg.aspx")
        Assert.Contains("教师查询", Owner.Html)
        Owner.PostBack(EvaluationSite.RowTarget(Owner.Html, Course))
        Assert.Contains("/TeacherCxjgInfo.aspx?ID=", Owner.Url)
        Dim Card As String = Owner.Html
        Assert.Contains(EvaluationSite.TeacherName, Card)
        ' Student total 32 + 24 = 56 over 2 records gives 28.00. That is at or above the 25 line
        ' and is shown with the first band. The teacher's single 20 falls below 25 but above 10,
        ' so it gets the second band.
        Assert.Contains("<span id=""StudentTotal"">56</span>", Card)
        Assert.Contains("<span id=""StudentCount"">2</span>", Card)
        Assert.Contains("<span id=""StudentAverage"">28.00</span>", Card)
        Assert.Contains("<span id=""StudentGrade"">优秀" & U & " 分数线:25</span>", Card)
        Assert.Contains("评语优秀" & U, Card)
        Assert.Contains("<span id=""TeacherTotal"">20</span>", Card)
        Assert.Contains("<span id=""TeacherCount"">1</span>", Card)
        Assert.Contains("<span id=""TeacherAverage"">20.00</span>", Card)
        Assert.Contains("<span id=""TeacherGrade"">合格" & U & " 分数线:10</span>", Card)

        '全部评价记录，其中一条的各项分值与图表
        Assert.Contains("TeacherCxjgList.aspx?a=" & Course, Card)
        Owner.Get("/TeacherCxjgList.aspx?a=" & Course)
        ' Each student record stores five '*'-separated scores, with the unscored items posted as
        ' 0. The peer record holds just its one score.
        Assert.Contains("<td>32</td><td>20*12*0*0*0</td>", Owner.Html)
        Assert.Contains("<td>24</td><td>8*16*0*0*0</td>", Owner.Html)
        Assert.Contains("<td>20</td><td>20</td>", Owner.Html)
        Dim Record As String = Site.Sql("Select ID From SkyTeacherCorse Where SkyCID='" & Course & "' And InUserID='" & EvaluationSite.Student1 & "';")
        Dim Display As String = Owner.Get("/TeacherCxjgDisplay.aspx?ID=" & Record)
        Assert.Contains("<td>备课充分，讲课认真，按时上下课</td><td>20</td>", Display)
        Assert.Contains("<td>内容充实，重点突出，联系实际</td><td>12</td>", Display)
        Assert.Contains("src=""data:image/png;base64,", Display)
        Record = Site.Sql("Select ID From SkyTeacherCorse Where SkyCID='" & Course & "' And InUserType=2;")
        Assert.Contains("<td>教学设计" & U & "</td><td>20</td>", Owner.Get("/TeacherCxjgDisplay.aspx?ID=" & Record))

        '本学期汇总：学生平均分、教师平均分、按权重的综合得分，和图表；打印页相同
        Dim Weights() As String = Site.Sql("Select SgStudent, SgTeacher From SkyAdmin Order By ID Limit 1;").Split("|"c)
        ' Site.Sql returns the two weight columns joined by '|'. The overall score is the weighted
        ' sum over 100. For example, with weights 60 and 40 it is (28·60 + 20·40)/100 = 24.80.
        Dim Overall As String = String.Format("{0:0.00}", (28 * CDbl(Weights(0)) + 20 * CDbl(Weights(1))) / 100)
        ' The third cell's title varies with the weights, so it is matched loosely. The overall
        ' value is escaped because its '.' is a regex metacharacter.
        Dim Row As String = "title=""总分:56/人数:2"">28.00</td><td title=""总分:20/人数:1"">20.00</td><td title=""[^""]*"">" & Regex.Escape(Overall) & "</td>"
        Admin.Get("/TeacherCxjgImages.aspx")
        Assert.Matches(Row, Admin.Html)
        Assert.Contains("src=""data:image/png;base64,", Admin.Html)
        Admin.PostBack(EvaluationSite.RowTarget(Admin.Html, Course))
        ' The drill-down URL carries the course teacher's number as the c parameter.
        Assert.Contains("&c=" & EvaluationSite.Teacher & "&", Admin.Url)
        Assert.Contains("<span id=""StudentAverage"">28.00</span>", Admin.Html)
        Assert.Contains(EvaluationSite.TeacherName, Admin.Html)
        Admin.Get("/Sky.TeacherCxjgPrint.aspx")
        ' The print page needs a term chosen (DropTerm 0) and the count button pressed before it
        ' shows the same summary row.
        Admin.Post("/Sky.TeacherCxjgPrint.aspx", "DropTerm", "0", "BtnKC", "统计")
        Assert.Matches(Row, Admin.Html)
        Admin.PostBack(EvaluationSite.RowTarget(Admin.Html, Course))
        Assert.Contains("&c=" & EvaluationSite.Teacher & "&", Admin.Url)
        Assert.Contains("<span id=""TeacherAverage"">20.00</span>", Admin.Html)

        '单项分析：学生对指标 E 的投票分布
        EvaluationSite.GetFrom(Site, Admin, "/TeacherSingleAnalysis.aspx?cID=" & Course & "&cName=" & Course & "&sType=student", Site.BaseUrl & "/TeacherCxjg.aspx")
        Dim Start As Integer = Admin.Html.IndexOf("备课" & U)
        ' The end of the slice is the second "投票人数" after the indicator's name. That keeps the
        ' slice to indicator E's own block. If there is no second one, the slice runs to the end
        ' of the page.
        Dim Finish As Integer = Admin.Html.IndexOf("投票人数", Admin.Html.IndexOf("投票人数", Start) + 1)
        Dim Votes As String = Admin.Html.Substring(Start, If(Finish < 0, Admin.Html.Length, Finish) - Start)
        Assert.Contains("投票人数:[2]人", Votes)
        ' The student votes were 20 and 8 and no one gave 12, so each listed value counts 1, 0 and
        ' 1 voters.
        Assert.Contains("投[20]分  计[1]人", Votes)
        Assert.Contains("投[12]分  计[0]人", Votes)
        Assert.Contains("投[8]分  计[1]人", Votes)
        Assert.Contains("教学态度" & U, Admin.Html)
        Admin.PostBack("btnReturn")
        Assert.EndsWith("/TeacherCxjg.aspx", Admin.Url)
        '没有来源页面（直接打开）也能显示
        Admin.Get("/TeacherSingleAnalysis.aspx?cID=" & Course & "&cName=" & Course & "&sType=student")
        Assert.Contains("投票人数:[2]人", Admin.Html)
    End Sub

End Class
