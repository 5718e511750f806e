Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions

'Teaching evaluation, page by page: indicator groups, indicators and their option dialog, criteria,
'grade bands, the course lists by role, the evaluation forms, and the result pages.
<Collection("Site")>
Public Class EvaluationTests

    Private ReadOnly Site As SiteFixture

    ''' <summary>
    ''' xUnit builds a new instance for each test, so Prepare runs before every test. Its repeated
    ''' inserts are guarded by existence checks.
    ''' </summary>
    Public Sub New(ByVal Fixture As SiteFixture)
        Site = Fixture
        EvaluationSite.Prepare(Site)
    End Sub

    ' ---------------------------------------------------------------- indicator groups

    <Fact>
    Public Sub GroupIsAddedListedEditedAndDeleted()
        Dim U As String = EvaluationSite.Unique()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/EvaluationGroupManage.aspx")
        Admin.Post("/EvaluationGroupManage.aspx", "txtID", "G" & U, "txtName", "分组" & U, "txtInfo", "说明", "txtShowID", "3", "btnSubmit", "确认增加")
        Assert.Contains("增加指标分组成功", Admin.Html)
        ' After adding, the page answers with a script that sends the browser back to the group
        ' list.
        Assert.Contains("window.location='evaluationgroup.aspx'", Admin.Html)
        Dim ID As String = Site.Sql("Select ID From SkyEvaluationGroup Where EvaluationGroupID='G" & U & "';")
        Assert.Contains("分组" & U, Admin.Get("/evaluationgroup.aspx"))
        ' The list links each group to its edit page by the database ID, not by the group number.
        Assert.Contains("EvaluationGroupManage.aspx?ID=" & ID, Admin.Html)

        Admin.Get("/EvaluationGroupManage.aspx?ID=" & ID)
        Assert.Contains("value=""分组" & U & """", Admin.Html)
        Admin.Post("/EvaluationGroupManage.aspx?ID=" & ID, "txtID", "G" & U, "txtName", "改名" & U, "txtInfo", "", "txtShowID", "4", "btnSubmit", "确认修改")
        Assert.Contains("修改指标分组成功", Admin.Html)
        ' Site.Sql joins the selected columns with '|'. Here that is the new name and the new
        ' ShowID 4.
        Assert.Equal("改名" & U & "|4", Site.Sql("Select EvaluationGroupName, ShowID From SkyEvaluationGroup Where ID=" & ID & ";"))

        Admin.Get("/EvaluationGroup.aspx")
        ' Deleting posts the LinkButton together with the row's ChkSelect checkbox set to "on".
        ' The checkbox is found from the row that shows the renamed group.
        Admin.PostBack("LnkBDelete", EvaluationSite.CheckBoxOf(Admin.Html, "改名" & U), "on")
        Assert.Contains("删除指标分组信息成功", Admin.Html)
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyEvaluationGroup Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub GroupNumberThatExistsIsRefused()
        Dim U As String = EvaluationSite.Unique()
        Dim Admin As SiteClient = Site.LoginAdmin()
        EvaluationSite.AddGroup(Admin, "G" & U, "分组" & U)
        Admin.Get("/EvaluationGroupManage.aspx")
        Admin.Post("/EvaluationGroupManage.aspx", "txtID", "G" & U, "txtName", "别的" & U, "txtInfo", "", "txtShowID", "1", "btnSubmit", "确认增加")
        Assert.Contains("指标组编号已经存在", Admin.Html)
        ' The duplicate number is refused, and the count stays at the single group added by
        ' AddGroup.
        Assert.Equal("1", Site.Sql("Select Count(*) From SkyEvaluationGroup Where EvaluationGroupID='G" & U & "';"))
    End Sub

    ' ---------------------------------------------------------------- indicators

    <Fact>
    Public Sub TeacherIndicatorIsAddedAndListedUnderItsGroupName()
        Dim U As String = EvaluationSite.Unique()
        Dim Admin As SiteClient = Site.LoginAdmin()
        EvaluationSite.AddGroup(Admin, "G" & U, "分组" & U)
        ' UserType "2" makes this a teacher indicator. The confirmation redirects to the teacher
        ' indicator list instead of the student one.
        EvaluationSite.AddIndicator(Admin, "2", EvaluationSite.TypeTeacher, "G" & U, "E" & U & "a", "板书" & U, "1", "1#3#5")
        Assert.Contains("增加指标成功", Admin.Html)
        Assert.Contains("window.location='evaluation_teacher.aspx'", Admin.Html)
        EvaluationSite.AddIndicator(Admin, "2", EvaluationSite.TypeTeacher, "G" & U, "E" & U & "b", "语言" & U, "2", "2#4")
        ' The default minimum and maximum ("1" and "5") come back as 1.0 and 5.0. The stored
        ' course type is the one chosen in the form.
        Assert.Equal("2|G" & U & "|1#3#5|1.0|5.0|" & EvaluationSite.TypeTeacher, Site.Sql("Select UserTypeID, EvaluationGroupID, DetailValue, MinValue, MaxValue, CourseTypeID From SkyEvaluationDetail Where DetailID='E" & U & "a';"))

        Dim Html As String = EvaluationSite.ListIndicators(Admin, "/evaluation_teacher.aspx", EvaluationSite.TypeTeacher)
        Assert.Contains("[教师指标类型]类型课程-教师评价指标", Html)
        Assert.Matches("<td rowspan=""2"">分组" & U & "</td>", Html)
        Assert.Contains("板书" & U, Html)
        Assert.Contains("语言" & U, Html)
        Assert.DoesNotContain("G" & U & "</td>", Html)
        'the student side of the same course type does not list it
        Assert.DoesNotContain("板书" & U, EvaluationSite.ListIndicators(Admin, "/evaluation_student.aspx", EvaluationSite.TypeTeacher))
    End Sub

    <Fact>
    Public Sub CourseTypeWithNoIndicatorsListsEmpty()
        Dim Admin As SiteClient = Site.LoginAdmin()
        ' The list is filtered by a course type that was given no indicators.
        Dim Html As String = EvaluationSite.ListIndicators(Admin, "/evaluation_student.aspx", EvaluationSite.TypeEmpty)
        Assert.Contains("[空指标类型]类型课程-学生评价指标", Html)
        ' An empty filter still shows the paging line with zero records and page 1 of 1.
        Assert.Contains("共有 0 条记录，当前第 1/1 页", Html)
        Assert.DoesNotContain("EvaluationListManage.aspx?ID=", Html)
    End Sub

    <Fact>
    Public Sub IndicatorIsEditedAndDeleted()
        Dim U As String = EvaluationSite.Unique()
        Dim Admin As SiteClient = Site.LoginAdmin()
        EvaluationSite.AddGroup(Admin, "G" & U, "分组" & U)
        EvaluationSite.AddIndicator(Admin, "1", EvaluationSite.TypeStudent, "G" & U, "E" & U, "作业" & U, "1", "1#3#5")
        Assert.Contains("window.location='evaluation_student.aspx'", Admin.Html)
        Dim ID As String = Site.Sql("Select ID From SkyEvaluationDetail Where DetailID='E" & U & "';")

        Admin.Get("/EvaluationListManage.aspx?ID=" & ID)
        Assert.Contains("value=""1#3#5""", Admin.Html)
        ' The edit form preselects the indicator's group in the group dropdown.
        Assert.Matches("<option selected=""selected"" value=""G" & U & """>", Admin.Html)
        Admin.Post("/EvaluationListManage.aspx?ID=" & ID, "drpCourseType", EvaluationSite.TypeStudent, "drpUserTypeID", "1", "drpEvaluationGroupID", "G" & U,
                   "txtID", "E" & U, "txtName", "作业批改" & U, "txtInfo", "", "txtShowID", "2", "drpDetailType", "R", "txtDefault", "2#4", "txtMinValue", "1", "txtMaxValue", "5", "btnSubmit", "确认修改")
        Assert.Contains("修改指标成功", Admin.Html)
        Assert.Equal("作业批改" & U & "|2#4|1", Site.Sql("Select DetailName, DetailValue, UserTypeID From SkyEvaluationDetail Where ID=" & ID & ";"))

        Dim Html As String = EvaluationSite.ListIndicators(Admin, "/evaluation_student.aspx", EvaluationSite.TypeStudent)
        ' The course type the list was filtered by is posted alongside the checkbox, so that the
        ' postback works on the same filtered list the checkbox name came from.
        Admin.PostBack("LnkBDelete", EvaluationSite.CheckBoxOf(Html, "作业批改" & U), "on", "drpCourseType", EvaluationSite.TypeStudent)
        Assert.Contains("删除指标分组信息成功", Admin.Html)
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyEvaluationDetail Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub IndicatorValuesMustLieBetweenAMinimumBelowTheMaximum()
        Dim U As String = EvaluationSite.Unique()
        Dim Admin As SiteClient = Site.LoginAdmin()
        EvaluationSite.AddGroup(Admin, "G" & U, "分组" & U)
        ' Here 9 lies outside the default 1–5 range. In the next tries min 5 = max 5 is refused,
        ' and a non-numeric minimum is refused.
        EvaluationSite.AddIndicator(Admin, "1", EvaluationSite.TypeStudent, "G" & U, "E" & U, "甲" & U, "1", "1#3#9")
        Assert.Contains("您输入的默认数据不在最小数和最大数之间", Admin.Html)
        EvaluationSite.AddIndicator(Admin, "1", EvaluationSite.TypeStudent, "G" & U, "E" & U, "甲" & U, "1", "1#3", "5", "5")
        Assert.Contains("您输入的最小数可能大于等于最大数了", Admin.Html)
        EvaluationSite.AddIndicator(Admin, "1", EvaluationSite.TypeStudent, "G" & U, "E" & U, "甲" & U, "1", "1#3", "一", "5")
        Assert.Contains("您输入的内容需要是数字才能执行操作", Admin.Html)
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyEvaluationDetail Where DetailID='E" & U & "';"))
        ' Once valid values are given, the first add succeeds. A second indicator with the same
        ' DetailID is then refused.
        EvaluationSite.AddIndicator(Admin, "1", EvaluationSite.TypeStudent, "G" & U, "E" & U, "甲" & U, "1", "1#3")
        EvaluationSite.AddIndicator(Admin, "1", EvaluationSite.TypeStudent, "G" & U, "E" & U, "乙" & U, "1", "1#3")
        Assert.Contains("指标组编号已经存在,请更换编号", Admin.Html)
    End Sub

    <Fact>
    Public Sub OptionDialogReturnsTheValuesItWasGiven()
        Dim Admin As SiteClient = Site.LoginAdmin()
        ' %23 is an encoded '#', so the default value is 1#3#5 and its middle value 3 fills a box.
        Admin.Get("/EvaluationEvaluationStudentDetail.aspx?ShowType=R&DefaultValue=1%233%235")
        Assert.Contains("value=""3""", Admin.Html)
        Admin.Post("/EvaluationEvaluationStudentDetail.aspx?ShowType=R&DefaultValue=1%233%235", "TextBox1", "2", "TextBox2", "", "TextBox3", "4.5", "btnSubmit", "确定")
        ' The empty TextBox2 is left out of the returned value, which joins only the filled boxes
        ' with '#': 2 and 4.5 give 2#4.5.
        Assert.StartsWith("<script Language=""JavaScript"">window.returnValue='2#4.5';window.close();</script>", Admin.Html)

        Admin.Get("/EvaluationEvaluationStudentDetail.aspx?ShowType=T&DefaultValue=7")
        ' With ShowType T the second box is read-only. Then an empty or non-numeric first box is
        ' refused and no returnValue script is written.
        Assert.Matches("readonly=""ReadOnly"" name=""TextBox2""", Admin.Html)
        Admin.Post("/EvaluationEvaluationStudentDetail.aspx?ShowType=T&DefaultValue=7", "TextBox1", "", "btnSubmit", "确定")
        Assert.Contains("您必须输入数据才可以操作", Admin.Html)
        Admin.Post("/EvaluationEvaluationStudentDetail.aspx?ShowType=T&DefaultValue=7", "TextBox1", "七", "btnSubmit", "确定")
        Assert.Contains("您输入的内容需要是数字才能执行操作", Admin.Html)
        Assert.DoesNotContain("window.returnValue", Admin.Html)
    End Sub

    ' ---------------------------------------------------------------- criteria and grade bands

    <Fact>
    Public Sub CriterionIsAddedEditedAndDeleted()
        Dim U As String = EvaluationSite.Unique()
        Dim Admin As SiteClient = Site.LoginAdmin()
        EvaluationSite.AddCriterion(Admin, "项目" & U, "内容" & U, "90", "30", "20")
        Assert.Contains("增加新的教师评价内容成功", Admin.Html)
        ' Teachers' criteria are stored with SkyType 2. The two scores come back as 30.0 and 20.0.
        Assert.Equal("2|30.0|20.0", Site.Sql("Select SkyType, SScore1, SScore2 From SkyContent Where SContent1='内容" & U & "';"))
        Admin.Get("/pjAdmin_Teacher.aspx")
        Assert.Contains("内容" & U, Admin.Html)

        ' RowTarget returns the first postback control in the criterion's row, which opens the row
        ' for editing.
        Admin.PostBack(EvaluationSite.RowTarget(Admin.Html, "内容" & U))
        Assert.Contains("确认修改", Admin.Html)
        Assert.Contains("value=""内容" & U & """", Admin.Html)
        Admin.Post("/pjAdmin_Teacher.aspx", "TxtNote", "项目" & U, "TxtNote1", "改过" & U, "TxtNote2", "", "TxtNote3", "", "TxtShowID", "91",
                   "TxtC1", "25", "TxtC2", "15", "TxtC3", "5", "TxtC4", "0", "TxtC5", "0", "TxtC6", "0", "Btn1", "确认修改")
        Assert.Contains("修改教师评价内容成功", Admin.Html)
        Assert.Equal("91|25.0", Site.Sql("Select ShowID, SScore1 From SkyContent Where SContent1='改过" & U & "';"))

        Admin.Get("/pjAdmin_Teacher.aspx")
        Admin.PostBack("LnkBDelete", EvaluationSite.CheckBoxOf(Admin.Html, "改过" & U), "on")
        Assert.Contains("删除教师评价等级信息成功", Admin.Html)
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyContent Where SContent1='改过" & U & "';"))
    End Sub

    <Fact>
    Public Sub CriterionScoreThatIsNotANumberIsRefused()
        Dim U As String = EvaluationSite.Unique()
        Dim Admin As SiteClient = Site.LoginAdmin()
        ' The first score is non-numeric, so the add is refused and no row is written.
        EvaluationSite.AddCriterion(Admin, "项目" & U, "内容" & U, "90", "三十", "20")
        Assert.Contains("请输入正确的数字", Admin.Html)
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyContent Where SContent1='内容" & U & "';"))
    End Sub

    <Fact>
    Public Sub GradeBandIsAddedListedEditedAndDeleted()
        Dim U As String = EvaluationSite.Unique()
        Dim Admin As SiteClient = Site.LoginAdmin()
        EvaluationSite.AddGrade(Admin, "等级" & U, "950", "说明" & U)
        Assert.Contains("增加新的等级成功", Admin.Html)
        Assert.Contains("等级" & U, Admin.Html)
        Assert.Equal("950.0|说明" & U, Site.Sql("Select SkyNum, SkyInfo From SkyGrade Where SkyGrade='等级" & U & "';"))

        Admin.Get("/pjAdmin_Grade.aspx")
        Admin.PostBack(EvaluationSite.RowTarget(Admin.Html, "等级" & U))
        Assert.Contains("value=""950""", Admin.Html)
        ' When a band has an empty image path, the image box's input tag must not carry a
        ' non-breaking-space entity.
        Assert.DoesNotMatch("<input[^>]*nbsp;[^>]*name=""TxtIMG""", Admin.Html)
        Admin.Post("/pjAdmin_Grade.aspx", "TxtGrade", "改级" & U, "TxtNum", "960", "TxtNote", "说明" & U, "TxtIMG", "/img/" & U & ".gif", "Btn1", "确认修改")
        Assert.Contains("修改等级成功", Admin.Html)
        Assert.Contains("改级" & U, Admin.Html)
        Assert.Equal("960.0|/img/" & U & ".gif", Site.Sql("Select SkyNum, SkyIMG From SkyGrade Where SkyGrade='改级" & U & "';"))

        Admin.Get("/pjAdmin_Grade.aspx")
        Admin.PostBack("LnkBDelete", EvaluationSite.CheckBoxOf(Admin.Html, "改级" & U), "on")
        Assert.Contains("删除评价等级成功", Admin.Html)
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyGrade Where SkyGrade='改级" & U & "';"))
    End Sub

    <Fact>
    Public Sub GradeBandWithAScoreLineThatIsNotANumberIsRefused()
        Dim U As String = EvaluationSite.Unique()
        Dim Admin As SiteClient = Site.LoginAdmin()
        ' An empty score line is refused, and no band is stored.
        EvaluationSite.AddGrade(Admin, "等级" & U, "", "说明")
        Assert.Contains("增加新的等级增加评价失败", Admin.Html)
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyGrade Where SkyGrade='等级" & U & "';"))
    End Sub

    ' ---------------------------------------------------------------- who may do what

    <Fact>
    Public Sub SetupPagesAreForTheAdministratorOnly()
        ' A client that is not logged in is sent to the administrator login page.
        Assert.Contains("/admin/skyLogin.aspx", New SiteClient(Site.BaseUrl).Get("/EvaluationGroup.aspx"))
        Dim Teacher As SiteClient = Site.Login("2", EvaluationSite.Teacher, "pw")
        ' A logged-in teacher opening any setup page, the indicator editor included, gets the
        ' administrator-only message.
        For Each Page As String In {"/EvaluationGroup.aspx", "/EvaluationGroupManage.aspx", "/evaluation_student.aspx", "/Evaluation_Teacher.aspx", "/EvaluationListManage.aspx?UserTypeID=1"}
            Assert.Contains("必须是管理员", Teacher.Get(Page))
        Next
    End Sub

    <Fact>
    Public Sub StudentIsSentAwayFromTheResultPages()
        Dim Student As SiteClient = Site.Login("1", EvaluationSite.Student1, "pw")
        ' Students get a message and a redirect to the evaluation entry page, and the results grid
        ' (DataArtList) is not rendered.
        For Each Page As String In {"/TeacherCxjg.aspx", "/TeacherCxjgImages.aspx", "/Sky.TeacherCxjgPrint.aspx"}
            Dim Html As String = Student.Get(Page)
            Assert.Contains("只允许教师和管理员查看信息", Html)
            Assert.Contains("window.location='TeacherPjrk.aspx'", Html)
            Assert.DoesNotContain("DataArtList", Html)
        Next
    End Sub

    <Fact>
    Public Sub AdministratorCannotEvaluate()
        Dim Course As String = EvaluationSite.AddCourse("管理员课")
        Dim Admin As SiteClient = Site.LoginAdmin()
        For Each Page As String In {"/PjList.aspx", "/TeacherPjrk.aspx"}
            Admin.Get(Page)
            Assert.Contains("管理评价", Admin.Html)
            ' Both list pages show the administrator a course, but choosing it refuses the
            ' evaluation.
            Admin.PostBack(EvaluationSite.RowTarget(Admin.Html, Course))
            Assert.Contains("对不起，管理员不能参加评价", Admin.Html)
        Next
    End Sub

    ' ---------------------------------------------------------------- evaluating

    <Fact>
    Public Sub StudentListsTheCoursesOfTheirClassAndEvaluatesOneOnce()
        Dim Course As String = EvaluationSite.AddCourse("课程评价课")
        Dim Student As SiteClient = Site.Login("1", EvaluationSite.Student1, "pw")
        Student.Get("/PjList.aspx")
        Assert.Contains("学生评价", Student.Html)
        Assert.Contains(Course, Student.Html)
        Student.PostBack(EvaluationSite.RowTarget(Student.Html, Course))
        Assert.Contains("/PjInfo.aspx?ID=", Student.Url)
        Assert.Contains(EvaluationSite.TeacherName, Student.Html)
        Assert.Contains("备课充分，讲课认真，按时上下课", Student.Html)
        EvaluationSite.Evaluate(Student, 20, 8)
        Assert.Contains("您给的成绩是：28分", Student.Html)
        ' The record holds the five item scores, the total 20 + 8 = 28, evaluator type 1 and the
        ' course teacher's number as UserID.
        Assert.Equal("20*8*0*0*0|28|1|" & EvaluationSite.Teacher, Site.Sql("Select SkyCorse, SkyCorseInt, InUserType, UserID From SkyTeacherCorse Where SkyCID='" & Course & "' And InUserID='" & EvaluationSite.Student1 & "';"))

        Student.Get("/PjList.aspx")
        Student.PostBack(EvaluationSite.RowTarget(Student.Html, Course))
        Assert.Contains("您已经评价过了，不能在评价了", Student.Html)
    End Sub

    <Fact>
    Public Sub StudentEvaluatesThroughTheEntryPage()
        Dim Course As String = EvaluationSite.AddCourse("入口评价课")
        Dim Student As SiteClient = Site.Login("1", EvaluationSite.Student2, "pw")
        Student.Get("/TeacherPjrk.aspx")
        Student.PostBack(EvaluationSite.RowTarget(Student.Html, Course))
        Assert.Contains("/TeacherPjrkInfo.aspx?ID=", Student.Url)
        EvaluationSite.Evaluate(Student, 16, 4)
        Assert.Contains("评价信息成功输入到数据库", Student.Html)
        Assert.Contains("window.location='TeacherPjrk.aspx'", Student.Html)
        ' The two scores 16 and 4 give a total of 20.
        Assert.Equal("16*4*0*0*0|20", Site.Sql("Select SkyCorse, SkyCorseInt From SkyTeacherCorse Where SkyCID='" & Course & "' And InUserID='" & EvaluationSite.Student2 & "';"))
        Student.Get("/TeacherPjrk.aspx")
        Student.PostBack(EvaluationSite.RowTarget(Student.Html, Course))
        Assert.Contains("您已经评价过了，不能在评价了", Student.Html)
    End Sub

    ' ---------------------------------------------------------------- results

    <Fact>
    Public Sub RecordsOfACourseAreListedDeletedAndExported()
        Dim Course As String = EvaluationSite.AddCourse("记录课")
        ' AddRecord names the evaluator Who & Course. Type 1 is shown as student and type 2 as
        ' teacher in the last column.
        EvaluationSite.AddRecord(Course, "R1", 1, "5*6", 11)
        EvaluationSite.AddRecord(Course, "R2", 2, "7*8", 15)
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Html As String = Admin.Get("/TeacherCxjgList.aspx?a=" & Course)
        Assert.Contains("TeacherCxjgListImages.aspx?a=" & Course, Html)
        ' The '*' in the score list is escaped for the regex. The unnamed cell between scores and
        ' type is matched loosely.
        Assert.Matches("R1" & Course & "</td><td>11</td><td>5\*6</td><td>[^<]*</td><td>学生</td>", Html)
        Assert.Matches("R2" & Course & "</td><td>15</td><td>7\*8</td><td>[^<]*</td><td>教师</td>", Html)

        Admin.Post("/TeacherCxjgList.aspx?a=" & Course, "BtnExcel", "导出Excel")
        ' The export file is named from the course name (the course number plus "名") and written
        ' under Upload/Excel in the web root.
        Dim Xls As String = Path.Combine(Site.WebRoot, "Upload/Excel/" & Course & "名课程-教师评价成绩表.xls")
        Assert.True(File.Exists(Xls))
        ' Only the first four bytes of the file are compared, against a fixed byte sequence.
        Assert.Equal(New Byte() {&HD0, &HCF, &H11, &HE0}, File.ReadAllBytes(Xls).Take(4).ToArray())

        Admin.Get("/TeacherCxjgList.aspx?a=" & Course)
        Admin.PostBack("LnkBDelete", EvaluationSite.CheckBoxOf(Admin.Html, "R1" & Course), "on")
        Assert.Contains("删除成功", Admin.Html)
        Assert.DoesNotContain("R1" & Course, Admin.Html)
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyTeacherCorse Where InUserID='R1" & Course & "';"))
    End Sub

    <Fact>
    Public Sub RecordChartListsAndDownloadsTheRecords()
        Dim Course As String = EvaluationSite.AddCourse("图表课")
        EvaluationSite.AddRecord(Course, "R1", 1, "5*6", 11)
        EvaluationSite.AddRecord(Course, "R2", 1, "7*8", 15)
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Html As String = Admin.Get("/TeacherCxjgListImages.aspx?a=" & Course)
        Assert.Contains("src=""data:image/png;base64,", Html)
        Assert.Contains("R2" & Course, Html)

        ' One record's IP is cleared to null before the export, and the export must still come
        ' out.
        Site.Sql("Update SkyTeacherCorse Set SkyIP=Null Where InUserID='R1" & Course & "';")
        Admin.Post("/TeacherCxjgListImages.aspx?a=" & Course, "BtnExcel", "导出")
        ' The export is returned as tab-separated text, not as an HTML page. It contains the
        ' course and the total 15, and has exactly two line feeds.
        Assert.DoesNotContain("<html", Admin.Html)
        Assert.Contains(vbTab & Course & vbTab, Admin.Html)
        Assert.Contains(vbTab & "15" & vbTab, Admin.Html)
        Assert.Equal(2, Regex.Matches(Admin.Html, vbLf).Count)

        Admin.Get("/TeacherCxjgListImages.aspx?a=" & Course)
        ' The row checkbox and the delete button are posted together as an ordinary form post.
        ' Only the chosen record disappears.
        Admin.Post("/TeacherCxjgListImages.aspx?a=" & Course, EvaluationSite.CheckBoxOf(Admin.Html, "R2" & Course), "on", "BtnDel", "删除选中记录")
        Assert.Contains("删除成功", Admin.Html)
        Assert.DoesNotContain("R2" & Course, Admin.Html)
        Assert.Contains("R1" & Course, Admin.Html)
    End Sub

    <Fact>
    Public Sub WrittenFeedbackIsListedGroupedDeletedAndExported()
        Dim Course As String = EvaluationSite.AddCourse("反馈课")
        EvaluationSite.AddRecord(Course, "F1", 1, "5*6", 11, "意见一" & Course)
        EvaluationSite.AddRecord(Course, "F2", 1, "7*8", 15, "意见二" & Course)
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Html As String = Admin.Get("/TeacherDetailInfo.aspx")
        Assert.Contains("意见一" & Course, Html)
        ' The feedback page groups the two records under one course-name cell spanning two rows.
        Assert.Matches("<td rowspan=""2"">" & Course & "名</td>", Html)

        Admin.Post("/TeacherDetailInfo.aspx", "BtnExcel", "导出Excel")
        Assert.True(File.Exists(Path.Combine(Site.WebRoot, "Upload/Excel/评价反馈列表-教师评价反馈列表.xls")))

        Admin.Get("/TeacherDetailInfo.aspx")
        Admin.PostBack("LnkBDelete", EvaluationSite.CheckBoxOf(Admin.Html, "意见二" & Course), "on")
        Assert.Contains("删除成功", Admin.Html)
        Assert.DoesNotContain("意见二" & Course, Admin.Html)
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyTeacherCorse Where InUserID='F2" & Course & "';"))
    End Sub

    <Fact>
    Public Sub ResultsNameATeacherAddedAfterTheyWereFirstShown()
        Dim Admin As SiteClient = Site.LoginAdmin()
        EvaluationSite.AddCourse("名单课")
        ' The results page is opened once before the new teacher exists. The later request shows
        ' whether the page picks up a teacher added afterwards.
        Admin.Get("/TeacherCxjgImages.aspx")
        ' The number is "T" plus 7 of the 8 unique characters, so it stays 8 characters long.
        Dim Number As String = "T" & EvaluationSite.Unique().Substring(1)
        Admin.Get("/Admin_TeacherInfo.aspx")
        Admin.Post("/Admin_TeacherInfo.aspx", "DrpSearch", "0", "TxtAddNum", Number, "TextBox2", "新老师" & Number, "BtnOk", "确认增加")
        Assert.Contains("增加" & Number & "成功", Admin.Html)
        ' The course is written directly for the new teacher, in the main term, or term 1 when no
        ' term is marked main.
        Site.Sql("Insert Into SkyCourse (SkyCID, SkyCName, UserID, UserName, SkyTerm, SkyDID, SkyClass) Values ('K" & Number & "', '新课', '" & Number & "', '', " &
                 "Coalesce((Select ID From SkyTerm Where SkyMain=1), 1), 'DEV7D', '" & EvaluationSite.ClassID & "');")
        Assert.Contains(">新老师" & Number & "</td>", Admin.Get("/TeacherCxjgImages.aspx"))
    End Sub

    <Fact>
    Public Sub DeletingWithoutChoosingARecordAsksForOne()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/TeacherDetailInfo.aspx")
        ' Posting the delete link with no checkbox set asks the user to choose a record.
        Assert.Contains("请选择要删除的记录", Admin.PostBack("LnkBDelete"))
    End Sub

