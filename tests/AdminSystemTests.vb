Imports System.IO
Imports System.Text.RegularExpressions

'System pages: notices, menu, banner, settings, login log, database maintenance, Show, about and help.
<Collection("Site")>
Public Class AdminSystemTests

    ''' <summary>
    ''' Shared fixture for the "Site" xUnit collection; every test in this class logs in, reads
    ''' BaseUrl and runs SQL through it, so all tests work against one database and make their rows
    ''' distinct with AdminUserTests.NewCode.
    ''' </summary>
    Private ReadOnly Site As SiteFixture

    Public Sub New(ByVal Fixture As SiteFixture)
        Site = Fixture
    End Sub

    '一名教师（Admin_TeacherInfo.aspx 增加），编号与密码相同，返回编号
    Private Function NewTeacher() As String
        ' The same string serves as the teacher's number and password, which is why callers log in
        ' with Login("2", Number, Number).
        Dim Number As String = "T" & AdminUserTests.NewCode() & "00"
        ' No login step comes before the add, so this helper depends on the teacher page accepting
        ' the post from a fresh client.
        Dim Client As New SiteClient(Site.BaseUrl)
        Client.Get("/Admin_TeacherInfo.aspx")
        Client.Post("/Admin_TeacherInfo.aspx", "DrpSearch", "0", "TxtAddNum", Number, "BtnOk", "确认增加")
        ' The success message contains the new number, so the check is tied to this teacher and
        ' not to an earlier one.
        Assert.Contains("增加" & Number & "成功", Client.Html)
        Return Number
    End Function

    '发布一条公告（Admin_NewsM.aspx），返回其编号
    Private Function AddNews(ByVal Admin As SiteClient, ByVal Title As String) As String
        Admin.Get("/admin/news/Admin_News.aspx")
        ' The add link is a postback that redirects to the editor; the URL check confirms the
        ' client followed that redirect.
        Admin.PostBack("LnkBAdd")
        Assert.EndsWith("/admin/news/Admin_NewsM.aspx", Admin.Url)
        ' The editor pre-fills the publisher with the logged-in name, which the caller later finds
        ' stored as SkyUser 'admin'.
        Assert.Contains("value=""admin""", Admin.Html)
        ' The posted form is built from the editor's own HTML plus these overrides. TxtNote
        ' carries an attachment path under /upload/ that the attachment test expects as a download
        ' link.
        Admin.Post("/admin/news/Admin_NewsM.aspx", AdminUserTests.BrowserFields(Admin.Html, "TxtTitle", Title, "TxtInfo", "公告内容 " & Title, "TxtNote", "/upload/" & Title & ".doc", "BtnOpr", "确认发布"))
        Assert.Contains("发布信息成功", Admin.Html)
        Assert.Contains("window.location='Admin_News.aspx'", Admin.Html)
        ' The title holds a fresh code, so this lookup finds exactly one notice and returns its ID
        ' as text.
        Return Site.Sql("Select ID From SkyNews Where SkyName='" & Title & "';")
    End Function

    <Fact>
    Public Sub HomePageOpensTheNoticeListWhichShowsTheTrialNotice()
        Dim Admin As SiteClient = Site.LoginAdmin()
        ' The home page is a frame set, and its main frame loads the notice list.
        Assert.Contains("<iframe name=""main"" src=""/admin/news/Admin_News.aspx""", Admin.Html)
        Dim Html As String = Admin.Get("/admin/news/Admin_News.aspx")
        Assert.Contains("id=""DataArtList""", Html)
        Assert.Contains("<script language='javascript' src='/js/lanvevanMove.js'></script>", Html)
        Assert.Contains("setTexttoDiv(""系统提示您:您正在使用的系统是[", Html)
    End Sub

    <Fact>
    Public Sub NoticeIsPublishedEditedShownWithItsViewCountAndDeleted()
        Dim Title As String = "公告" & AdminUserTests.NewCode()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim ID As String = AddNews(Admin, Title)
        ' Site.Sql joins the columns of the row with "|". A new notice stores publisher admin and
        ' a view count (Flux) of 0.
        Assert.Equal("admin|0", Site.Sql("Select SkyUser, Flux From SkyNews Where ID=" & ID & ";"))
        Dim Html As String = Admin.Get("/admin/news/Admin_News.aspx")
        Assert.Contains("<a href=""DisplayInfo.aspx?ID=" & ID & """>" & Title & "</a>", Html)

        ' Passing ?ID= switches the editor from add mode to edit mode.
        Admin.Get("/admin/news/Admin_NewsM.aspx?ID=" & ID)
        Assert.Contains("修改信息", Admin.Html)
        ' An empty TxtNote removes the attachment, so SkyNote is checked as empty below and the
        ' page later shows that there is no attachment.
        Admin.Post("/admin/news/Admin_NewsM.aspx?ID=" & ID, AdminUserTests.BrowserFields(Admin.Html, "TxtTitle", Title & "改", "TxtInfo", "新的内容", "TxtNote", "", "BtnOpr", "确认修改"))
        Assert.Contains("修改信息成功", Admin.Html)
        Assert.Equal(Title & "改|新的内容|admin|", Site.Sql("Select SkyName, SkyInfo, SkyUser, SkyNote From SkyNews Where ID=" & ID & ";"))

        Dim Visitor As New SiteClient(Site.BaseUrl)
        Visitor.Get("/admin/news/DisplayInfo.aspx?ID=" & ID)
        ' Two visits leave a gap of one between the shown count and the stored count. The first
        ' visit shows 0 and stores 1; the second shows 1 and stores 2, as the next asserts
        ' confirm.
        Html = Visitor.Get("/admin/news/DisplayInfo.aspx?ID=" & ID)
        Assert.Contains("<h3>" & Title & "改</h3>", Html)
        Assert.Contains("浏览次数：1", Html)
        Assert.Contains("附件：无", Html)
        Assert.Equal("2", Site.Sql("Select Flux From SkyNews Where ID=" & ID & ";"))

        Admin.Get("/admin/news/Admin_News.aspx")
        ' RowOf yields the grid-row prefix for this ID, and "$ChkSelect" with "on" is the field a
        ' browser sends for a ticked row checkbox.
        Admin.PostBack("LnkBDelete", AdminUserTests.RowOf(Admin.Html, ID) & "$ChkSelect", "on")
        Assert.Contains("删除系统信息成功", Admin.Html)
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyNews Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub NoticeWithAnAttachmentLinksToIt()
        Dim Title As String = "附件" & AdminUserTests.NewCode()
        Dim ID As String = AddNews(Site.LoginAdmin(), Title)
        ' An anonymous client can open the notice, and a non-empty TxtNote is rendered as a
        ' download link opening in a new window.
        Assert.Contains("<a href='/upload/" & Title & ".doc' target='_blank'>[下载]</a>", New SiteClient(Site.BaseUrl).Get("/admin/news/DisplayInfo.aspx?ID=" & ID))
    End Sub

    <Fact>
    Public Sub OthersReadNoticesButNeitherPublishNorDelete()
        Dim Title As String = "只读" & AdminUserTests.NewCode()
        Dim ID As String = AddNews(Site.LoginAdmin(), Title)
        Dim Number As String = NewTeacher()
        ' User type "2" is the one the login-log page labels as teacher.
        Dim Teacher As SiteClient = Site.Login("2", Number, Number)
        Dim Html As String = Teacher.Get("/admin/news/Admin_News.aspx")
        Assert.Contains(">" & Title & "</a>", Html)
        ' The teacher's delete postback is refused with a redirect back to the list, and the count
        ' check confirms the row is still there.
        Teacher.PostBack("LnkBDelete", AdminUserTests.RowOf(Html, ID) & "$ChkSelect", "on")
        Assert.Contains("必须是管理员", Teacher.Html)
        Assert.Contains("window.location='/admin/news/Admin_News.aspx'", Teacher.Html)
        Assert.Equal("1", Site.Sql("Select Count(*) From SkyNews Where ID=" & ID & ";"))
        ' Requesting the editor directly also sends a non-administrator back to the list.
        Assert.Contains("window.location='/admin/news/Admin_News.aspx'", Teacher.Get("/admin/news/Admin_NewsM.aspx"))
    End Sub

    '在首页“系统管理”组下的一个菜单项（第一页最前）
    Private Function NewMenu(ByVal Name As String) As String
        ' The row is written straight into the table with PiD 1 and ShowID -100, so it sorts ahead
        ' of the seeded entries on the first page of the menu editor. Np and NpAdmin are given
        ' values that the save test later expects unchanged.
        Site.Sql("Insert Into SkyMenu (PiD, NName, NtoolTip, NUrl, NTarget, ShowID, Np, NpAdmin) Values (1, '" & Name & "', '', '/skyHelp.aspx', 'main', -100, '3', '123');")
        Return Site.Sql("Select ID From SkyMenu Where NName='" & Name & "';")
    End Function

    <Fact>
    Public Sub MenuEntriesAreSavedInBulkAndShownOnTheHomePage()
        Dim Name As String = "菜单" & AdminUserTests.NewCode()
        Dim ID As String = NewMenu(Name)
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/Admin_Menu.aspx")
        Dim Row As String = AdminUserTests.RowOf(Admin.Html, ID)
        ' Only the name, tooltip and order boxes of this row are changed; every other field is
        ' posted back as the page rendered it, which is why the other columns still match
        ' afterwards.
        Admin.Post("/Admin_Menu.aspx", AdminUserTests.BrowserFields(Admin.Html, Row & "$Textbox2", Name & "改", Row & "$Textbox3", "帮助说明", Row & "$Textbox6", "-99", "BtnSave", "保存本页修改"))
        ' The page reports the number of rows that failed to update, and zero means the whole page
        ' saved.
        Assert.Contains("失败更新〖0〗条", Admin.Html)
        Assert.Equal("1|" & Name & "改|帮助说明|/skyHelp.aspx|main|-99|3|123", _
                     Site.Sql("Select PiD, NName, NtoolTip, NUrl, NTarget, ShowID, Np, NpAdmin From SkyMenu Where ID=" & ID & ";"))
        ' A seeded row holds its original name and URL after the bulk save.
        Assert.Equal("班级名单|/report_Class.aspx", Site.Sql("Select NName, NUrl From SkyMenu Where ID=1101;"))
        ' A fresh login rebuilds the home menu, where the tooltip is rendered as the link title.
        Assert.Contains("title=""帮助说明"">" & Name & "改</a>", Site.LoginAdmin().Html)
    End Sub

    <Fact>
    Public Sub MenuRowWithANonNumberOrderIsNotSaved()
        Dim Name As String = "菜单" & AdminUserTests.NewCode()
        Dim ID As String = NewMenu(Name)
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/Admin_Menu.aspx")
        Dim Row As String = AdminUserTests.RowOf(Admin.Html, ID)
        Admin.Post("/Admin_Menu.aspx", AdminUserTests.BrowserFields(Admin.Html, Row & "$Textbox2", Name & "改", Row & "$Textbox6", "第一", "BtnSave", "保存本页修改"))
        ' A non-numeric order makes the row fail. The name changed in the same row is not stored
        ' either, so a row is saved whole or not at all.
        Assert.Contains("失败更新〖1〗条", Admin.Html)
        Assert.Equal(Name & "|-100", Site.Sql("Select NName, ShowID From SkyMenu Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub BannerSettingsAreSavedAndLeadBackToTheHomePage()
        Dim Title As String = "标题" & AdminUserTests.NewCode()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/Admin_TopEdit.aspx")
        Assert.Contains("name=""TextBox1""", Admin.Html)
        Admin.Post("/Admin_TopEdit.aspx", AdminUserTests.BrowserFields(Admin.Html, "TextBox3", Title, "TextBox5", "帮助：请联系教务处", "BtnModify", "确认修改"))
        Assert.Contains("修改后台顶部设置信息成功", Admin.Html)
        Assert.Contains("window.location='/admin/skyDefault.aspx'", Admin.Html)
        ' The check reads the first SkyTop row by ID, using SQLite's Limit syntax.
        Assert.Equal(Title & "|帮助：请联系教务处", Site.Sql("Select SkyAdminName, SkyHelp From SkyTop Order By ID Limit 1;"))
        Assert.Contains("value=""" & Title & """", Admin.Get("/Admin_TopEdit.aspx"))
    End Sub

    <Fact>
    Public Sub SettingsChangeTheSessionLaterLoginsAndShow()
        Dim School As String = "学校" & AdminUserTests.NewCode()
        Dim Admin As SiteClient = Site.LoginAdmin()
        ' The Finally block resets the single SkyAdmin row, because other tests expect the example
        ' school name, 10 rows per page, admin/admin and an SHave of ten 1s.
        Try
            Admin.Get("/Design.aspx")
            Assert.Contains("value=""示例学校""", Admin.Html)
            Admin.Post("/Design.aspx", AdminUserTests.BrowserFields(Admin.Html, "TxtSName", School, "TxtPage", "3", "TxtEMail", "jw@school.example", _
                                                                     "TxtJSzhichi", "教务处技术支持", "TxtEMailSmtp", "smtp.school.example", "BtnOk", "确认修改"))
            Assert.Contains("修改系统设置成功", Admin.Html)
            Assert.Equal(School & "|3|jw@school.example", Site.Sql("Select SchoolName, SPage, SEmail From SkyAdmin;"))
            Assert.Contains("<b>" & School & "</b>", Admin.Get("/admin/skyDefault.aspx"))
            ' Each menu row renders exactly one name ending in "$Textbox1", so counting matches
            ' counts rows; with SPage set to 3, the page shows 3.
            Assert.Equal(3, Regex.Matches(Admin.Get("/Admin_Menu.aspx"), "\$Textbox1""").Count)
            ' A new login sees the same name and page size, so the settings were stored and not
            ' just kept in the first session.
            Dim Again As SiteClient = Site.LoginAdmin()
            Assert.Contains("<b>" & School & "</b>", Again.Html)
            Assert.Equal(3, Regex.Matches(Again.Get("/Admin_Menu.aspx"), "\$Textbox1""").Count)

            ' Show.aspx returns one setting as bare text: ID=1 gives the e-mail, ID=3 gives the
            ' support text, and no ID gives the SMTP host.
            Assert.Equal("jw@school.example", New SiteClient(Site.BaseUrl).Get("/Show.aspx?ID=1").Trim)
            Assert.Equal("教务处技术支持", New SiteClient(Site.BaseUrl).Get("/Show.aspx?ID=3").Trim)
            Assert.Equal("smtp.school.example", New SiteClient(Site.BaseUrl).Get("/Show.aspx").Trim)
        Finally
            Site.Sql("Update SkyAdmin Set SchoolName='示例学校', UserName='admin', UserPwd='admin', SPage=10, SEmail='', SJishu='', SSmtp='', SHave='1|1|1|1|1|1|1|1|1|1';")
        End Try
    End Sub

    <Fact>
    Public Sub SettingsWithANonNumberPageSizeAreNotSaved()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/Design.aspx")
        Admin.Post("/Design.aspx", AdminUserTests.BrowserFields(Admin.Html, "TxtSName", "不保存的学校", "TxtPage", "十", "BtnOk", "确认修改"))
        ' A non-numeric page size fails the whole save, so the school name sent with it is not
        ' kept either.
        Assert.Contains("修改过程中出现问题,修改失败", Admin.Html)
        Assert.Equal("示例学校|10", Site.Sql("Select SchoolName, SPage From SkyAdmin;"))
        Assert.Contains("<b>示例学校</b>", Admin.Get("/admin/skyDefault.aspx"))
        ' The menu page still renders rows, which shows the old page size is still in effect.
        Assert.Contains("$Textbox1""", Admin.Get("/Admin_Menu.aspx"))
    End Sub

    <Fact>
    Public Sub LoginLogShowsTheUserTypeAndDeletesCheckedRows()
        Dim Number As String = NewTeacher()
        ' The login only serves to write a log row; the returned client is not used.
        Site.Login("2", Number, Number)
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Html As String = Admin.Get("/Admin_LoginLog.aspx")
        Dim ID As String = Site.Sql("Select ID From SkyLoginLog Where UserID='" & Number & "';")
        ' Splitting on "<tr" isolates table rows. Matching ">Number<" requires the number to be a
        ' whole cell's text, not part of a longer value.
        Dim Row As String = Html.Split(New String() {"<tr"}, StringSplitOptions.None).First(Function(R) R.Contains(">" & Number & "<"))
        ' Teachers are labelled with underlined text and administrators with bold text.
        Assert.Contains("<td><u>教师</u></td>", Row)
        Assert.Contains("<td><b>管理员</b></td><td>admin</td>", Html)
        ' The checkbox row is located by the log entry's ID, not by the user number.
        Admin.PostBack("LnkBDelete", AdminUserTests.RowOf(Html, ID) & "$ChkSelect", "on")
        Assert.Contains("删除登录日志成功", Admin.Html)
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyLoginLog Where UserID='" & Number & "';"))
    End Sub

    <Fact>
    Public Sub DatabasePageRunsATypedQueryAndReportsAWrongOne()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/DataBase.aspx")
        ' Menu row 401 is the seeded entry for the notice list, so its cells give a known result.
        Admin.Post("/DataBase.aspx", "TxtSql", "Select NName, NUrl From SkyMenu Where ID=401", "BtnSql", "执行")
        Assert.Contains("<td>系统公告</td><td>/admin/news/Admin_News.aspx</td>", Admin.Html)
        Admin.Post("/DataBase.aspx", "TxtSql", "Select Nothing From NoSuchTable", "BtnSql", "执行")
        ' A bad query is reported in a script alert carrying the SQLite exception name. The form
        ' still renders afterwards, so the page survives the failure.
        Assert.Contains("window.alert(", Admin.Html)
        Assert.Contains("SqliteException", Admin.Html)
        Assert.Contains("id=""BtnSql""", Admin.Html)
    End Sub

    <Fact>
    Public Sub DatabasePageBacksUpTheDatabaseFile()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/DataBase.aspx")
        ' TxtSql is sent empty because only the button field selects the action.
        Admin.Post("/DataBase.aspx", "TxtSql", "", "ButtonBf", "备份")
        Assert.Contains("备份数据成功", Admin.Html)
        Assert.Contains("文件备份时间", Admin.Html)
        Dim Backup As String = Path.Combine(Site.WebRoot, "DataBase.mdb")
        Assert.True(File.Exists(Backup))
        ' Although the backup is named DataBase.mdb, its first 15 bytes are the SQLite file
        ' header, so it is a copy of the SQLite database.
        Assert.Equal("SQLite format 3", Text.Encoding.ASCII.GetString(File.ReadAllBytes(Backup), 0, 15))
    End Sub

    <Fact>
    Public Sub DatabasePageClearsTheDataTables()
        Dim Number As String = NewTeacher()
        Site.Login("2", Number, Number)
        Dim Depart As String = AdminUserTests.NewCode()
        ' A department is inserted directly so the clear action has a known row to remove.
        Site.Sql("Insert Into SkyDepartMent (SkyDepart, SkyDID, ShowID) Values ('清空院系', '" & Depart & "', 0);")
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/DataBase.aspx")
        ' The clear button has a client-side confirmation; the test posts the button field
        ' directly.
        Assert.Contains("return SkyDBConfig();", Admin.Html)
        Admin.Post("/DataBase.aspx", "TxtSql", "", "btncsh", "清空数据")
        Assert.Contains("数据初试化成功", Admin.Html)
        ' One query returns three counts, and all must be zero: the teacher, the department and
        ' the teacher's login-log rows are gone.
        Assert.Equal("0|0|0", Site.Sql("Select (Select Count(*) From SkyTeacher Where UserID='" & Number & "'), (Select Count(*) From SkyDepartMent Where SkyDID='" & Depart & "'), (Select Count(*) From SkyLoginLog Where UserID='" & Number & "');"))
        ' The administrator account survives the clear.
        Assert.Equal("admin", Site.Sql("Select UserName From SkyAdmin;"))
    End Sub

    <Fact>
    Public Sub DatabasePageShowsAndClearsApplicationSessionAndCookies()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/Design.aspx")
        ' Saving the settings form unchanged first gives SchoolName the example school value,
        ' which the listing below expects.
        Admin.Post("/Design.aspx", AdminUserTests.BrowserFields(Admin.Html, "BtnOk", "确认修改"))
        Admin.Get("/DataBase.aspx")
        Admin.Post("/DataBase.aspx", "TxtSql", "", "BtnApplicationView", "查看 Application、Session 与 Cookies")
        Assert.Contains("、ASP.NET_SessionId:</b>", Admin.Html)
        Assert.Contains("SkyUserName:</b>admin<br>", Admin.Html)
        Assert.Contains("SchoolName:</b>示例学校<br>", Admin.Html)
        Admin.Post("/DataBase.aspx", "TxtSql", "", "BtnApplicationNothing", "清空 Application")
        ' After Application is cleared, the SchoolName entry shows a placeholder message instead
        ' of the school name.
        Assert.Contains("SchoolName:</b>数据已经更新", Admin.Html)
    End Sub

    <Fact>
    Public Sub DatabasePageIsForAdministratorsOnly()
        Dim Number As String = NewTeacher()
        Dim Html As String = Site.Login("2", Number, Number).Get("/DataBase.aspx")
        Assert.Contains("window.location='/admin/news/Admin_News.aspx'", Html)
        ' A teacher is redirected to the notice list, and the SQL form is not rendered at all.
        Assert.DoesNotContain("BtnSql", Html)
    End Sub

    <Fact>
    Public Sub AboutAndHelpPagesAreStatic()
        ' No login is needed; an anonymous client gets both pages.
        Dim Client As New SiteClient(Site.BaseUrl)
        Assert.Contains("<h3>关于系统</h3>", Client.Get("/skyAbout.aspx"))
        Assert.Contains("<h3>使用帮助</h3>", Client.Get("/skyHelp.aspx"))
    End Sub

End Class
