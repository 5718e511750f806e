Imports System.Text.RegularExpressions

'Weekly timetables (TsCourseControl in StudentKB, TsCouserStudent, TsCouserTeacher) drawn from the courses'
'slots, and the own profile of a student (StudentMInfo) and of a teacher (TeacherInfoM).
<Collection("Site")>
Public Class TimetableProfileTests

    ''' <summary>
    ''' Fixture shared by the "Site" collection; the random keys below keep rows from different
    ''' tests apart in the shared database.
    ''' </summary>
    Private ReadOnly Site As SiteFixture

    Public Sub New(ByVal Fixture As SiteFixture)
        Site = Fixture
    End Sub

    '院系、班级（代码为数字）、教师、学生，代码不重复；返回 {院系, 班级, 教师, 学生, 后缀}
    Private Function NewClass() As String()
        ' Next's upper bound is exclusive, so keys run from 10000000 to 99999998, always eight
        ' digits; a repeat between calls is unlikely but not ruled out.
        Dim Key As String = New Random().Next(10000000, 99999999).ToString
        Site.Sql("Insert Into SkyDepartMent (SkyDepart, SkyDID, ShowID) Values ('院系" & Key & "', 'D" & Key & "', 1);" & _
                 "Insert Into SkyClass (SkyCName, SkyCID, SkyDepart, SkyDID) Values ('班级" & Key & "', '" & Key & "', '院系" & Key & "', 'D" & Key & "');" & _
                 "Insert Into SkyTeacher (UserID, UserName, UserPwd, SkyDepart) Values ('T" & Key & "', '教师" & Key & "', 'pw', 'D" & Key & "');" & _
                 "Insert Into SkyStudent (UserID, UserName, UserPwd, SkyClass, SkyDepart) Values ('S" & Key & "', '学生" & Key & "', 'pw', '" & Key & "', 'D" & Key & "');")
        ' Callers index this array: 0 is the department code, 1 the numeric class code, 2 the
        ' teacher ID, 3 the student ID, and 4 the bare key that suffixes the display names, such
        ' as 班级 plus key.
        Return {"D" & Key, Key, "T" & Key, "S" & Key, Key}
    End Function

    '课程，SkyCT 与 Admin_CourseInfo 写入的相同：节次!课程编号!课程名称!教师!教室@…（节次：星期、第几节）
    Private Sub NewCourse(ByVal Term As String, ByVal ClassID As String, ByVal Teacher As String, ByVal Name As String, ByVal ParamArray Slots() As String)
        Dim CID As String = "C" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' Each slot becomes one @-joined entry, so slots "13" and "35" give
        ' "13!C…!数据结构!teacher!一号楼@35!C…!数据结构!teacher!一号楼".
        Dim CT As String = String.Join("@", Slots.Select(Function(Slot) Slot & "!" & CID & "!" & Name & "!" & Teacher & "!一号楼"))
        ' The teacher text goes into both UserID and UserName, SkyCHow gets the number of slots,
        ' and SkyDID is left empty.
        Site.Sql("Insert Into SkyCourse (SkyCID, SkyCName, SkyCNote, UserID, UserName, SkyTerm, SkyDID, SkyClass, SkyRoom, SkyCT, SkyCHow, SkyCType, SkyCWeek, SkyCSDate, SkyCEDate) " & _
                 "Values ('" & CID & "', '" & Name & "', '', '" & Teacher & "', '" & Teacher & "', '" & Term & "', '', '" & ClassID & "', '一号楼', '" & CT & "', " & Slots.Length & ", 0, 0, '', '');")
    End Sub

    '课程表中第 Period 节那一行
    Private Shared Function Row(ByVal Html As String, ByVal Period As Integer) As String
        ' Singleline lets the dot cross line breaks, and the lazy .*? stops at the first </tr>, so
        ' exactly one row is returned, or "" if there is none.
        Return Regex.Match(Html, "<tr><th>第" & Period & "节</th>.*?</tr>", RegexOptions.Singleline).Value
    End Function

    '页面上学期列表选中的学期
    Private Shared Function ChosenTerm(ByVal Html As String) As String
        ' A failed match gives an empty group value, so a page with no selected term yields "".
        Return Regex.Match(Html, "<option selected=""selected"" value=""(\d+)"">").Groups(1).Value
    End Function

    <Fact>
    Public Sub StudentSeesTheTimetableOfTheirClassThisTerm()
        Dim C As String() = NewClass()
        Dim Term As String = Site.Sql("Select ID From SkyTerm Where SkyMain=1;")
        NewCourse(Term, C(1), "教师" & C(4), "数据结构", "13", "35")
        ' Appending 9 gives a term ID other than the current one, so this course must not appear.
        NewCourse(Term & "9", C(1), "教师" & C(4), "别的学期", "14")
        Dim Html As String = Site.Login("1", C(3), "pw").Get("/StudentKB.aspx")
        Assert.Contains("开课学期：", Html)
        ' The ^ anchor pins slot "13" to the first day cell of row 3, and the next cell must be
        ' empty ("--").
        Assert.Matches("^<tr><th>第3节</th><td><div[^>]*>数据结构<br>教师" & C(4) & "<br>一号楼</div>\s*</td><td>--</td>", Row(Html, 3))
        ' Slot "35" lands in the third day cell of row 5, after two empty cells.
        Assert.Matches("^<tr><th>第5节</th><td>--</td><td>--</td><td><div[^>]*>数据结构<br>", Row(Html, 5))
        Assert.DoesNotContain("别的学期", Html)
    End Sub

    <Fact>
    Public Sub ClassTimetableIsPickedByDepartmentAndClassAndStacksCoursesOfOneSlot()
        Dim C As String() = NewClass()
        Dim Client As SiteClient = Site.LoginAdmin()
        ' The term the page selects by default is the one the courses are filed under.
        Dim Term As String = ChosenTerm(Client.Get("/TsCouserStudent.aspx"))
        NewCourse(Term, C(1), "教师甲", "高等数学", "21")
        NewCourse(Term, C(1), "教师乙", "大学英语", "21")
        ' Choosing the new department must fill the class list with the new class, shown by the
        ' next assertion.
        Client.PostBack("DrpYx", "DropTerm", Term, "DrpYx", C(0))
        Assert.Contains("<option value=""" & C(1) & """>班级" & C(4) & "</option>", Client.Html)
        ' The class is sent in the field named DropTeacher on this page.
        Client.Post(Client.Url, "DropTerm", Term, "DrpYx", C(0), "DropTeacher", C(1), "BtnOk", "显示课程表")
        Assert.Contains("开课班级：班级" & C(4), Client.Html)
        Dim First As String = Row(Client.Html, 1)
        Assert.Contains("高等数学<br>教师甲", First)
        Assert.Contains("大学英语<br>教师乙", First)
        ' Both courses share slot "21", so they stack in the second day cell, and the other six
        ' day cells of row 1 show "--".
        Assert.Equal(6, Regex.Matches(First, "<td>--</td>").Count)
    End Sub

    <Fact>
    Public Sub TeacherTimetableIsPickedByDepartmentAndTeacher()
        Dim C As String() = NewClass()
        Dim Client As SiteClient = Site.Login("2", C(2), "pw")
        Dim Term As String = ChosenTerm(Client.Get("/TsCouserTeacher.aspx"))
        NewCourse(Term, C(1), C(2), "操作系统", "72")
        Client.PostBack("DrpYx", "DropTerm", Term, "DrpYx", C(0))
        Assert.Contains("<option value=""" & C(2) & """>教师" & C(4) & "</option>", Client.Html)
        Client.Post(Client.Url, "DropTerm", Term, "DrpYx", C(0), "DropTeacher", C(2), "BtnOk", "显示课程表")
        Assert.Contains("开课教师：教师" & C(4), Client.Html)
        ' Slot "72" is day 7, the last cell, hence the $ anchored after </tr>; the teacher cell
        ' shows the ID passed as teacher.
        Assert.Matches("<td><div[^>]*>操作系统<br>" & C(2) & "<br>一号楼</div>\s*</td></tr>$", Row(Client.Html, 2))
    End Sub

    <Fact>
    Public Sub ShowingATimetableWithoutAClassAsksToChoose()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim Term As String = ChosenTerm(Client.Get("/TsCouserStudent.aspx"))
        ' Department and class "0" mean nothing was chosen, so the page asks for a choice and
        ' draws no timetable.
        Client.Post(Client.Url, "DropTerm", Term, "DrpYx", "0", "DropTeacher", "0", "BtnOk", "显示课程表")
        Assert.Contains("请选择学期和班级", Client.Html)
        Assert.DoesNotContain("<td>--</td>", Client.Html)
    End Sub

    <Fact>
    Public Sub StudentSeesAndSavesTheirProfile()
        Dim C As String() = NewClass()
        Dim Client As SiteClient = Site.Login("1", C(3), "pw")
        Dim Html As String = Client.Get("/StudentMInfo.aspx")
        Assert.Contains("value=""" & C(3) & """ name=""TxtAddNum""", Html)
        Assert.Contains("value=""学生" & C(4) & """ name=""TextBox2""", Html)
        Assert.Contains("<option selected=""selected"" value=""" & C(1) & """>班级" & C(4) & "</option>", Html)
        Assert.Contains("确认修改", Html)
        Client.Post("/StudentMInfo.aspx", "TxtAddNum", C(3), "TextBox1", "newpw", "TextBox2", "新名字", "TextBox6", "13800000000", "TxtMZ", "汉", "BtnOk", "确认修改")
        Assert.Contains("修改" & C(3) & "成功", Client.Html)
        ' The columns come back joined by |. UserSex was never posted and reads 未添, and class and
        ' department keep their values.
        Assert.Equal("新名字|newpw|13800000000|汉|未添|" & C(1) & "|" & C(0), Site.Sql("Select UserName, UserPwd, UserTel, UserMZ, UserSex, SkyClass, SkyDepart From SkyStudent Where UserID='" & C(3) & "';"))
        ' Logging in with the new password proves the password was saved along with the name.
        Assert.Contains("value=""新名字"" name=""TextBox2""", Site.Login("1", C(3), "newpw").Get("/StudentMInfo.aspx"))
    End Sub

    <Fact>
    Public Sub StudentNumberShorterThanSevenIsRefused()
        Dim C As String() = NewClass()
        Dim Client As SiteClient = Site.Login("1", C(3), "pw")
        Client.Get("/StudentMInfo.aspx")
        ' The short number must block the whole save, checked by the name staying unchanged.
        Client.Post("/StudentMInfo.aspx", "TxtAddNum", "123", "TextBox2", "改不了", "BtnOk", "确认修改")
        Assert.Contains("学生编号必须是8位", Client.Html)
        Assert.Equal("学生" & C(4), Site.Sql("Select UserName From SkyStudent Where UserID='" & C(3) & "';"))
    End Sub

    <Fact>
    Public Sub TeacherSavesTheirProfileAndStaysOnIt()
        Dim C As String() = NewClass()
        Dim Client As SiteClient = Site.Login("2", C(2), "pw")
        Dim Html As String = Client.Get("/TeacherInfoM.aspx")
        ' The teacher's number is shown read-only, unlike the student's.
        Assert.Contains("value=""" & C(2) & """ readonly=""ReadOnly"" name=""TxtAddNum""", Html)
        Assert.Contains("<option selected=""selected"" value=""" & C(0) & """>院系" & C(4) & "</option>", Html)
        Client.Post("/TeacherInfoM.aspx", "TxtAddNum", C(2), "TextBox1", "pw", "TextBox2", "王老师", "TxtByxx", "软件工程", "BtnOk", "确认修改")
        ' After the alert the script sends the browser back to the same profile page by absolute
        ' URL.
        Assert.Contains("修改" & C(2) & "成功');window.location='" & Site.BaseUrl & "/TeacherInfoM.aspx'", Client.Html)
        ' The value posted as TxtByxx is stored in the SkyClass column, and the department stays
        ' C(0).
        Assert.Equal("王老师|软件工程|" & C(0), Site.Sql("Select UserName, SkyClass, SkyDepart From SkyTeacher Where UserID='" & C(2) & "';"))
    End Sub

    <Fact>
    Public Sub StudentOpeningTheTeacherProfileGetsTheirOwn()
        Dim C As String() = NewClass()
        Dim Client As SiteClient = Site.Login("1", C(3), "pw")
        Client.Get("/TeacherInfoM.aspx")
        ' A student opening the teacher profile ends up on their own student profile.
        Assert.EndsWith("/StudentMInfo.aspx", Client.Url)
        Assert.Contains("value=""" & C(3) & """ name=""TxtAddNum""", Client.Html)
    End Sub

End Class