End Class

'Shared by the evaluation tests: the rows that other developers' pages own, put in once, and helpers.
Friend Module EvaluationSite

    ''' <summary>
    ''' These numbers and names are fixed, so every test reuses the same course types, class,
    ''' teachers and students.
    ''' </summary>
    Public Const TypeStudent As String = "DEV7S"
    Public Const TypeTeacher As String = "DEV7T"
    Public Const TypeEmpty As String = "DEV7E"
    Public Const Teacher As String = "DEV7T01"
    Public Const TeacherName As String = "评价老师七"
    Public Const Student1 As String = "DEV7S01"
    Public Const Student2 As String = "DEV7S02"
    Public Const ClassID As String = "DEV7C"
    ''' <summary>
    ''' This flag is module-level state. It makes the course-type insert run only once per test
    ''' process.
    ''' </summary>
    Private Prepared As Boolean
    ''' <summary>
    ''' This is the fixture from the latest Prepare call. AddCourse and AddRecord write through it,
    ''' so they work only after Prepare has run.
    ''' </summary>
    Private TheSite As SiteFixture

    '课程类型在页面里缓存（Application），所以在打开任何评价页面之前一次放好；院系、班级、教师、学生每次补上（别的页面可能清空这些表）
    Public Sub Prepare(ByVal Site As SiteFixture)
        ' The lock makes the Prepared check-and-set and the inserts happen as one step even when
        ' two instances prepare at once.
        SyncLock GetType(EvaluationSite)
            TheSite = Site
            If Not Prepared Then
                Site.Sql("Insert Into SkyCourseType (CourseTypeID, CourseTypeName, ShowID) Values ('" & TypeStudent & "', '学生指标类型', 71), ('" & TypeTeacher & "', '教师指标类型', 72), ('" & TypeEmpty & "', '空指标类型', 73);")
                Prepared = True
            End If
            ' Each insert runs only when its row is missing, so repeating Prepare before every
            ' test adds nothing twice.
            Site.Sql("Insert Into SkyDepartMent (SkyDepart, SkyDID, ShowID) Select '评价系', 'DEV7D', 71 Where Not Exists (Select * From SkyDepartMent Where SkyDID='DEV7D');" &
                     "Insert Into SkyClass (SkyCName, SkyCID, SkyDID) Select '评价班', '" & ClassID & "', 'DEV7D' Where Not Exists (Select * From SkyClass Where SkyCID='" & ClassID & "');" &
                     "Insert Into SkyTeacher (UserID, UserPwd, UserName) Select '" & Teacher & "', 'pw', '" & TeacherName & "' Where Not Exists (Select * From SkyTeacher Where UserID='" & Teacher & "');" &
                     "Insert Into SkyTeacher (UserID, UserPwd, UserName) Select 'DEV7T02', 'pw', '同行老师七' Where Not Exists (Select * From SkyTeacher Where UserID='DEV7T02');" &
                     "Insert Into SkyStudent (UserID, UserPwd, UserName, SkyClass, SkyDepart) Select '" & Student1 & "', 'pw', '评价学生甲', '" & ClassID & "', 'DEV7D' Where Not Exists (Select * From SkyStudent Where UserID='" & Student1 & "');" &
                     "Insert Into SkyStudent (UserID, UserPwd, UserName, SkyClass, SkyDepart) Select '" & Student2 & "', 'pw', '评价学生乙', '" & ClassID & "', 'DEV7D' Where Not Exists (Select * From SkyStudent Where UserID='" & Student2 & "');")
        End SyncLock
    End Sub

    Public Function Unique() As String
        ' Eight hex characters from a new GUID keep the names that tests create apart in the
        ' shared database.
        Return Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    '一门新课程（评价老师七任课，评价班，当前默认学期），返回课程编号；课程名称为 编号 & "名"，教室为 Room
    Public Function AddCourse(ByVal Room As String) As String
        Dim Course As String = "K" & Unique()
        ' The term is the ID of the term marked main, or 1 when there is none. The course goes to
        ' the department and class made by Prepare.
        TheSite.Sql("Insert Into SkyCourse (SkyCID, SkyCName, UserID, UserName, SkyTerm, SkyDID, SkyClass, SkyRoom) Values ('" & Course & "', '" & Course & "名', '" & Teacher & "', '" & TeacherName & "', " &
                    "Coalesce((Select ID From SkyTerm Where SkyMain=1), 1), 'DEV7D', '" & ClassID & "', '" & Room & "');")
        Return Course
    End Function

    '一条评价记录（评价的那一页之外的写法：没有页面写 DetailInfo / DetailIDGroup）
    Public Sub AddRecord(ByVal Course As String, ByVal Who As String, ByVal UserType As Integer, ByVal Scores As String, ByVal Total As Integer, Optional ByVal Feedback As String = "", Optional ByVal Details As String = "")
        ' InUserID and InUserName are both Who & Course, so tests find and delete a record by that
        ' string. The IP is a fixed loopback address.
        TheSite.Sql("Insert Into SkyTeacherCorse (SkyCID, SkyCName, UserID, UserName, SkyCorse, SkyCorseInt, InUserID, InUserName, SkyIP, InUserType, DetailInfo, DetailIDGroup) Values ('" &
                     Course & "', '" & Course & "名', '" & Teacher & "', '" & TeacherName & "', '" & Scores & "', " & Total & ", '" & Who & Course & "', '" & Who & Course & "', '127.0.0.1', " & UserType & ", '" & Feedback & "', '" & Details & "');")
    End Sub

    Public Sub AddGroup(ByVal Admin As SiteClient, ByVal ID As String, ByVal Name As String)
        Admin.Get("/EvaluationGroupManage.aspx")
        Admin.Post("/EvaluationGroupManage.aspx", "txtID", ID, "txtName", Name, "txtInfo", "", "txtShowID", "1", "btnSubmit", "确认增加")
    End Sub

    Public Sub AddIndicator(ByVal Admin As SiteClient, ByVal UserType As String, ByVal CourseType As String, ByVal Group As String, ByVal ID As String, ByVal Name As String, ByVal ShowID As String, ByVal Values As String, Optional ByVal Min As String = "1", Optional ByVal Max As String = "5")
        Admin.Get("/EvaluationListManage.aspx?UserTypeID=" & UserType)
        ' Display type R and the given values are always posted. Min and Max default to 1 and 5
        ' unless a test overrides them.
        Admin.Post("/EvaluationListManage.aspx?UserTypeID=" & UserType, "drpCourseType", CourseType, "drpUserTypeID", UserType, "drpEvaluationGroupID", Group,
                   "txtID", ID, "txtName", Name, "txtInfo", "", "txtShowID", ShowID, "drpDetailType", "R", "txtDefault", Values, "txtMinValue", Min, "txtMaxValue", Max, "btnSubmit", "确认增加")
    End Sub

    Public Function ListIndicators(ByVal Admin As SiteClient, ByVal Page As String, ByVal CourseType As String) As String
        Admin.Get(Page)
        ' The list is filtered by posting the course type with the go button, and the filtered
        ' HTML is returned.
        Return Admin.Post(Page, "drpCourseType", CourseType, "btnGo", "转到")
    End Function

    Public Sub AddCriterion(ByVal Admin As SiteClient, ByVal Main As String, ByVal Content As String, ByVal ShowID As String, ByVal Score1 As String, ByVal Score2 As String)
        Admin.Get("/pjAdmin_Teacher.aspx")
        ' Only the first two scores vary; the other four score boxes are posted as 0.
        Admin.Post("/pjAdmin_Teacher.aspx", "TxtNote", Main, "TxtNote1", Content, "TxtNote2", "", "TxtNote3", "", "TxtShowID", ShowID,
                   "TxtC1", Score1, "TxtC2", Score2, "TxtC3", "0", "TxtC4", "0", "TxtC5", "0", "TxtC6", "0", "Btn1", "确认增加")
    End Sub

    Public Sub AddGrade(ByVal Admin As SiteClient, ByVal Grade As String, ByVal Num As String, ByVal Info As String)
        Admin.Get("/pjAdmin_Grade.aspx")
        Admin.Post("/pjAdmin_Grade.aspx", "TxtGrade", Grade, "TxtNum", Num, "TxtNote", Info, "TxtIMG", "", "Btn1", "确认增加")
    End Sub

    '在评价表上依次给各项评价内容打分，其余各项 0 分，并提交（表单里的 TextBoxN 是全部评价内容的编号）
    Public Sub Evaluate(ByVal Client As SiteClient, ByVal ParamArray Scores() As Integer)
        ' TextBoxN holds the '*'-separated IDs of every item on the form. Each item's score goes
        ' in a field named "rad" plus its ID.
        Dim IDs As String = Regex.Match(Client.Html, "value=""([^""]*)"" name=""TextBoxN""").Groups(1).Value
        Dim Fields As New List(Of String)({"TextBoxN", IDs, "BtnSave", "提交评价"})
        Dim Items() As String = IDs.Split("*"c)
        For I As Integer = 0 To Items.Length - 1
            ' Scores are matched to items by position, and items beyond the given scores get 0.
            ' For example, IDs a*b*c with scores 20, 12 post rada=20, radb=12 and radc=0.
            Fields.AddRange({"rad" & Items(I), If(I < Scores.Length, Scores(I), 0).ToString})
        Next
        ' The form posts back to the same path and query the client is on, so the record goes to
        ' the course the page was opened for.
        Client.Post(New Uri(Client.Url).PathAndQuery, Fields.ToArray)
    End Sub

    '表格中含有 Text 的那一行里第一个回发控件（LinkButton / ButtonColumn）的名称
    Public Function RowTarget(ByVal Html As String, ByVal Text As String) As String
        ' Singleline lets '.' cross newlines, and the tempered token keeps each match inside one
        ' row. Rows are tried in page order.
        For Each Row As Match In Regex.Matches(Html, "<tr[^>]*>(?:(?!</tr>).)*</tr>", RegexOptions.Singleline)
            If Row.Value.Contains(Text) Then
                ' The quotes around the control name appear as &#39; in the page. A matching row
                ' with no postback link is skipped, and the search goes on to later rows.
                Dim M As Match = Regex.Match(Row.Value, "__doPostBack\(&#39;([^&]+)&#39;")
                If M.Success Then Return M.Groups(1).Value
            End If
        Next
        ' This is thrown when no row with the text has a postback control, so a test fails at the
        ' missing row.
        Throw New Exception("no row with " & Text)
    End Function

    '表格中含有 Text 的那一行的选择框 ChkSelect 的名称
    Public Function CheckBoxOf(ByVal Html As String, ByVal Text As String) As String
        For Each Row As Match In Regex.Matches(Html, "<tr[^>]*>(?:(?!</tr>).)*</tr>", RegexOptions.Singleline)
            If Row.Value.Contains(Text) Then
                ' Only the first name ending in ChkSelect in the row is taken.
                Dim M As Match = Regex.Match(Row.Value, "name=""([^""]*ChkSelect)""")
                If M.Success Then Return M.Groups(1).Value
            End If
        Next
        Throw New Exception("no row with " & Text)
    End Function

    '带 Referer 打开页面（TeacherSingleAnalysis 记下来源页面，供“返回”使用），结果留在 Client 里
    Public Function GetFrom(ByVal Site As SiteFixture, ByVal Client As SiteClient, ByVal Page As String, ByVal Referer As String) As String
        ' The client's private cookie container is read through reflection, so the request runs in
        ' the same logged-in session.
        Dim Cookies As CookieContainer = GetType(SiteClient).GetField("Cookies", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Client)
        Dim Request As HttpWebRequest = WebRequest.Create(Site.BaseUrl & Page)
        Request.CookieContainer = Cookies
        Request.Referer = Referer
        ' The body is read as UTF-8. Html and Url are set on the client so that a later PostBack
        ' continues from this page, with Url set to the final address after any redirect.
        Using Response As WebResponse = Request.GetResponse(), Reader As New StreamReader(Response.GetResponseStream(), Encoding.UTF8)
            Client.Html = Reader.ReadToEnd()
            Client.Url = Response.ResponseUri.ToString
        End Using
        Return Client.Html
    End Function

End Module
