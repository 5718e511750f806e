Imports System.Net
Imports System.Text.RegularExpressions

'Students and teachers: batch creation, one by one add and edit, the lists with their search, bulk edit and delete.
<Collection("Site")>
Public Class AdminUserTests

    ''' <summary>
    ''' Drives the student and teacher admin pages through SiteClient as a browser would, then
    ''' checks both the returned HTML and the rows read back with Site.Sql. Each test makes its own
    ''' department, and classes where needed, with NewDepart, whose code comes from the shared
    ''' Counter, so tests on the one site and database do not collide on numbers. Page steps keep
    ''' the pages' order: a GET, then dropdown postbacks that fill dependent lists and the number
    ''' box, then the final post. BrowserFields and RowOf read the last page, so row edits and
    ''' deletes post the field names a browser would.
    ''' </summary>
    Private ReadOnly Site As SiteFixture
    ''' <summary>
    ''' Starts at a random multiple of ten from 10000 to 89980, so codes from separate runs against
    ''' the same database are unlikely to repeat. It is Shared because xUnit builds a new instance
    ''' for each test.
    ''' </summary>
    Private Shared Counter As Integer = New Random().Next(1000, 8999) * 10

    Public Sub New(ByVal Fixture As SiteFixture)
        Site = Fixture
    End Sub

    '新的院系编号（数字，各测试不重复）
    Public Shared Function NewCode() As String
        ' Interlocked.Increment keeps codes distinct even when tests run in parallel; e.g. a
        ' counter of 45670 gives "45671", then "45672".
        Return CStr(Threading.Interlocked.Increment(Counter))
    End Function

    '院系及其班级（Admin_Depart、Admin_Class 的数据）：返回院系编号，班级编号为 院系编号 & "01", "02" …
    Private Function NewDepart(ByVal Classes As Integer) As String
        Dim Depart As String = NewCode()
        ' The department and all its classes go to Site.Sql as one batch of statements. The name
        ' 院系 plus the code is what the list pages later show, e.g. <td title="45671">院系45671</td>.
        Dim Sql As String = "Insert Into SkyDepartMent (SkyDepart, SkyDID, ShowID) Values ('院系" & Depart & "', '" & Depart & "', 0);"
        For I As Integer = 1 To Classes
            ' A class code is the department code, a "0" and the index, so 45671 with two classes
            ' gives 4567101 and 4567102. An index of 10 or more would give a three-digit suffix.
            Sql &= "Insert Into SkyClass (SkyCName, SkyCID, SkyDepart, SkyDID) Values ('班级" & Depart & I & "', '" & Depart & "0" & I & "', '院系" & Depart & "', '" & Depart & "');"
        Next
        Site.Sql(Sql)
        Return Depart
    End Function

    '浏览器一并提交的表单项：文本框、多行文本框、选中的复选框和单选按钮；Extra 中的名称及其值优先
    Public Shared Function BrowserFields(ByVal Html As String, ByVal ParamArray Extra() As String) As String()
        Dim Names As New List(Of String)
        ' Only the names at even positions of Extra are collected, so a caller's value always wins
        ' over one scraped from the page; scraped fields are appended after Extra.
        For I As Integer = 0 To Extra.Length - 2 Step 2
            Names.Add(Extra(I))
        Next
        ' Extra is copied whole, so its values are sent exactly as given, without HTML decoding.
        Dim Fields As New List(Of String)(Extra)
        Dim Add = Sub(Name As String, Value As String)
                      ' Only Extra names are checked, so a name found twice in the page is sent
                      ' twice. Scraped values are HTML-decoded, as a browser would submit them.
                      If Not Names.Contains(Name) Then Fields.Add(Name) : Fields.Add(WebUtility.HtmlDecode(Value))
                  End Sub
        ' Matches only inputs whose markup starts with type="text", with any value attribute right
        ' after it and the name later; group 2 is the name and group 1 the value, empty when
        ' absent. Select lists are not gathered, so callers pass dropdowns such as DrpBj through
        ' Extra.
        For Each M As Match In Regex.Matches(Html, "<input type=""text""(?: value=""([^""]*)"")?[^>]* name=""([^""]+)""")
            Add(M.Groups(2).Value, M.Groups(1).Value)
        Next
        ' The attribute order must be name, checked, value. Unchecked boxes and radios are left
        ' out, as in a browser post.
        For Each M As Match In Regex.Matches(Html, "<input [^>]*type=""(?:checkbox|radio)"" name=""([^""]+)"" checked=""checked"" value=""([^""]*)""")
            Add(M.Groups(1).Value, M.Groups(2).Value)
        Next
        For Each M As Match In Regex.Matches(Html, "<textarea name=""([^""]+)""[^>]*>([^<]*)</textarea>")
            ' A browser drops a newline right after the opening textarea tag, so a leading line
            ' feed is trimmed to post the same text.
            Add(M.Groups(1).Value, M.Groups(2).Value.TrimStart(ControlChars.Lf))
        Next
        Return Fields.ToArray
    End Function

    '表格中含有 Text 单元格的那一行的控件名前缀，如 "DataArtList$ctl02"
    Public Shared Function RowOf(ByVal Html As String, ByVal Text As String) As String
        ' Splitting on "<tr" gives one chunk per table row. The first chunk whose cell text is
        ' exactly Text is taken, and its first DataArtList$ctlNN$ control name gives the prefix,
        ' e.g. "DataArtList$ctl02", to which callers add "$Textbox1" or "$ChkSelect".
        For Each Row As String In Html.Split(New String() {"<tr"}, StringSplitOptions.None)
            ' If that row holds no such control, the failed match yields an empty string; if no
            ' row has the text, Nothing is returned.
            If Row.Contains(">" & Text & "<") Then Return Regex.Match(Row, "name=""(DataArtList\$ctl\d+)\$").Groups(1).Value
        Next
        Return Nothing
    End Function

    '按班级批量增加学生（StudentAuto.aspx），返回提交后的页面
    Private Function AutoStudents(ByVal Admin As SiteClient, ByVal Depart As String, ByVal ClassID As String, ByVal First As String, ByVal Last As String) As String
        ' The GET loads the page. The department postback fills the class list, and the class
        ' postback fills TxtAddNum with the class code, which the assertion checks before the
        ' final post.
        Admin.Get("/StudentAuto.aspx")
        Admin.PostBack("DrpSearch", "DrpSearch", Depart)
        Admin.PostBack("DrpBj", "DrpSearch", Depart, "DrpBj", ClassID)
        Assert.Contains("value=""" & ClassID & """ name=""TxtAddNum""", Admin.Html)
        ' TxtAddNum carries the class code as the number prefix, and TxtSNum to TxtENum give the
        ' sequence range. The other fields are profile values checked later, such as UserMZ and
        ' UserIn.
        Return Admin.Post("/StudentAuto.aspx", "DrpSearch", Depart, "DrpBj", ClassID, "TxtAddNum", ClassID, "TxtSNum", First, "TxtENum", Last, _
                          "TxtXZ", "4", "TxtXL", "本科", "TxtMZ", "汉", "TxtInDate", "2026-9-1", "BtnOk", "批量增加")
    End Function

    <Fact>
    Public Sub BatchAddCreatesNumberedStudentsOfAClassOnlyOnce()
        ' There are two classes: the first takes the repeated batch, and the second takes a batch
        ' whose numbers start high.
        Dim Depart As String = NewDepart(2)
        Dim ClassID As String = Depart & "01"
        Dim Admin As SiteClient = Site.LoginAdmin()
        AutoStudents(Admin, Depart, ClassID, "1", "3")
        Assert.Contains("成功数量:3人", Admin.Html)
        Assert.Contains("window.location='Admin_Student.aspx'", Admin.Html)
        ' Student 03 of class 4567101 gets user ID, password and name all equal to 456710103. The
        ' expected value is the selected columns joined by "|".
        Assert.Equal(ClassID & "03|" & ClassID & "03|" & ClassID & "03|" & Depart & "|" & ClassID & "|汉|2026-9-1", _
                     Site.Sql("Select UserID, UserPwd, UserName, SkyDepart, SkyClass, UserMZ, UserIn From SkyStudent Where UserID='" & ClassID & "03';"))
        ' SkyAutoNum holds the number of students the batch added, 3 here.
        Assert.Equal("3", Site.Sql("Select SkyAutoNum From SkyClass Where SkyCID='" & ClassID & "';"))
        ' Login type "1" is a student; the new account logs in with its number as both ID and
        ' password.
        Assert.Contains(ClassID & "02（学生）", Site.Login("1", ClassID & "02", ClassID & "02").Html)

        AutoStudents(Admin, Depart, ClassID, "4", "5")
        ' A second batch for the same class is refused and adds nobody, so the class count stays
        ' 3.
        Assert.Contains("不能在使用此功能增加本班级", Admin.Html)
        Assert.Equal("3", Site.Sql("Select Count(*) From SkyStudent Where SkyClass='" & ClassID & "';"))

        '序号超过 100、不从 1 开始：提示和班级记下的是实际增加的人数
        AutoStudents(Admin, Depart, Depart & "02", "100", "101")
        ' \n here is a literal backslash and n inside the page's alert text, not a line break.
        Assert.Contains("增加2个学生信息!\n成功数量:2人", Admin.Html)
        Assert.Equal("2", Site.Sql("Select SkyAutoNum From SkyClass Where SkyCID='" & Depart & "02';"))
    End Sub

    <Fact>
    Public Sub StudentListSearchesAClassSavesEditedRowsAndDeletesCheckedOnes()
        Dim Depart As String = NewDepart(1)
        Dim ClassID As String = Depart & "01"
        Dim Admin As SiteClient = Site.LoginAdmin()
        AutoStudents(Admin, Depart, ClassID, "1", "2")
        Admin.Get("/Admin_Student.aspx")
        ' The department postback fills the class dropdown, so DrpBj can be posted with a class
        ' the page knows.
        Admin.PostBack("DrpSearch", "DrpSearch", Depart)
        Admin.Post("/Admin_Student.aspx", "DrpSearch", Depart, "DrpBj", ClassID, "DrpType", "UserName", "TxtKeyWord", "", "BtnSearchyx", "查询")
        ' Each listed row has one ChkSelect checkbox, so counting them counts rows: the two
        ' students of the class.
        Assert.Equal(2, Regex.Matches(Admin.Html, "\$ChkSelect""").Count)
        Assert.Contains("<td title=""" & Depart & """>院系" & Depart & "</td>", Admin.Html)
        Assert.Contains("<td title=""" & ClassID & """>班级" & Depart & "1</td>", Admin.Html)

        Dim Row As String = RowOf(Admin.Html, ClassID & "01")
        ' Every row's text boxes go back with the save, as from a browser, so the page reports
        ' both rows updated while only row 01 carries new values.
        Admin.Post("/admin_student.aspx", BrowserFields(Admin.Html, Row & "$Textbox1", "王五", Row & "$Textbox2", "男", Row & "$Textbox3", "回", "BtnSave", "保存本页修改"))
        Assert.Contains("成功更新〖2〗条", Admin.Html)
        Assert.Equal("王五|男|回|2026-9-1", Site.Sql("Select UserName, UserSex, UserMZ, UserIn From SkyStudent Where UserID='" & ClassID & "01';"))
        ' Row 02 was posted unchanged and keeps the batch default, its name equal to its number.
        Assert.Equal(ClassID & "02", Site.Sql("Select UserName From SkyStudent Where UserID='" & ClassID & "02';"))

        ' A fresh GET gives the unsearched list; row 02 is found again by its number.
        Admin.Get("/admin_student.aspx")
        ' The delete link is posted with only row 02's box checked, so only that student is
        ' removed.
        Admin.PostBack("LnkBDelete", RowOf(Admin.Html, ClassID & "02") & "$ChkSelect", "on")
        Assert.Contains("删除学生信息成功", Admin.Html)
        Assert.Equal(ClassID & "01", Site.Sql("Select UserID From SkyStudent Where SkyClass='" & ClassID & "';"))
    End Sub

    <Fact>
    Public Sub StudentListSearchesByKeywordAndFromTheWholeList()
        Dim Depart As String = NewDepart(1)
        Dim ClassID As String = Depart & "01"
        Dim Admin As SiteClient = Site.LoginAdmin()
        AutoStudents(Admin, Depart, ClassID, "1", "2")
        Admin.Get("/Admin_Student.aspx")
        ' "0" in both dropdowns searches the whole list rather than one department or class.
        ' DrpType chooses the column matched against TxtKeyWord.
        Admin.Post("/Admin_Student.aspx", "DrpSearch", "0", "DrpBj", "0", "DrpType", "UserID", "TxtKeyWord", ClassID & "02", "BtnSearchyx", "查询")
        Assert.Equal(1, Regex.Matches(Admin.Html, "\$ChkSelect""").Count)
        Assert.Contains(">" & ClassID & "02<", Admin.Html)
        Dim ID As String = Site.Sql("Select ID From SkyStudent Where UserID='" & ClassID & "01';")
        ' "id" matches the table's ID column, read from the database, and finds student 01 only.
        Admin.Post("/Admin_Student.aspx", "DrpSearch", "0", "DrpBj", "0", "DrpType", "id", "TxtKeyWord", ID, "BtnSearchyx", "查询")
        Assert.Equal(1, Regex.Matches(Admin.Html, "\$ChkSelect""").Count)
        Assert.Contains(">" & ClassID & "01<", Admin.Html)
    End Sub

    <Fact>
    Public Sub StudentIsAddedWithItsProfileAndMovedToAnotherClass()
        Dim Depart As String = NewDepart(2)
        Dim Number As String = Depart & "0177"
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/Admin_Student.aspx")
        ' Posting the list's add link as the event target opens the info page in add mode, shown
        ' by its 确认增加 button.
        Admin.Post("/Admin_StudentInfo.aspx", "__EVENTTARGET", "LnkBAdd", "__EVENTARGUMENT", "")
        Assert.Contains("确认增加", Admin.Html)
        Admin.PostBack("DrpSearch", "DrpSearch", Depart)
        Admin.PostBack("DrpBj", "DrpSearch", Depart, "DrpBj", Depart & "01")
        Assert.Contains("value=""" & Depart & "01"" name=""TxtAddNum""", Admin.Html)
        ' Number is the department code plus 0177, e.g. 456710177. Only the fields given here are
        ' posted.
        Admin.Post("/Admin_StudentInfo.aspx", "DrpSearch", Depart, "DrpBj", Depart & "01", "TxtAddNum", Number, "TextBox2", "赵六", "TextBox4", "女", "TextBox6", "13800000000", "TxtMZ", "汉", "BtnOk", "确认增加")
        Assert.Contains("增加" & Number & "成功", Admin.Html)
        Assert.Contains("window.location='Admin_Student.aspx'", Admin.Html)
        ' The password defaults to the number, and WorkDw, which was not posted, is stored as 未添.
        Assert.Equal(Depart & "|" & Depart & "01|" & Number & "|赵六|女|13800000000|汉|未添", _
                     Site.Sql("Select SkyDepart, SkyClass, UserPwd, UserName, UserSex, UserTel, UserMZ, WorkDw From SkyStudent Where UserID='" & Number & "';"))

        Dim ID As String = Site.Sql("Select ID From SkyStudent Where UserID='" & Number & "';")
        Admin.Get("/Admin_StudentInfo.aspx?ID=" & ID)
        Assert.Contains("确认修改", Admin.Html)
        Assert.Contains("value=""赵六""", Admin.Html)
        ' In edit mode the class dropdown is preselected with the student's current class.
        Assert.Contains("selected=""selected"" value=""" & Depart & "01""", Admin.Html)
        ' The class change is posted back on its own first, as when a browser's dropdown changes.
        ' The save then posts the whole form with class 02 and a new password in TextBox1.
        Admin.PostBack("DrpBj", BrowserFields(Admin.Html, "DrpBj", Depart & "02"))
        Admin.Post("/Admin_StudentInfo.aspx?ID=" & ID, BrowserFields(Admin.Html, "DrpBj", Depart & "02", "TxtAddNum", Number, "TextBox1", "newpw", "BtnOk", "确认修改"))
        Assert.Contains("修改" & Number & "成功", Admin.Html)
        ' The row keeps its ID and name while its class and password change.
        Assert.Equal(Depart & "02|newpw|赵六|女", Site.Sql("Select SkyClass, UserPwd, UserName, UserSex From SkyStudent Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub StudentWithoutAClassOrWithAShortNumberIsRefused()
        Dim Depart As String = NewDepart(1)
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/Admin_StudentInfo.aspx")
        ' The number has the usual length, so this refusal comes from the class dropdowns left at
        ' "0".
        Admin.Post("/Admin_StudentInfo.aspx", "DrpSearch", "0", "DrpBj", "0", "TxtAddNum", Depart & "0199", "BtnOk", "确认增加")
        Assert.Contains("必须选择学生班级等信息", Admin.Html)
        Admin.PostBack("DrpSearch", "DrpSearch", Depart)
        Admin.PostBack("DrpBj", "DrpSearch", Depart, "DrpBj", Depart & "01")
        ' With a class chosen, the five-character number is refused.
        Admin.Post("/Admin_StudentInfo.aspx", "DrpSearch", Depart, "DrpBj", Depart & "01", "TxtAddNum", "12345", "BtnOk", "确认增加")
        Assert.Contains("学生编号必须是8位", Admin.Html)
        ' Neither attempt stored a student in the department.
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyStudent Where SkyDepart='" & Depart & "';"))
    End Sub

    <Fact>
    Public Sub StudentListNeedsALogin()
        ' A client that never logged in gets the login page link instead of the list.
        Dim Html As String = New SiteClient(Site.BaseUrl).Get("/Admin_Student.aspx")
        Assert.Contains("/admin/skyLogin.aspx", Html)
        Assert.DoesNotContain("DataArtList", Html)
    End Sub

    '批量增加教师（Admin_TeacherAuto.aspx）：编号为 院系编号 & 四位序号
    Private Function AutoTeachers(ByVal Admin As SiteClient, ByVal Depart As String, ByVal First As String, ByVal Last As String) As String
        Admin.Get("/Admin_TeacherAuto.aspx")
        Admin.PostBack("DrpSearch", "DrpSearch", Depart)
        ' Teachers have no class step: the department postback alone fills TxtAddNum with the
        ' department code.
        Assert.Contains("value=""" & Depart & """ name=""TxtAddNum""", Admin.Html)
        ' TxtByxx is the subject, stored in SkyClass. Sequence numbers are padded to four digits,
        ' so 1 becomes the department code plus 0001.
        Return Admin.Post("/Admin_TeacherAuto.aspx", "DrpSearch", Depart, "TxtByxx", "数学", "TxtAddNum", Depart, "TxtSNum", First, "TxtENum", Last, _
                          "TxtXZ", "", "TxtXL", "硕士", "TxtMZ", "汉", "TxtInDate", "2020-7-1", "BtnOk", "批量增加")
    End Function

    <Fact>
    Public Sub BatchAddCreatesNumberedTeachersWhoLogIn()
        ' NewDepart(0) adds a department with no classes, since teachers are filed only by
        ' department.
        Dim Depart As String = NewDepart(0)
        Dim Admin As SiteClient = Site.LoginAdmin()
        AutoTeachers(Admin, Depart, "1", "2")
        Assert.Contains("成功数量:2人", Admin.Html)
        Assert.Contains("window.location='Admin_Teacher.aspx'", Admin.Html)
        ' Password and name equal the number, and SkyClass holds the subject 数学.
        Assert.Equal(Depart & "0002|" & Depart & "0002|" & Depart & "|数学|硕士|2020-7-1", _
                     Site.Sql("Select UserPwd, UserName, SkyDepart, SkyClass, UserCS, UserIn From SkyTeacher Where UserID='" & Depart & "0002';"))
        ' Login type "2" is a teacher.
        Assert.Contains(Depart & "0001（教师）", Site.Login("2", Depart & "0001", Depart & "0001").Html)

        '序号超过 1000、不从 1 开始
        AutoTeachers(Admin, Depart, "1000", "1001")
        Assert.Contains("增加2个教师信息!\n成功数量:2人", Admin.Html)
        ' 1001 already has four digits, so the number is the department code plus 1001. Unlike
        ' students, a second teacher batch for the same department is accepted.
        Assert.Equal("1", Site.Sql("Select Count(*) From SkyTeacher Where UserID='" & Depart & "1001';"))
    End Sub

    <Fact>
    Public Sub TeacherListSearchesADepartmentSavesEditedRowsAndDeletesCheckedOnes()
        Dim Depart As String = NewDepart(0)
        Dim Admin As SiteClient = Site.LoginAdmin()
        AutoTeachers(Admin, Depart, "1", "2")
        Admin.Get("/Admin_Teacher.aspx")
        Admin.Post("/Admin_Teacher.aspx", "DrpSearch", Depart, "DrpType", "UserName", "TxtKeyWord", "", "BtnSearchyx", "查询")
        Assert.Equal(2, Regex.Matches(Admin.Html, "\$ChkSelect""").Count)
        Assert.Contains("<td title=""" & Depart & """>院系" & Depart & "</td>", Admin.Html)

        Dim Row As String = RowOf(Admin.Html, Depart & "0001")
        ' On a teacher row Textbox4 edits the subject in SkyClass. Both rows are posted, hence 2
        ' updated.
        Admin.Post("/admin_teacher.aspx", BrowserFields(Admin.Html, Row & "$Textbox1", "钱老师", Row & "$Textbox4", "物理", "BtnSave", "保存本页修改"))
        Assert.Contains("成功更新〖2〗条", Admin.Html)
        Assert.Equal("钱老师|物理|2020-7-1", Site.Sql("Select UserName, SkyClass, UserIn From SkyTeacher Where UserID='" & Depart & "0001';"))

        Admin.Get("/admin_teacher.aspx")
        ' Only row 0002's checkbox is sent, so row 0001 survives.
        Admin.PostBack("LnkBDelete", RowOf(Admin.Html, Depart & "0002") & "$ChkSelect", "on")
        Assert.Contains("删除教师信息成功", Admin.Html)
        Assert.Equal(Depart & "0001", Site.Sql("Select UserID From SkyTeacher Where SkyDepart='" & Depart & "';"))
    End Sub

    <Fact>
    Public Sub TeacherIsAddedAndEditedFromTheList()
        Dim Depart As String = NewDepart(0)
        Dim Number As String = Depart & "0099"
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/Admin_Teacher.aspx")
        Admin.Post("/Admin_TeacherInfo.aspx", "__EVENTTARGET", "LnkBAdd", "__EVENTARGUMENT", "")
        Assert.Contains("确认增加", Admin.Html)
        Admin.PostBack("DrpSearch", "DrpSearch", Depart)
        Assert.Contains("value=""" & Depart & """ name=""TxtAddNum""", Admin.Html)
        ' Number is the department code plus 0099.
        Admin.Post("/Admin_TeacherInfo.aspx", "DrpSearch", Depart, "TxtAddNum", Number, "TxtByxx", "化学", "TextBox2", "孙老师", "TextBox4", "男", "BtnOk", "确认增加")
        Assert.Contains("增加" & Number & "成功", Admin.Html)
        Assert.Contains("window.location='Admin_Teacher.aspx'", Admin.Html)
        ' The password defaults to the number, and UserTel, which was not posted, is stored as 未添.
        Assert.Equal(Depart & "|化学|" & Number & "|孙老师|男|未添", _
                     Site.Sql("Select SkyDepart, SkyClass, UserPwd, UserName, UserSex, UserTel From SkyTeacher Where UserID='" & Number & "';"))

        Admin.Get("/Admin_Teacher.aspx")
        Admin.Post("/Admin_Teacher.aspx", "DrpSearch", "0", "DrpType", "UserID", "TxtKeyWord", Number, "BtnSearchyx", "查询")
        ' The row's ctl00 link opens the edit page; the URL check confirms it carries the row's
        ' database ID and Action=Modify.
        Admin.PostBack(RowOf(Admin.Html, Number) & "$ctl00")
        Dim ID As String = Site.Sql("Select ID From SkyTeacher Where UserID='" & Number & "';")
        Assert.EndsWith("/Admin_TeacherInfo.aspx?ID=" & ID & "&Action=Modify", Admin.Url)
        Assert.Contains("value=""孙老师""", Admin.Html)
        Assert.Contains("确认修改", Admin.Html)
        ' Name and password change, while department, number and sex stay as added.
        Admin.Post("/Admin_TeacherInfo.aspx?ID=" & ID & "&Action=Modify", BrowserFields(Admin.Html, "TextBox2", "孙老师二", "TextBox1", "tpw", "BtnOk", "确认修改"))
        Assert.Contains("修改" & Number & "成功", Admin.Html)
        Assert.Equal(Depart & "|" & Number & "|tpw|孙老师二|男", Site.Sql("Select SkyDepart, UserID, UserPwd, UserName, UserSex From SkyTeacher Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub TeacherWithAShortNumberIsRefused()
        Dim Client As New SiteClient(Site.BaseUrl)
        Client.Get("/Admin_TeacherInfo.aspx")
        ' The three-character number "T12" is refused with the eight-digit message.
        Client.Post("/Admin_TeacherInfo.aspx", "DrpSearch", "0", "TxtAddNum", "T12", "TextBox2", "短编号老师", "BtnOk", "确认增加")
        Assert.Contains("教师编号必须是8位", Client.Html)
        ' The name is used only by this test, so a zero count shows nothing was stored.
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyTeacher Where UserName='短编号老师';"))
    End Sub

    <Fact>
    Public Sub TeacherListIsForAdministratorsOnly()
        Dim Depart As String = NewDepart(0)
        ' One teacher, numbered with the department code plus 0001, is batch-created so there is
        ' an account to log in with.
        AutoTeachers(Site.LoginAdmin(), Depart, "1", "1")
        Dim Teacher As SiteClient = Site.Login("2", Depart & "0001", Depart & "0001")
        Dim Html As String = Teacher.Get("/Admin_Teacher.aspx")
        Assert.Contains("必须是管理员", Html)
        ' A teacher is sent to the news admin page instead, and that page does show its own list.
        Assert.Contains("window.location='/admin/news/Admin_News.aspx'", Html)
        Assert.DoesNotContain("DataArtList", Html)
        Assert.Contains("DataArtList", Teacher.Get("/admin/news/Admin_News.aspx"))
    End Sub

End Class
