Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

'Scores: the course list, score entry, analysis, ranking and its Excel export, the class
'score sheet, the charts, the advanced search with delete, and a student's own scores.
'Departments, classes, students, teachers and courses come from other pages: they go in with Site.Sql,
'with numeric codes as the site's own pages make them (the searches read them with CDbl). Course names
'are plain ASCII: the course list hands them on in the query string of a redirect, which Mono writes
'as raw UTF-8 that browsers read but this test client (HttpWebRequest) takes for Latin-1.
<Collection("Site")>
Public Class ScoreTests

    ''' <summary>
    ''' The fixture shared by the "Site" collection, used for SQL, logins and the web root.
    ''' </summary>
    Private ReadOnly Site As SiteFixture
    ''' <summary>
    ''' Shared across the per-test instances and locked on use, as in ExcelReportTests.
    ''' </summary>
    Private Shared ReadOnly Rnd As New Random()

    Public Sub New(ByVal Fixture As SiteFixture)
        Site = Fixture
    End Sub

    '一个院系、一个班级（同一编号）、Students 个学生（学号 编号0i，密码 p）、一位教师（T编号，姓名 师编号，密码 p）
    '和几门本学期课程（编号 编号i，名称 课程名+编号）；返回编号
    Private Function Seed(ByVal Students As Integer, ByVal ParamArray Courses() As String) As String
        Dim Code As String
        SyncLock Rnd
            ' Codes run from 6000000 to 6999998: all digits, seven long. The same Code serves as
            ' department ID and class ID.
            Code = (6000000 + Rnd.Next(0, 999999)).ToString
        End SyncLock
        Dim Sql As String = "Insert Into SkyDepartMent (SkyDepart, SkyDID, ShowID) Values ('系" & Code & "', '" & Code & "', 1);" & _
            "Insert Into SkyClass (SkyCName, SkyCID, SkyDepart, SkyDID) Values ('班" & Code & "', '" & Code & "', '系" & Code & "', '" & Code & "');" & _
            "Insert Into SkyTeacher (UserID, UserName, UserPwd) Values ('T" & Code & "', '师" & Code & "', 'p');"
        For I As Integer = 1 To Students
            Sql &= "Insert Into SkyStudent (UserID, UserName, UserPwd, SkyClass, SkyDepart) Values ('" & Code & "0" & I & "', '生" & Code & I & "', 'p', '" & Code & "', '" & Code & "');"
        Next
        ' Course I+1 gets the ID Code & (I+1), so the first course is Code1. All courses are in
        ' term 1, taught by T Code, for class Code.
        For I As Integer = 0 To Courses.Length - 1
            Sql &= "Insert Into SkyCourse (SkyCID, SkyCName, UserID, UserName, SkyTerm, SkyDID, SkyClass) Values ('" & Code & (I + 1) & "', '" & Courses(I) & Code & "', 'T" & Code & "', '师" & Code & "', '1', '" & Code & "', '" & Code & "');"
        Next
        Site.Sql(Sql)
        Return Code
    End Function

    Private Function Teacher(ByVal Code As String) As SiteClient
        ' Role "2" logs in as the seeded teacher; all seeded passwords are "p".
        Return Site.Login("2", "T" & Code, "p")
    End Function

    '列表中含有 RowText 单元格的那一行里，文字为 LinkText 的回发链接的控件名
    Private Shared Function Target(ByVal Html As String, ByVal RowText As String, ByVal LinkText As String) As String
        ' Each table row is tried in turn. An empty RowText accepts every row, so the first
        ' matching link anywhere is used, such as a column title link.
        For Each Row As Match In Regex.Matches(Html, "<tr[^>]*>(.*?)</tr>", RegexOptions.Singleline)
            ' RowText must be a whole cell text between > and <, so Code1 does not match a row
            ' that only holds Code10.
            If RowText <> "" AndAlso Not Row.Value.Contains(">" & RowText & "<") Then Continue For
            ' The pattern accepts both raw quotes and &#39; around the control name. LinkText is
            ' escaped because course names and titles go into it.
            Dim M As Match = Regex.Match(Row.Value, "__doPostBack\((?:'|&#39;)([^'&]+)(?:'|&#39;),[^>]*>" & Regex.Escape(LinkText) & "<")
            If M.Success Then Return M.Groups(1).Value
        Next
        ' Failing loudly names the missing link, rather than posting back to an empty target.
        Throw New Exception("no link " & LinkText & " in a row with " & RowText)
    End Function

    '成绩输入页上每个学生的五项成绩：按学号给出 平时!作业!期中!期末!综合，其余照页面上的值提交（如浏览器）
    Private Shared Function ScoreFields(ByVal Html As String, ByVal Scores As Dictionary(Of String, String)) As List(Of String)
        Dim Fields As New List(Of String)
        For Each Row As Match In Regex.Matches(Html, "<tr[^>]*>(.*?)</tr>", RegexOptions.Singleline)
            Dim Given() As String = Nothing
            For Each Key As String In Scores.Keys
                ' When several keys appear in one row, the last matching key wins.
                If Row.Value.Contains("<td>" & Key & "</td>") Then Given = Scores(Key).Split("!"c)
            Next
            For Each Box As Match In Regex.Matches(Row.Value, "<input[^>]*type=""text""[^>]*>")
                Dim Name As String = Regex.Match(Box.Value, "name=""([^""]+)""").Groups(1).Value
                ' Values are decoded so that a row without given scores is resubmitted with its
                ' page text unchanged.
                Dim Value As String = WebUtility.HtmlDecode(Regex.Match(Box.Value, "value=""([^""]*)""").Groups(1).Value)
                ' Only boxes whose name ends in Textbox plus one digit are score boxes; others are
                ' left out of the post.
                Dim K As Match = Regex.Match(Name, "Textbox(\d)$")
                If Not K.Success Then Continue For
                ' Textbox5 takes Given(0) and Textbox1 takes Given(4). For "80!90!70!85!82.5",
                ' Textbox5 gets 80 (平时) and Textbox1 gets 82.5 (综合).
                If Given IsNot Nothing Then Value = Given(5 - CInt(K.Groups(1).Value))
                ' Names and values alternate in one flat list, the form Post takes.
                Fields.Add(Name) : Fields.Add(Value)
            Next
        Next
        Return Fields
    End Function

    '教师从课程列表进入某课程的成绩输入页并保存成绩
    Private Function EnterScores(ByVal Client As SiteClient, ByVal Course As String, ByVal Scores As Dictionary(Of String, String)) As String
        Client.Get("/ScoreAdmin_ScoreList.aspx")
        ' The course is found by its code cell in the list, and then its entry link is followed.
        Client.PostBack(Target(Client.Html, Course, "输入成绩"))
        Dim Fields As List(Of String) = ScoreFields(Client.Html, Scores)
        Fields.AddRange({"BtnSave", "保存成绩"})
        ' Posting to the current path and query keeps the page's ID and other parameters. The
        ' return value is the page after saving, with its result counts.
        Return Client.Post(New Uri(Client.Url).PathAndQuery, Fields.ToArray)
    End Function

    Private Function Score(ByVal Column As String, ByVal UserID As String, ByVal Course As String) As String
        ' Reads one column for one student in one course; Code1 is the first seeded course.
        Return Site.Sql("Select " & Column & " From SkyScore Where UserID='" & UserID & "' And SkyCID='" & Course & "';")
    End Function

    Private Shared Function Rows(ByVal Html As String) As List(Of String)
        Dim All As New List(Of String)
        ' Only rows with onmouseover are collected, which keeps the title row out.
        For Each Row As Match In Regex.Matches(Html, "<tr onmouseover[^>]*>(.*?)</tr>", RegexOptions.Singleline)
            ' All whitespace is removed so that assertions can match adjacent cells such as
            ' <td>80</td><td>70</td> exactly.
            All.Add(Regex.Replace(Row.Groups(1).Value, "\s+", ""))
        Next
        Return All
    End Function

    Private Shared Function Map(ByVal ParamArray Pairs() As String) As Dictionary(Of String, String)
        Dim All As New Dictionary(Of String, String)
        ' Arguments are key, value pairs. An odd last item is ignored, and a repeated key keeps
        ' its later value.
        For I As Integer = 0 To Pairs.Length - 2 Step 2
            All(Pairs(I)) = Pairs(I + 1)
        Next
        Return All
    End Function

    '===================================================== 课程列表与成绩输入

    <Fact>
    Public Sub TeacherOpensHisCourseAndSavesTheScoresOfItsStudents()
        Dim Code As String = Seed(2, "Math")
        Dim Client As SiteClient = Teacher(Code)
        Client.Get("/ScoreAdmin_ScoreList.aspx")
        Assert.Contains("Math" & Code, Client.Html)
        ' Code & "1" is the course ID cell of the first seeded course.
        Client.PostBack(Target(Client.Html, Code & "1", "输入成绩"))
        Assert.Contains("/ScoreAdmin_ScoreInfo.aspx?ID=", Client.Url)
        ' Opening the entry page for the first time adds a score row for each of the two students.
        Assert.Contains("成功增加　〖2〗人", Client.Html)
        Dim Fields As List(Of String) = ScoreFields(Client.Html, Map(Code & "01", "80!90!70!85!82.5", Code & "02", "60!65!55!58!59"))
        Fields.AddRange({"BtnSave", "保存成绩"})
        Client.Post(New Uri(Client.Url).PathAndQuery, Fields.ToArray)
        Assert.Contains("成功更新〖2〗条", Client.Html)
        ' Scores are stored as reals, so 80 reads back as 80.0. SkyAuto reads 1 after saving.
        Assert.Equal("80.0|90.0|70.0|85.0|82.5|1", Site.Sql("Select ScorePs||'|'||ScoreZy||'|'||ScoreQZ||'|'||ScoreQM||'|'||ScoreZH||'|'||SkyAuto From SkyScore Where UserID='" & Code & "01';"))
        Assert.Equal("59.0", Score("ScoreZH", Code & "02", Code & "1"))
        ' The row's term, department and class match the course's seeded values.
        Assert.Equal("1|" & Code & "|" & Code, Site.Sql("Select SkyTerm||'|'||SkyDID||'|'||SkyClass From SkyScore Where UserID='" & Code & "02';"))
        ' Saving writes exactly one operation-log entry for this teacher.
        Assert.Equal("1", Site.Sql("Select Count(*) From SkyOprLog Where UserID='T" & Code & "' And OprTitle='学生成绩输入';"))
    End Sub

    <Fact>
    Public Sub OpeningTheCourseAgainKeepsTheSavedScoresWithoutAddingStudents()
        Dim Code As String = Seed(2, "Phys")
        Dim Client As SiteClient = Teacher(Code)
        EnterScores(Client, Code & "1", Map(Code & "01", "1!2!3!4!77"))
        Client.Get("/ScoreAdmin_ScoreList.aspx")
        Client.PostBack(Target(Client.Html, Code & "1", "输入成绩"))
        ' The rows already exist, so no students are added, and the saved overall 77 is shown in
        ' its box.
        Assert.DoesNotContain("成功增加", Client.Html)
        Assert.Contains("value=""77""", Client.Html)
        ' Opening the page again did not duplicate the two score rows.
        Assert.Equal("2", Site.Sql("Select Count(*) From SkyScore Where SkyCID='" & Code & "1';"))
    End Sub

    <Fact>
    Public Sub ANonNumberScoreFailsItsRowAndTheOtherRowsAreSaved()
        Dim Code As String = Seed(2, "Chem")
        ' Student 01's overall is "abc", so only that row fails.
        Dim Html As String = EnterScores(Teacher(Code), Code & "1", Map(Code & "01", "80!80!80!80!abc", Code & "02", "70!70!70!70!70"))
        Assert.Contains("成功更新〖1〗条", Html)
        Assert.Contains("失败更新〖1〗条", Html)
        ' The failed row keeps the 0.0 it had before saving; the other row is stored.
        Assert.Equal("0.0", Score("ScoreZH", Code & "01", Code & "1"))
        Assert.Equal("70.0", Score("ScoreZH", Code & "02", Code & "1"))
    End Sub

    <Fact>
    Public Sub OverallScoreIsWorkedOutFromTheWeightsOnScreenUntilSaved()
        Dim Code As String = Seed(1, "Bio")
        Dim Client As SiteClient = Teacher(Code)
        Client.Get("/ScoreAdmin_ScoreList.aspx")
        Client.PostBack(Target(Client.Html, Code & "1", "输入成绩"))
        Dim Fields As List(Of String) = ScoreFields(Client.Html, Map(Code & "01", "80!90!70!60!0"))
        ' Weights of 10, 20, 30 and 40 percent applied to 80, 90, 70 and 60 give 8 + 18 + 21 + 24
        ' = 71.
        Fields.AddRange({"TxtPs", "10", "TxtZy", "20", "TxtQZ", "30", "TxtQM", "40", "Button4", "计算综合成绩"})
        Client.Post(New Uri(Client.Url).PathAndQuery, Fields.ToArray)
        ' The computed 71 is put into Textbox1, the overall box.
        Assert.Matches("value=""71""[^>]*Textbox1", Client.Html)
        ' Button4 only computes, so the stored overall is still 0.0.
        Assert.Equal("0.0", Score("ScoreZH", Code & "01", Code & "1"))
    End Sub

    <Fact>
    Public Sub CourseWhoseClassHasNoStudentsSendsBackToTheList()
        Dim Code As String = Seed(0, "Hist")
        Dim Client As SiteClient = Teacher(Code)
        Client.Get("/ScoreAdmin_ScoreList.aspx")
        Client.PostBack(Target(Client.Html, Code & "1", "输入成绩"))
        ' With no students in the class, the page alerts and sends the browser back to the list.
        Assert.Contains("该课程开设的班级没有学生", Client.Html)
        Assert.Contains("window.location='ScoreAdmin_ScoreList.aspx'", Client.Html)
        ' No score rows are created for the empty class.
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyScore Where SkyCID='" & Code & "1';"))
    End Sub

    <Fact>
    Public Sub CourseListShowsEachRoleItsOwnCoursesAndSearches()
        Dim Code As String = Seed(1, "Lang", "Music")
        ' The second seed brings its own teacher, class and course, which must not show for the
        ' first teacher or student.
        Dim Other As String = Seed(1, "Art")
        Dim Mine As String = Teacher(Code).Get("/ScoreAdmin_ScoreList.aspx")
        Assert.Contains("Lang" & Code, Mine)
        Assert.DoesNotContain("Art" & Other, Mine)
        ' The student sees the courses of his own class, including one he has no score for.
        Dim Student As SiteClient = Site.Login("1", Code & "01", "p")
        Student.Get("/ScoreAdmin_ScoreList.aspx")
        Assert.Contains("Music" & Code, Student.Html)
        Assert.DoesNotContain("Art" & Other, Student.Html)
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/ScoreAdmin_ScoreList.aspx")
        ' The administrator leaves department and class at "0" and searches by course name in term
        ' 1. Only the named course matches.
        Admin.Post("/ScoreAdmin_ScoreList.aspx", "DrpSearch", "0", "DrpBj", "0", "DropTerm", "1", "DrpType", "SkyCName", "TxtKeyWord", "Music" & Code, "BtnSearchyx", "查询")
        Assert.Contains("Music" & Code, Admin.Html)
        Assert.DoesNotContain("Lang" & Code, Admin.Html)
    End Sub

    <Fact>
    Public Sub CourseListNamesTheClassAfterAnotherPageLookedUpOneClass()
        Dim Code As String = Seed(1, "Geo")
        Dim Other As String = Seed(1, "Bio")
        ' Before the teacher opens the course list, an administrator opens the roster of a
        ' different class.
        Site.LoginAdmin().Get("/report_ClassInfo.aspx?classID=" & Other)
        ' The teacher's course list still names his own class, 班 Code.
        Assert.Contains("班" & Code, Teacher(Code).Get("/ScoreAdmin_ScoreList.aspx"))
    End Sub

    <Fact>
    Public Sub StudentCannotOpenScoreEntry()
        Dim Code As String = Seed(1, "Sport")
        ' The student tries to open the entry page directly with made-up parameters.
        Dim Html As String = Site.Login("1", Code & "01", "p").Get("/ScoreAdmin_ScoreInfo.aspx?ID=1&a=" & Code & "1&g=" & Code)
        ' The page refuses him with history.go(-1), shows no save button, and creates no rows.
        Assert.Contains("history.go(-1)", Html)
        Assert.DoesNotContain("BtnSave", Html)
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyScore Where SkyCID='" & Code & "1';"))
    End Sub

    '===================================================== 成绩分析

    <Fact>
    Public Sub AnalysisShowsCountSumAverageExtremesAndGradeBands()
        Dim Code As String = Seed(4, "Db")
        Dim Client As SiteClient = Teacher(Code)
        ' Overall scores are 95, 89.5, 70 and 40. Their sum is 294.5, and 294.5 / 4 = 73.625.
        EnterScores(Client, Code & "1", Map(Code & "01", "0!0!0!0!95", Code & "02", "0!0!0!0!89.5", Code & "03", "0!0!0!0!70", Code & "04", "0!0!0!0!40"))
        Client.Get("/ScoreAdmin_ScoreAnList.aspx")
        Client.PostBack(Target(Client.Html, Code & "1", "成绩分析"))
        Assert.Contains("/ScoreAdmin_ScoreAn.aspx?ID=", Client.Url)
        Dim Html As String = Client.Html
        Assert.Contains("<td id=""TdAll"">4</td>", Html)
        Assert.Contains("<td id=""TdSum"">294.5</td>", Html)
        Assert.Contains("<td id=""TdAvg"">73.625</td>", Html)
        ' The extremes carry the student's name in the title: 95 by 生 Code 1 and 40 by 生 Code 4.
        Assert.Contains("title='生" & Code & "1'>95</font>", Html)
        Assert.Contains("title='生" & Code & "4'>40</font>", Html)
        ' 95 and 89.5 lie above the average of 73.625; 70 and 40 lie below it.
        Assert.Contains("<td id=""TdAbove"">2</td>", Html)
        Assert.Contains("<td id=""TdBelow"">2</td>", Html)
        ' Each of the four scores falls in a different band, and band 5 is empty. One student of
        ' four is 25%.
        Assert.Contains("an/2.jpg><tr><td align=right title='1人 25%'>", Html)
        Assert.Contains("an/3.jpg><tr><td align=right title='1人 25%'>", Html)
        Assert.Contains("an/4.jpg><tr><td align=right title='1人 25%'>", Html)
        Assert.Contains("an/5.jpg><tr><td align=right title='0人 0%'>", Html)
        Assert.Contains("an/6.jpg><tr><td align=right title='1人 25%'>", Html)
    End Sub

    <Fact>
    Public Sub AnalysisOfACourseWithoutScoresSendsBackToTheList()
        Dim Code As String = Seed(1, "Geo")
        Dim Client As SiteClient = Teacher(Code)
        Client.Get("/ScoreAdmin_ScoreAnList.aspx")
        Client.PostBack(Target(Client.Html, Code & "1", "成绩分析"))
        ' A course with no saved scores cannot be analysed, and the summary cells stay empty.
        Assert.Contains("该课程没有输入成绩,不能分析", Client.Html)
        Assert.Contains("<td id=""TdAll""></td>", Client.Html)
    End Sub

    '===================================================== 成绩排序与导出

    <Fact>
    Public Sub RankingSortsByTheChosenColumnAndExportsToExcel()
        Dim Code As String = Seed(3, "Pol")
        Dim Client As SiteClient = Teacher(Code)
        ' The three students' 平时 and overall scores are 90/60, 50/90 and 70/75.
        EnterScores(Client, Code & "1", Map(Code & "01", "90!0!0!0!60", Code & "02", "50!0!0!0!90", Code & "03", "70!0!0!0!75"))
        Client.Get("/ScoreAdmin_ScoreList.aspx")
        Client.PostBack(Target(Client.Html, Code & "1", "成绩排序"))
        Assert.Contains("/ScoreAdmin_ScoreSort.aspx?ID=", Client.Url)
        ' The first click on a column title sorts descending. Overall scores of 90, 75 and 60 give
        ' 02, 03, 01.
        Client.PostBack(Target(Client.Html, "", "综合成绩"))
        ' Each row is reduced to the student number it contains.
        Dim Order As List(Of String) = Rows(Client.Html).ConvertAll(Function(R) Regex.Match(R, Code & "0\d").Value)
        Assert.Equal({Code & "02", Code & "03", Code & "01"}, Order.ToArray)
        ' A different column again starts descending. 平时 scores of 90, 70 and 50 give 01, 03, 02.
        Client.PostBack(Target(Client.Html, "", "平时成绩"))
        Order = Rows(Client.Html).ConvertAll(Function(R) Regex.Match(R, Code & "0\d").Value)
        Assert.Equal({Code & "01", Code & "03", Code & "02"}, Order.ToArray)
        Client.Post(New Uri(Client.Url).PathAndQuery, "BtnExecl", "导出到Excel")
        Assert.DoesNotContain("<form", Client.Html)
        ' The export file's name ends with the course name and 成绩表.xls. Code makes the course name
        ' unique, so exactly one file may match.
        Dim Files() As String = Directory.GetFiles(Path.Combine(Site.WebRoot, "Upload/Excel"), "*Pol" & Code & "成绩表.xls")
        Assert.Single(Files)
        Using Stream As FileStream = File.OpenRead(Files(0))
            Dim Sheet As NPOI.SS.UserModel.ISheet = New NPOI.HSSF.UserModel.HSSFWorkbook(Stream).GetSheetAt(0)
            Assert.Equal("学生学号", Sheet.GetRow(0).GetCell(3).ToString)
            Assert.Equal("综合成绩", Sheet.GetRow(0).GetCell(9).ToString)
            Dim Found As New Dictionary(Of String, String)
            ' The rows are gathered by student number, so the check does not depend on the
            ' export's row order.
            For R As Integer = 1 To 3
                Found(Sheet.GetRow(R).GetCell(3).ToString) = Sheet.GetRow(R).GetCell(9).ToString
            Next
            Assert.Equal("90", Found(Code & "02"))
            Assert.Equal("60", Found(Code & "01"))
        End Using
    End Sub

    '===================================================== 班级成绩表

    Private Function ClassSheet(ByVal Client As SiteClient, ByVal Page As String, ByVal Code As String, ByVal Term As String) As String
        Client.Get(Page)
        ' Posting __EVENTTARGET DrpSearch stands in for the department dropdown's auto-postback,
        ' which fills the class dropdown.
        Client.Post(Page, "DrpSearch", Code, "__EVENTTARGET", "DrpSearch", "__EVENTARGUMENT", "")
        ' The query then posts department and class (both Code) with the term. The return value is
        ' the resulting page.
        Return Client.Post(Page, "DrpSearch", Code, "DrpBj", Code, "DropTerm", Term, "BtnSearchyx", "查询")
    End Function

    <Fact>
    Public Sub ClassSheetHasACourseColumnTotalAverageAndRankAndExports()
        Dim Code As String = Seed(3, "Calc", "Eng")
        Dim Client As SiteClient = Teacher(Code)
        EnterScores(Client, Code & "1", Map(Code & "01", "0!0!0!0!80", Code & "02", "0!0!0!0!90", Code & "03", "0!0!0!0!70"))
        ' Calc scores 80, 90, 70 and Eng scores 70, 60, 60 give totals of 150, 150, 130 and
        ' averages of 75, 75, 65.
        EnterScores(Client, Code & "2", Map(Code & "01", "0!0!0!0!70", Code & "02", "0!0!0!0!60", Code & "03", "0!0!0!0!60"))
        Dim Html As String = ClassSheet(Client, "/ScoreClass.aspx", Code, "1")
        Assert.Contains("班" & Code & "_第一学期_成绩表", Html)
        Assert.Matches("Calc" & Code & "[\s\S]*Eng" & Code & "[\s\S]*总分[\s\S]*平均分[\s\S]*名次", Html)
        Dim Sheet As List(Of String) = Rows(Html)
        Assert.Equal(3, Sheet.Count)
        ' The rows are joined because the order of the two tied rows is not fixed. Ties share rank
        ' 1, and the next student gets rank 2, not 3.
        Assert.Contains(Code & "01</td><td>生" & Code & "1</td><td>80</td><td>70</td><td>150</td><td>75</td><td>1</td>", String.Join("|", Sheet))
        Assert.Contains(Code & "02</td><td>生" & Code & "2</td><td>90</td><td>60</td><td>150</td><td>75</td><td>1</td>", String.Join("|", Sheet))
        Assert.Contains(Code & "03</td><td>生" & Code & "3</td><td>70</td><td>60</td><td>130</td><td>65</td><td>2</td>", Sheet(2))
        ' The first click on the Calc column sorts descending, so 02 (90) leads; the second click
        ' sorts ascending, so 03 (70) leads.
        Client.PostBack(Target(Client.Html, "", "Calc" & Code))
        Assert.Contains(Code & "02</td>", Rows(Client.Html)(0))
        Client.PostBack(Target(Client.Html, "", "Calc" & Code))
        Assert.Contains(Code & "03</td>", Rows(Client.Html)(0))
        Client.Post("/ScoreClass.aspx", "BtnExecl", "导出到Excel")
        Assert.DoesNotContain("<form", Client.Html)
        Dim Saved As String = Path.Combine(Site.WebRoot, "Upload/Excel/班" & Code & "_第一学期_成绩表.xls")
        Using Stream As FileStream = File.OpenRead(Saved)
            Dim Book As New NPOI.HSSF.UserModel.HSSFWorkbook(Stream)
            Assert.Equal("学生学号", Book.GetSheetAt(0).GetRow(0).GetCell(1).ToString)
            ' Four rows are the title row plus the three students.
            Assert.Equal(4, Book.GetSheetAt(0).PhysicalNumberOfRows)
        End Using
    End Sub

    <Fact>
    Public Sub StudentWhoJoinedAfterScoringGetsNoOneElsesScore()
        Dim Code As String = Seed(2, "Prog")
        Dim Client As SiteClient = Teacher(Code)
        EnterScores(Client, Code & "1", Map(Code & "01", "0!0!0!0!88", Code & "02", "0!0!0!0!66"))
        ' The new student joins the class after the scores were entered and has no score row.
        Site.Sql("Insert Into SkyStudent (UserID, UserName, UserPwd, SkyClass, SkyDepart) Values ('" & Code & "00', '新生', 'p', '" & Code & "', '" & Code & "');")
        Dim Sheet As List(Of String) = Rows(ClassSheet(Client, "/ScoreClass.aspx", Code, "1"))
        Assert.Equal(3, Sheet.Count)
        Assert.Contains(Code & "01</td><td>生" & Code & "1</td><td>88</td>", Sheet(0))
        Assert.Contains(Code & "02</td><td>生" & Code & "2</td><td>66</td>", Sheet(1))
        ' The new student is listed with 0 rather than taking another row's 88 or 66. He comes
        ' last, after the two scored students.
        Assert.Contains(Code & "00</td><td>新生</td><td>0</td>", Sheet(2))
    End Sub

    <Fact>
    Public Sub ClassSheetNeedsATermAndSaysSoWhenTheClassHasNoCourses()
        ' Seed(1) with no course names gives a class with one student and no courses.
        Dim Code As String = Seed(1)
        Dim Client As SiteClient = Teacher(Code)
        ' Term "0" is refused before the class is checked for courses.
        Assert.Contains("必须选择学期和班级等信息", ClassSheet(Client, "/ScoreClass.aspx", Code, "0"))
        Assert.Contains("此班级目前没有课程", ClassSheet(Client, "/ScoreClass.aspx", Code, "1"))
    End Sub

    '===================================================== 图表

    <Fact>
    Public Sub CourseChartDrawsTheScoresOfTheListedStudents()
        Dim Code As String = Seed(2, "Draw")
        Dim Client As SiteClient = Teacher(Code)
        EnterScores(Client, Code & "1", Map(Code & "01", "60!70!80!90!85", Code & "02", "50!60!70!80!75"))
        Client.Get("/ScoreAdmin_ScoreList.aspx")
        Client.PostBack(Target(Client.Html, Code & "1", "成绩图表"))
        Assert.Contains("/ScoreAdmin_ScoreImages.aspx?ID=", Client.Url)
        ' The chart is sent inline as a base64 PNG data URI, so no separate image request is
        ' needed.
        Assert.Contains("<img id=""GDIChartImages"" src=""data:image/png;base64,", Client.Html)
        Assert.Equal(2, Rows(Client.Html).Count)
        ' Sorting by overall puts 01 (85) before 02 (75).
        Client.PostBack(Target(Client.Html, "", "综合成绩"))
        Assert.Contains(Code & "01</td>", Rows(Client.Html)(0))
        Assert.Contains("data:image/png;base64,", Client.Html)
    End Sub

    <Fact>
    Public Sub ClassChartShowsTheTermSheetAndItsChart()
        Dim Code As String = Seed(2, "Design")
        Dim Client As SiteClient = Teacher(Code)
        EnterScores(Client, Code & "1", Map(Code & "01", "0!0!0!0!55", Code & "02", "0!0!0!0!95"))
        Dim Html As String = ClassSheet(Client, "/ScoreAdmin_ScoreClassImages.aspx", Code, "1")
        Assert.Contains("<img id=""GDIChartImages"" src=""data:image/png;base64,", Html)
        Dim Sheet As List(Of String) = Rows(Html)
        ' With one course, the course score, total and average are all 95. The rows come in rank
        ' order.
        Assert.Contains(Code & "02</td><td>生" & Code & "2</td><td>95</td><td>95</td><td>95</td><td>1</td>", Sheet(0))
        Assert.Contains(Code & "01</td><td>生" & Code & "1</td><td>55</td><td>55</td><td>55</td><td>2</td>", Sheet(1))
    End Sub

    '===================================================== 成绩高级查询

    Private Function GradeSearch(ByVal Client As SiteClient, ByVal Code As String, ByVal Op As String, ByVal Value As String) As String
        Client.Get("/skyScoreGrade.aspx")
        ' Each auto-postback is simulated in order: the department fills the classes, then the
        ' class fills the courses.
        Client.Post("/skyScoreGrade.aspx", "DrpSearch", Code, "__EVENTTARGET", "DrpSearch", "__EVENTARGUMENT", "")
        Client.Post("/skyScoreGrade.aspx", "DrpSearch", Code, "DrpBj", Code, "__EVENTTARGET", "DrpBj", "__EVENTARGUMENT", "")
        ' The search compares ScoreZH with Op and Value, for the chosen course in term 1.
        Return Client.Post("/skyScoreGrade.aspx", "DrpSearch", Code, "DrpBj", Code, "DrpSkyCourse", Code & "1", "DropTerm", "1", _
                           "DrpType", "ScoreZH", "DrpOpration", Op, "TxtKeyWord", Value, "BtnSearchyx", "查询")
    End Function

    <Fact>
    Public Sub AdminSearchesScoresByClassCourseAndComparisonAndDeletesARow()
        Dim Code As String = Seed(3, "Net")
        EnterScores(Teacher(Code), Code & "1", Map(Code & "01", "0!0!0!0!50", Code & "02", "0!0!0!0!75", Code & "03", "0!0!0!0!90"))
        Dim Admin As SiteClient = Site.LoginAdmin()
        ' With >= 60, the 50 of student 01 drops out.
        Dim Html As String = GradeSearch(Admin, Code, ">=", "60")
        Assert.Contains(Code & "02", Html)
        Assert.Contains(Code & "03", Html)
        Assert.DoesNotContain(Code & "01", Html)
        ' An empty value applies no score limit, so all three students are listed.
        Assert.Equal(3, Regex.Matches(GradeSearch(Admin, Code, ">=", ""), "<td>" & Code & "0\d</td>").Count)
        Dim ID As String = Site.Sql("Select ID From SkyScore Where UserID='" & Code & "02' And SkyCID='" & Code & "1';")
        ' A paper row sharing the score's ID shows that deleting the score leaves SkyExamPapers
        ' untouched.
        Site.Sql("Insert Or Ignore Into SkyExamPapers (ID, PName) Values (" & ID & ", '试卷" & Code & "');")
        ' The row's checkbox sits in a span titled with the score ID, which gives its field name.
        Dim Box As String = Regex.Match(Admin.Html, "<span title=""" & ID & """><input[^>]*name=""([^""]+)""").Groups(1).Value
        Admin.PostBack("LnkBDelete", Box, "on")
        Assert.Contains("删除成绩信息成功", Admin.Html)
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyScore Where ID=" & ID & ";"))
        Assert.Equal("1", Site.Sql("Select Count(*) From SkyExamPapers Where ID=" & ID & ";"))
        ' Only the checked score was deleted; the other two remain.
        Assert.Equal("2", Site.Sql("Select Count(*) From SkyScore Where SkyCID='" & Code & "1';"))

        '选了班级和课程后换院系，原班级的课程不再留在课程列表里
        Dim Other As String = Seed(1)
        Admin.Get("/skyScoreGrade.aspx")
        Admin.Post("/skyScoreGrade.aspx", "DrpSearch", Code, "__EVENTTARGET", "DrpSearch", "__EVENTARGUMENT", "")
        Admin.Post("/skyScoreGrade.aspx", "DrpSearch", Code, "DrpBj", Code, "__EVENTTARGET", "DrpBj", "__EVENTARGUMENT", "")
        ' The department is changed to Other while the old class and course are still posted.
        Admin.Post("/skyScoreGrade.aspx", "DrpSearch", Other, "DrpBj", Code, "DrpSkyCourse", Code & "1", "__EVENTTARGET", "DrpSearch", "__EVENTARGUMENT", "")
        ' After the change, the first class's course is no longer offered.
        Assert.DoesNotContain("value=""" & Code & "1""", Admin.Html)
    End Sub

    <Fact>
    Public Sub AdvancedSearchRejectsANonNumberScoreAndNonAdministrators()
        Dim Code As String = Seed(1, "Law")
        ' A score value that is not a number is refused with history.go(-1), and no list is shown.
        Dim Html As String = GradeSearch(Site.LoginAdmin(), Code, ">", "abc")
        Assert.Contains("history.go(-1)", Html)
        Assert.DoesNotContain("DataArtList", Html)
        ' The page is for administrators only, so the teacher gets no search form.
        Dim Denied As String = Teacher(Code).Get("/skyScoreGrade.aspx")
        Assert.Contains("必须是管理员", Denied)
        Assert.DoesNotContain("BtnSearchyx", Denied)
    End Sub

    '===================================================== 学生本人成绩

    <Fact>
    Public Sub StudentSeesTheTermCoursesWithTheOverallScoreAndItsParts()
        Dim Code As String = Seed(2, "Acct", "Stat")
        ' Only course Acct gets scores, so Stat shows 暂未输入 for the student.
        EnterScores(Teacher(Code), Code & "1", Map(Code & "01", "60!70!80!90!85", Code & "02", "10!10!10!10!10"))
        Dim Student As SiteClient = Site.Login("1", Code & "01", "p")
        Dim Html As String = Student.Get("/studentScore.aspx")
        Assert.Contains("Stat" & Code, Html)
        Assert.Contains("暂未输入", Html)
        ' The Acct row links to its detail page, with the overall score as the link text.
        Dim Link As Match = Regex.Match(Html, "openwebinfo\('(studentScoreInfo\.aspx\?ID=\d+)'\);"" title='详细信息'>85分</a>")
        Assert.True(Link.Success)
        Html = Student.Get("/" & Link.Groups(1).Value)
        Assert.Contains("<td id=""TdCName"">Acct" & Code & "</td>", Html)
        Assert.Contains("<td id=""TdUserName"">生" & Code & "1</td>", Html)
        Assert.Contains("<td id=""TdTeacher"">师" & Code & "</td>", Html)
        Assert.Contains("<td id=""TdClass"">班" & Code & "</td>", Html)
        ' The part score of 70 is shown with the same figure as its percentage.
        Assert.Contains("分数: 70 百分比:70%", Html)
        ' The overall of 85 sets the bar width to 85%.
        Assert.Contains("WIDTH: 85%", Html)
    End Sub

    <Fact>
    Public Sub StudentCannotSeeAnotherStudentsScoreAndANonNumberIDIsRefused()
        Dim Code As String = Seed(2, "Audit")
        ' Only student 02 gets a score, and its row ID is used below.
        EnterScores(Teacher(Code), Code & "1", Map(Code & "02", "0!0!0!0!99"))
        Dim Other As String = Site.Sql("Select ID From SkyScore Where UserID='" & Code & "02';")
        Dim Student As SiteClient = Site.Login("1", Code & "01", "p")
        ' Student 01 opening another student's score gets empty detail fields.
        Assert.Contains("<td id=""TdUserID""></td>", Student.Get("/studentScoreInfo.aspx?ID=" & Other))
        ' The teacher opening the same ID sees student 02's number.
        Assert.Contains("<td id=""TdUserID"">" & Code & "02</td>", Teacher(Code).Get("/studentScoreInfo.aspx?ID=" & Other))
        ' A non-numeric ID is refused, and the fields stay empty.
        Dim Html As String = Student.Get("/studentScoreInfo.aspx?ID=x1")
        Assert.Contains("history.go(-1)", Html)
        Assert.Contains("<td id=""TdUserID""></td>", Html)
    End Sub

End Class
