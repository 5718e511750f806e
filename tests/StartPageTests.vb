'The site's start: front page, login of each user type, the home page's menu, the login check, logout.
<Collection("Site")>
Public Class StartPageTests

    ''' <summary>
    ''' Fixture shared by every test in the xUnit "Site" collection, so all these tests use one site
    ''' and one database, and rows or log entries from one test are still there in the next.
    ''' </summary>
    Private ReadOnly Site As SiteFixture

    Public Sub New(ByVal Fixture As SiteFixture)
        Site = Fixture
    End Sub

    <Fact>
    Public Sub FrontPageShowsTheTrialNoticeAndEnds()
        Dim Html As String = New SiteClient(Site.BaseUrl).Get("/Index.aspx")
        Assert.Contains("试用版本", Html)
        ' A form on the front page would mean it offers input, but it must only show the trial
        ' notice.
        Assert.DoesNotContain("<form", Html)
    End Sub

    <Fact>
    Public Sub PagesAreFoundInAnyCase()
        ' The login page is identified by its BtnLogin control, so an upper-case path with a query
        ' string must still reach it.
        Assert.Contains("BtnLogin", New SiteClient(Site.BaseUrl).Get("/ADMIN/SKYLOGIN.ASPX?x=1"))
    End Sub

    <Fact>
    Public Sub AdministratorLogsInToTheHomePageWithTheWholeMenu()
        ' The admin's type-3 log rows are counted first, because other tests also log the admin
        ' in; if 4 rows exist before, the check below expects "5".
        Dim Before As Integer = CInt(Site.Sql("Select Count(*) From SkyLoginLog Where UserName='admin' And UserType=3;"))
        Dim Client As SiteClient = Site.LoginAdmin()
        Assert.EndsWith("/admin/skyDefault.aspx", Client.Url)
        Assert.Contains("admin（管理员）", Client.Html)
        Assert.Contains("学期管理", Client.Html)
        Assert.Contains("Admin_Exit.aspx", Client.Html)
        ' Site.Sql returns text, so the expected count is compared as a string.
        Assert.Equal((Before + 1).ToString, Site.Sql("Select Count(*) From SkyLoginLog Where UserName='admin' And UserType=3;"))
    End Sub

    <Fact>
    Public Sub StudentAndTeacherLogInByNumberOrNameAndSeeTheirOwnMenu()
        Site.Sql("Insert Into SkyStudent (UserID, UserName, UserPwd, SkyClass, SkyDepart) Values ('S001', '张三', 'pw1', 'C01', 'D01');" & _
                 "Insert Into SkyTeacher (UserID, UserName, UserPwd) Values ('T001', '李老师', 'pw2');")
        ' The first argument is the user type: 1 gives the student label and 2 the teacher label,
        ' and the admin's log rows carry type 3.
        Dim Student As SiteClient = Site.Login("1", "S001", "pw1")
        Assert.Contains("张三（学生）", Student.Html)
        Assert.Contains("我的成绩", Student.Html)
        Assert.DoesNotContain("学期管理", Student.Html)
        Dim Teacher As SiteClient = Site.Login("2", "李老师", "pw2")
        Assert.Contains("李老师（教师）", Teacher.Html)
        Assert.Contains("题库管理", Teacher.Html)
        Assert.DoesNotContain("我的成绩", Teacher.Html)
        Assert.DoesNotContain("学期管理", Teacher.Html)
    End Sub

    <Fact>
    Public Sub WrongPasswordOrWrongUserTypeIsRefused()
        Dim Client As SiteClient = Site.Login("3", "admin", "wrong")
        Assert.Contains("window.alert(", Client.Html)
        Assert.EndsWith("/admin/skyLogin.aspx", Client.Url)
        ' Correct admin credentials sent with student type 1 are refused, so the user type is part
        ' of the check.
        Assert.EndsWith("/admin/skyLogin.aspx", Site.Login("1", "admin", "admin").Url)
    End Sub

    <Fact>
    Public Sub PageVisitedWithoutLoginSendsToTheLoginPage()
        Dim Client As New SiteClient(Site.BaseUrl)
        Dim Html As String = Client.Get("/admin/skyDefault.aspx")
        ' Only the returned body is checked for the login path, and it must not contain the admin
        ' menu.
        Assert.Contains("/admin/skyLogin.aspx", Html)
        ' The alert comes before any page markup: only the header tells the browser it is UTF-8.
        Assert.Equal("text/html; charset=utf-8", Client.ContentType)
        Assert.DoesNotContain("学期管理", Html)
    End Sub

    <Fact>
    Public Sub LoggingOutEndsTheSession()
        Dim Client As SiteClient = Site.LoginAdmin()
        Client.Get("/Admin_Exit.aspx")
        Assert.EndsWith("/admin/skyLogin.aspx", Client.Url)
        ' Asking for the home page again proves the session is gone, not just that logout
        ' redirected once.
        Assert.DoesNotContain("学期管理", Client.Get("/admin/skyDefault.aspx"))
    End Sub

End Class
