Imports System.Collections.Generic
Imports System.Linq
Imports System.Text.RegularExpressions

'The question bank and the exam papers: bank sorts and sub-sorts, knowledge points, questions of the five
'kinds (add, edit, list, preview, pick in the popup), the course list by role, the paper lists, and making
'and editing a paper from the bank. Departments, classes, courses, teachers and students belong to other
'pages and are written with Site.Sql.
<Collection("Site")>
Public Class ExamBankTests

    ''' <summary>
    ''' Shared by every test in the "Site" collection. Site.Sql returns one row's columns joined by
    ''' "|", or "" when no row matches, and the assertions below compare against that form.
    ''' </summary>
    Private ReadOnly Site As SiteFixture
    ''' <summary>
    ''' Shared rather than per instance because xUnit builds a new class instance for each test, and
    ''' the count must keep rising across all of them; Unique reads it through Interlocked so tests
    ''' that run at the same time still get distinct values.
    ''' </summary>
    Private Shared Counter As Integer

    Public Sub New(ByVal Fixture As SiteFixture)
        Site = Fixture
    End Sub

    '数字组成的唯一编号（班级、课程编号在搜索时按数字比较）
    Private Shared Function Unique() As String
        ' The counter keeps values distinct within one run, and the tick part makes them differ
        ' between runs against the same database. For example, the first call at a tick count
        ' ending in 000042 gives "101" & "000042" = "101000042": digits only, as the search pages
        ' need.
        Return (Threading.Interlocked.Increment(Counter) + 100).ToString & (DateTime.Now.Ticks Mod 1000000).ToString("000000")
    End Function

    ''' <summary>
    ''' The page is loaded first so the post is built from its current form. Score 5 and order 1 are
    ''' fixed here, which is why the point list shows "[5分]". The ID is then read back by name, and
    ''' the name is unique because callers build it with Unique.
    ''' </summary>
    Private Function NewPoint(ByVal Admin As SiteClient, ByVal Name As String, Optional ByVal Parent As String = "0") As String
        Admin.Get("/ExamPoint.aspx")
        Admin.Post("/ExamPoint.aspx", "Drp1", Parent, "TxtTerm1", Name, "TxtShowID1", "1", "TxtF1", "5", "Btn1", "增加")
        Assert.Equal("增加知识点信息成功!", Alert(Admin.Html))
        Return Site.Sql("Select ID From SkyExamPoint Where PName='" & Name & "';")
    End Function

    '一个子分类，内有每类试题各 Count 道，返回子分类编号
    Private Function NewBank(ByVal Admin As SiteClient, ByVal Count As Integer) As String
        ' Each bank gets its own fresh sub-sort and knowledge point, so queries by SID see only
        ' the questions made here.
        Dim Sort As String = NewSubSort(Site, Admin, "类" & Unique())
        Dim Point As String = NewPoint(Admin, "点" & Unique())
        For I As Integer = 1 To Count
            For Kind As Integer = 1 To 5
                ' Every answer field is sent whatever the kind, so one call shape serves all five
                ' kinds. With Count = 2 the bank holds 10 questions, two of each kind and all
                ' scored 2, which is what the paper tests rely on when they ask for more than one
                ' question of a kind.
                AddQuestion(Site, Admin, Sort, Point, Kind.ToString, "题" & Unique(), "2", "TxtValues", "A" & vbCrLf & "B", "AnswerRadio", "A", "AnswerChk$0", "A", "AnswerJudge", "1")
            Next
        Next
        Return Sort
    End Function

    '院系有缓存：用试卷页面院系下拉框里的第一个院系（库中没有院系时先加一个）
    Private Function Department(ByVal Client As SiteClient) As String
        ' Adds a department only when the table is empty, so an existing department list is left
        ' untouched.
        Site.Sql("Insert Into SkyDepartMent (SkyDepart, SkyDID, ShowID) Select '测试院系', '5900', 99 Where Not Exists (Select 1 From SkyDepartMent);")
        Client.Get("/ExamPapersInfo.aspx")
        ' Skips the first option of DrpYx and captures the value of the second. The result is ""
        ' if the page has no such select or only one option.
        Return Regex.Match(Client.Html, "<select name=""DrpYx""[^>]*>\s*<option[^>]*>[^<]*</option>\s*<option value=""([^""]+)""").Groups(1).Value
    End Function

    '班级及其一门课程（属于其他页面，直接写入），返回 {院系, 班级, 课程}
    Private Function NewCourse(ByVal Client As SiteClient, Optional ByVal Teacher As String = "") As String()
        ' The department is read through the given client, so a teacher's client sees the list
        ' that a teacher is offered.
        Dim Depart As String = Department(Client)
        Dim Code As String = Unique()
        ' One code serves as both the class ID and the stem of the course ID: code "101000042"
        ' gives course "10100004201". An empty Teacher leaves the course owned by no teacher; a
        ' user ID makes it that teacher's course, which the role tests depend on.
        Site.Sql("Insert Into SkyClass (SkyCName, SkyCID, SkyDID) Values ('班" & Code & "', '" & Code & "', '" & Depart & "');" & _
                 "Insert Into SkyCourse (SkyCID, SkyCName, UserID, UserName, SkyTerm, SkyDID, SkyClass) Values ('" & Code & "01', '课" & Code & "', '" & Teacher & "', '', '1', '" & Depart & "', '" & Code & "');")
        ' MakePaper and the tests index this order: 0 is the department, 1 the class and 2 the
        ' course.
        Return {Depart, Code, Code & "01"}
    End Function

    '经 ExamPapersInfo 出卷：选院系、班级（回发），再保存；Changes 改动默认字段（每类 1 题、每题 10 分、类型 期中考试）
    Private Function MakePaper(ByVal Client As SiteClient, ByVal Course() As String, ByVal Sort As String, ByVal ParamArray Changes() As String) As String
        Client.Get("/ExamPapersInfo.aspx")
        ' The two postbacks must come in this order. Picking the department refills the class
        ' list, and picking the class refills the course list. The final save then names options
        ' that the page actually offers.
        Client.PostBack("DrpYx", "DrpYx", Course(0))
        Client.PostBack("DrpBj", "DrpYx", Course(0), "DrpBj", Course(1))
        ' Start and end dates lie in the future. PaperWhoseExamHasBegunCannotBeSaved shows that a
        ' paper already in its exam time cannot be edited.
        Dim Fields As New Dictionary(Of String, String) From {
            {"TxtPapersName", "卷" & Unique()}, {"DrpTerm", "1"}, {"DrpExamType", "3_0"}, {"DrpYx", Course(0)}, {"DrpBj", Course(1)},
            {"DrpCourse", Course(2)}, {"DrpExamSort", Sort}, {"DrpExamGrade", "2"}, {"TxtSTime", "2030-1-1"}, {"TxtETime", "2030-1-10"},
            {"TxtNeedTime", "60"}, {"BtnSave", "保存"}}
        ' The default is one question of each kind at 10 points, so the total is 5 × 1 × 10 = 50.
        ' An empty TxtInfoNum leaves the choice of question to the page, which fills it at random
        ' from the sort.
        For I As Integer = 1 To 5
            Fields("TxtContextNum" & I) = "1"
            Fields("TxtCorse" & I) = "10"
            Fields("TxtInfoNum" & I) = ""
        Next
        For I As Integer = 0 To Changes.Length - 2 Step 2
            Fields(Changes(I)) = Changes(I + 1)
        Next
        ' Post takes names and values alternately, so the dictionary is flattened into that form.
        Dim All As New List(Of String)
        For Each Pair As KeyValuePair(Of String, String) In Fields
            All.Add(Pair.Key)
            All.Add(Pair.Value)
        Next
        Client.Post("/ExamPapersInfo.aspx", All.ToArray)
        ' The name is returned even when the save is refused. Callers check Alert, and PaperRow
        ' returns "" when no paper was stored.
        Return Fields("TxtPapersName")
    End Function

    Private Function PaperRow(ByVal Name As String) As String
        ' The tests index this column order: 0 ID, 1 SkyCID, 2 SID, 3 PType, 4 PContextNum, 5
        ' PContextS, 6 PInfoNum, 7 PScore, 8 IsDefault, 9 UserID.
        Return Site.Sql("Select ID, SkyCID, SID, PType, PContextNum, PContextS, PInfoNum, PScore, IsDefault, UserID From SkyExamPapers Where PName='" & Name & "';")
    End Function

    '--- bank sorts

    <Fact>
    Public Sub TopSortIsAddedRenamedFromTheGridAndDeleted()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Name As String = "大类" & Unique()
        Dim ID As String = NewTopSort(Site, Admin, Name)
        ' Page 999 is asked for so that the grid shows the page holding the new sort; the Row
        ' match below fails if it does not.
        Dim Html As String = Admin.Get("/School_ExamSort.aspx?currentpage=999")
        ' Captures the row's control prefix, the name before "$ChkSelect". The same prefix gives
        ' the row's edit button ($ctl00) and its delete checkbox.
        Dim Row As Match = Regex.Match(Html, "<td>" & ID & "</td><td><span title=""" & ID & """><input id=""[^""]+"" type=""checkbox"" name=""([^""]+)\$ChkSelect"" />")
        Assert.True(Row.Success)
        Assert.Contains("ExamSortSmall.aspx?id=" & ID, Html)
        ' Posting back the row's first control loads the sort into the edit fields, with the sort
        ' ID carried in the title attribute.
        Admin.PostBack(Row.Groups(1).Value & "$ctl00")
        Assert.Matches("value=""" & Name & """ name=""TxtTerm2"" id=""TxtTerm2"" title=""" & ID & """", Admin.Html)
        Admin.Post("/School_ExamSort.aspx", "TxtTerm2", Name & "改", "TxtShowID2", "7", "Btn2", "修改")
        Assert.Equal("修改题库分类成功!", Alert(Admin.Html))
        ' ParentID 0 marks a top sort, and the rename leaves it at 0.
        Assert.Equal(Name & "改|7|0", Site.Sql("Select SName, ShowID, ParentID From SkyExamSort Where ID=" & ID & ";"))
        Admin.Get("/School_ExamSort.aspx?currentpage=999")
        ' The page is reloaded before deleting so that the postback comes from a fresh form. The
        ' checkbox value "on" selects the row.
        Admin.PostBack("LnkBDelete", Row.Groups(1).Value & "$ChkSelect", "on")
        Assert.Equal("删除题库分类信息成功!", Alert(Admin.Html))
        Assert.Equal("", Site.Sql("Select ID From SkyExamSort Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub SubSortIsListedUnderItsParentMovedAndDeleted()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Sub1 As String = NewSubSort(Site, Admin, "类" & Unique())
        Dim Parent As String = Site.Sql("Select ParentID From SkyExamSort Where ID=" & Sub1 & ";")
        Dim ParentName As String = Site.Sql("Select SName From SkyExamSort Where ID=" & Parent & ";")
        ' After NewSubSort the admin is left on a page that redirects to the parent's sub-sort
        ' list.
        Assert.Contains("window.location='ExamSortSmall.aspx?ID=" & Parent & "'", Admin.Html)
        Dim Html As String = Admin.Get("/ExamSortSmall.aspx?ID=" & Parent)
        Assert.Contains("〖" & ParentName & "〗", Html)
        Assert.Matches("<td>" & Sub1 & "</td>.*<td>" & ParentName & "子</td><td>1</td><td>" & ParentName & "</td>", Html)
        Dim Other As String = NewTopSort(Site, Admin, "大类" & Unique())
        Admin.Get("/ExamSortSmall.aspx?ID=" & Parent)
        ' The parent was just made, so its only child is the first grid row, ctl01, and ctl00 is
        ' that row's edit control.
        Admin.PostBack("DataArtList$ctl01$ctl00")
        Assert.Matches("<option selected=""selected"" value=""" & Parent & """>", Admin.Html)
        ' Changing Drp2 to another top sort moves the sub-sort, which the ParentID check confirms.
        Admin.Post("/ExamSortSmall.aspx?ID=" & Parent, "Drp2", Other, "TxtTerm2", "移动后", "TxtShowID2", "2", "Btn2", "修改")
        Assert.Equal("修改题库分类成功!", Alert(Admin.Html))
        Assert.Equal("移动后|2|" & Other, Site.Sql("Select SName, ShowID, ParentID From SkyExamSort Where ID=" & Sub1 & ";"))
        Admin.Get("/ExamSortSmall.aspx?ID=" & Other)
        ' The moved sub-sort is the only child of Other, so on Other's page it sits in row ctl01.
        Admin.PostBack("LnkBDelete", "DataArtList$ctl01$ChkSelect", "on")
        Assert.Equal("删除题库分类信息成功!", Alert(Admin.Html))
        Assert.Equal("", Site.Sql("Select ID From SkyExamSort Where ID=" & Sub1 & ";"))
    End Sub

    'The sub-sort page's parent lists and the question form's sort tree share one cache: each sees its own rows,
    'and a sub-sort added on the sub-sort page shows at once in the question form.
    <Fact>
    Public Sub SortCacheServesBothTheParentListAndTheQuestionFormsTree()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Sub1 As String = NewSubSort(Site, Admin, "类" & Unique())
        Dim Parent As String = Site.Sql("Select ParentID From SkyExamSort Where ID=" & Sub1 & ";")
        ' "├" marks a child sort in the question form's tree.
        Assert.Contains("<option value=""" & Sub1 & """>├", Admin.Get("/ExamDataInfo.aspx"))
        ' The parent list on this page offers top sorts only, so Sub1 is absent here. Loading this
        ' page between the two question-form checks shows that it does not leave the shared cache
        ' holding only its own rows.
        Dim Html As String = Admin.Get("/ExamSortSmall.aspx")
        Assert.Contains("<option value=""" & Parent & """>", Html)
        Assert.DoesNotContain("<option value=""" & Sub1 & """>", Html)
        Assert.Contains("<option value=""" & Sub1 & """>├", Admin.Get("/ExamDataInfo.aspx"))
    End Sub

    <Fact>
    Public Sub SubSortWithoutAnOrderFailsAndDeleteWithoutAChoiceIsRefused()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Parent As String = NewTopSort(Site, Admin, "大类" & Unique())
        Admin.Get("/ExamSortSmall.aspx")
        ' An empty order field makes the add fail.
        Admin.Post("/ExamSortSmall.aspx", "Drp1", Parent, "TxtTerm1", "无顺序", "TxtShowID1", "", "Btn1", "增加")
        Assert.Equal("增加题库分类信息失败！", Alert(Admin.Html))
        Admin.Get("/ExamSortSmall.aspx")
        ' Deleting with no checkbox ticked asks for a choice and deletes nothing.
        Admin.PostBack("LnkBDelete")
        Assert.Equal("请选择要删除的记录", Alert(Admin.Html))
    End Sub

    <Fact>
    Public Sub SortAndPointPagesAreForAdministratorsOnly()
        Dim User As String = "T" & Unique()
        ' Teachers are written straight into the table; role "2" logs in as a teacher.
        Site.Sql("Insert Into SkyTeacher (UserID, UserName, UserPwd) Values ('" & User & "', '" & User & "', 'pw');")
        Dim Teacher As SiteClient = Site.Login("2", User, "pw")
        For Each Page As String In {"/School_ExamSort.aspx", "/ExamSortSmall.aspx", "/ExamPoint.aspx", "/ExamPapers.aspx"}
            ' Each admin-only page sends a teacher to the news page instead of showing its grid.
            Assert.Contains("/admin/news/Admin_News.aspx", Teacher.Get(Page))
            Assert.DoesNotContain("DataArtList", Teacher.Html)
        Next
        ' An anonymous client is sent to the login page for the question form.
        Assert.Contains("/admin/skyLogin.aspx", New SiteClient(Site.BaseUrl).Get("/ExamDataInfo.aspx"))
    End Sub

    '--- knowledge points

    <Fact>
    Public Sub PointIsAddedUnderItsParentModifiedAndDeleted()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Name As String = "点" & Unique()
        Dim Top As String = NewPoint(Admin, Name)
        ' The parent is passed as the Drp1 value, so the child is stored under Top.
        Dim Child As String = NewPoint(Admin, Name & "子", Top)
        Dim Html As String = Admin.Get("/ExamPoint.aspx")
        ' The child appears with "├├" and its score of 5 from NewPoint.
        Assert.Contains("<option value=""" & Child & """>├├" & Name & "子[5分]</option>", Html)
        ' BtnModify with a selected point fills the edit fields from that point.
        Admin.Post("/ExamPoint.aspx", "ListBoxInfo", Child, "BtnModify", "修改")
        Assert.Contains("value=""" & Name & "子""", Admin.Html)
        ' Drp2 = "0" moves the point to the top level, and the score changes to 8.
        Admin.Post("/ExamPoint.aspx", "ListBoxInfo", Child, "Drp2", "0", "TxtTerm2", Name & "改", "TxtShowID2", "3", "TxtF2", "8", "Btn2", "修改")
        Assert.Equal("修改知识点成功!", Alert(Admin.Html))
        ' PScore comes back as "8.0", with one decimal place.
        Assert.Equal(Name & "改|3|0|8.0", Site.Sql("Select PName, ShowID, ParentID, PScore From SkyExamPoint Where ID=" & Child & ";"))
        Admin.Get("/ExamPoint.aspx")
        Admin.Post("/ExamPoint.aspx", "ListBoxInfo", Child, "BtnDel", "删除")
        Assert.Equal("删除知识点信息成功!", Alert(Admin.Html))
        Assert.Equal("", Site.Sql("Select ID From SkyExamPoint Where ID=" & Child & ";"))
    End Sub

    <Fact>
    Public Sub PointModifyWithoutAChoiceAsksForOne()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Admin.Get("/ExamPoint.aspx")
        ' With nothing selected in ListBoxInfo, the page asks for a point instead of opening one.
        Admin.Post("/ExamPoint.aspx", "BtnModify", "修改")
        Assert.Equal("请选择左侧知识点名称！！！", Alert(Admin.Html))
    End Sub

    '--- questions

    <Fact>
    Public Sub EachKindOfQuestionIsStoredWithItsOptionsAndAnswer()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Sort As String = NewSubSort(Site, Admin, "类" & Unique())
        Dim Point As String = NewPoint(Admin, "点" & Unique())
        Dim Tag As String = Unique()
        ' The lines of TxtValues are joined with "~", and the trailing empty line is dropped:
        ' "2\r\n4\r\n" is stored as "2~4". For a fill-in question that is the stored answer.
        Dim Fill As String = AddQuestion(Site, Admin, Sort, Point, "1", "填空" & Tag & "{_}和{_}", "2", "TxtValues", "2" & vbCrLf & "4" & vbCrLf, "ChkIsChange", "on")
        Dim One As String = AddQuestion(Site, Admin, Sort, Point, "2", "单选" & Tag, "2", "TxtValues", "6" & vbCrLf & "9" & vbCrLf & "12", "AnswerRadio", "B")
        ' Checkbox index 0 maps to A and index 2 to C, so the answer is stored as "A~C".
        Dim Many As String = AddQuestion(Site, Admin, Sort, Point, "3", "多选" & Tag, "2", "TxtValues", "2" & vbCrLf & "3" & vbCrLf & "4", "AnswerChk$0", "A", "AnswerChk$2", "C")
        Dim Judge As String = AddQuestion(Site, Admin, Sort, Point, "4", "判断" & Tag, "2", "AnswerJudge", "0")
        Dim Essay As String = AddQuestion(Site, Admin, Sort, Point, "5", "问答" & Tag, "2", "TxtValues", "第一行" & vbCrLf & "第二行")
        ' After the last save the page redirects to the question list.
        Assert.Contains("window.location='ExamData.aspx'", Admin.Html)
        ' Columns checked: kind, sort, point, score, grade, options, answer and owner. Judge and
        ' essay questions keep empty options, and the essay text goes to DAnswer.
        Dim Q As String = "Select IID, SID, DPID, DScore, DGrade, DContext, DAnswer, UserID From SkyExamData Where ID="
        Assert.Equal("1|" & Sort & "|" & Point & "|2|3|1|2~4|admin", Site.Sql(Q & Fill & ";"))
        Assert.Equal("2|" & Sort & "|" & Point & "|2|3|6~9~12|B|admin", Site.Sql(Q & One & ";"))
        Assert.Equal("3|" & Sort & "|" & Point & "|2|3|2~3~4|A~C|admin", Site.Sql(Q & Many & ";"))
        Assert.Equal("4|" & Sort & "|" & Point & "|2|3||0|admin", Site.Sql(Q & Judge & ";"))
        Assert.Equal("5|" & Sort & "|" & Point & "|2|3||第一行~第二行|admin", Site.Sql(Q & Essay & ";"))
    End Sub

    <Fact>
    Public Sub QuestionIsReopenedFromTheListForEditingAndUpdated()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Sort As String = NewSubSort(Site, Admin, "类" & Unique())
        Dim Point As String = NewPoint(Admin, "点" & Unique())
        Dim Name As String = "多选" & Unique()
        Dim ID As String = AddQuestion(Site, Admin, Sort, Point, "3", Name, "2", "TxtValues", "甲" & vbCrLf & "乙" & vbCrLf & "丙", "AnswerChk$1", "B")
        Dim List As String = Admin.Get("/ExamData.aspx")
        ' Each list row links to the edit form and to the preview by question ID.
        Assert.Contains("<td>" & ID & "</td><td>" & Name & "</td><td><a href=""ExamDataInfo.aspx?ID=" & ID & """>修改</a></td><td><a href=""ExamDataInfoShow.aspx?ID=" & ID & """", List)
        Dim Html As String = Admin.Get("/ExamDataInfo.aspx?ID=" & ID)
        Assert.Contains("<option selected=""selected"" value=""3"">", Html)
        Assert.Contains("<option selected=""selected"" value=""" & Sort & """>", Html)
        ' Stored "~"-joined options come back as CRLF-separated lines in the textarea.
        Assert.Contains("甲" & vbCrLf & "乙" & vbCrLf & "丙</textarea>", Html)
        Assert.Contains("name=""AnswerChk$1"" checked=""checked"" value=""B""", Html)
        ' Posting two options with A and B ticked replaces the three options and the single answer
        ' B.
        Admin.Post("/ExamDataInfo.aspx?ID=" & ID, "DrpType", "3", "DrpExamSort", Sort, "DrpExamPoint", Point, "DrpExamGrade", "5", "DrpExamScore", "4",
                   "TxtName", Name & "改", "TxtImages", "", "TxtValues", "甲" & vbCrLf & "乙", "AnswerChk$0", "A", "AnswerChk$1", "B", "BtnSave", "保存")
        Assert.Equal("修改试题信息成功!", Alert(Admin.Html))
        Assert.Equal(Name & "改|5|4|甲~乙|A~B", Site.Sql("Select DName, DGrade, DScore, DContext, DAnswer From SkyExamData Where ID=" & ID & ";"))
        '登录已失效时提交的表单不保存
        Dim Expired As New SiteClient(Site.BaseUrl) With {.Html = Html}
        Expired.Post("/ExamDataInfo.aspx?ID=" & ID, "DrpType", "3", "DrpExamSort", Sort, "DrpExamPoint", Point, "DrpExamGrade", "5", "DrpExamScore", "4",
                     "TxtName", Name & "失效", "TxtImages", "", "TxtValues", "甲" & vbCrLf & "乙", "AnswerChk$0", "A", "BtnSave", "保存")
        Assert.Contains("/admin/skyLogin.aspx", Expired.Html)
        Assert.Equal(Name & "改", Site.Sql("Select DName From SkyExamData Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub QuestionFormWithAnUnknownIdIsBlank()
        Dim Admin As SiteClient = Site.LoginAdmin()
        ' A non-numeric ID gives an empty form, with the kind list still filled.
        Dim Html As String = Admin.Get("/ExamDataInfo.aspx?ID=abc")
        Assert.Matches("id=""TxtName"">\s*</textarea>", Html)
        Assert.Contains("<option value=""1"">填空题</option>", Html)
    End Sub

    <Fact>
    Public Sub PreviewShowsTheQuestionInTheTemplateWithTheAnswerMarked()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Sort As String = NewSubSort(Site, Admin, "类" & Unique())
        Dim Point As String = NewPoint(Admin, "点" & Unique())
        Dim Name As String = "单选" & Unique()
        Dim ID As String = AddQuestion(Site, Admin, Sort, Point, "2", Name, "2", "TxtValues", "六" & vbCrLf & "九", "AnswerRadio", "B")
        ' A client with no login is used, so the preview opens without a login, unlike the
        ' question form.
        Dim Html As String = New SiteClient(Site.BaseUrl).Get("/ExamDataInfoShow.aspx?ID=" & ID)
        Assert.Contains("第" & ID & "题 〖单选题〗 " & Name, Html)
        Assert.Contains("A、六<br>", Html)
        Assert.Contains("B、九<br>", Html)
        ' The radio buttons are named by question ID, and only the stored answer B is checked.
        Assert.Contains("name=""SkyExamItem_" & ID & """ value=""B"" checked>", Html)
        Assert.Contains("name=""SkyExamItem_" & ID & """ value=""A"" >", Html)
    End Sub

    <Fact>
    Public Sub PopupListsQuestionsOfOneSortAndKindAndMarksTheChosenOnes()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Sort As String = NewSubSort(Site, Admin, "类" & Unique())
        Dim Point As String = NewPoint(Admin, "点" & Unique())
        Dim First As String = AddQuestion(Site, Admin, Sort, Point, "4", "判断" & Unique(), "2", "AnswerJudge", "1")
        Dim Second As String = AddQuestion(Site, Admin, Sort, Point, "4", "判断" & Unique(), "2", "AnswerJudge", "0")
        AddQuestion(Site, Admin, Sort, Point, "2", "单选" & Unique(), "2", "TxtValues", "甲" & vbCrLf & "乙", "AnswerRadio", "A")
        Dim SortName As String = Site.Sql("Select SName From SkyExamSort Where ID=" & Sort & ";")
        'D holds the chosen IDs; one that only contains another's digits does not mark it
        Dim Html As String = Admin.Get("/ExamDataInfoSelect.aspx?A=" & Sort & "&B=2&C=4&D=" & Second & "," & First & "9")
        Assert.Contains("题库分类：" & SortName & "　试题类型：判断题", Html)
        ' Exactly two options: the single-choice question in the same sort is left out.
        Assert.Equal(2, Regex.Matches(Html, "<option").Count)
        Assert.Contains("<option selected=""selected"" value=""" & Second & """>" & Second & "_判断", Html)
        Assert.Contains("<option value=""" & First & """>" & First & "_判断", Html)
    End Sub

    '--- papers

    <Fact>
    Public Sub PaperIsMadeForAClassCourseWithRandomQuestionsFromTheBank()
        Dim Admin As SiteClient = Site.LoginAdmin()
        ' Two questions of each kind let the paper ask for two single-choice questions.
        Dim Sort As String = NewBank(Admin, 2)
        Dim Course() As String = NewCourse(Admin)
        ' Kind 2 gets 2 questions at 5 points and kind 5 gets none, so the score is 10 + 2 × 5 +
        ' 10 + 10 + 0 = 40. The default type is stored as PType 3.
        Dim Name As String = MakePaper(Admin, Course, Sort, "TxtContextNum2", "2", "TxtContextNum5", "0", "TxtCorse2", "5")
        Assert.Equal("恭喜您，增加试卷信息成功！", Alert(Admin.Html))
        Assert.Contains("window.location='exampapers.aspx'", Admin.Html)
        Dim Row() As String = PaperRow(Name).Split("|"c)
        Assert.Equal({Course(2), Sort, "3", "1_2_1_1_0", "10_5_10_10_10", "40", "0", "admin"}, {Row(1), Row(2), Row(3), Row(4), Row(5), Row(7), Row(8), Row(9)})
        ' PInfoNum holds one group per kind, separated by "_", with IDs inside a group separated
        ' by "*". A kind with no questions is stored as "*".
        Dim Kinds() As String = Row(6).Split("_"c)
        Assert.Equal("*", Kinds(4))
        For Kind As Integer = 1 To 4
            Dim IDs() As String = Kinds(Kind - 1).Split("*"c)
            ' Kind 2 must get two different questions, and every ID must be of its kind and from
            ' this sort.
            Assert.Equal(If(Kind = 2, 2, 1), IDs.Distinct.Count)
            For Each ID As String In IDs
                Assert.Equal(Kind & "|" & Sort, Site.Sql("Select IID, SID From SkyExamData Where ID=" & ID & ";"))
            Next
        Next
    End Sub

    <Fact>
    Public Sub PaperWithChosenQuestionsScoresEachByItsOwnScore()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Sort As String = NewBank(Admin, 2)
        Dim Course() As String = NewCourse(Admin)
        ' The newest judge question in the bank is the one named in TxtInfoNum4.
        Dim Judge As String = Site.Sql("Select Max(ID) From SkyExamData Where SID=" & Sort & " And IID=4;")
        ' With ChkDefaultScore ticked, the paper takes the question's own score of 2 instead of
        ' TxtCorse4, and IsDefault becomes 1.
        Dim Name As String = MakePaper(Admin, Course, Sort, "DrpExamType", "1_1", "ChkDefaultScore", "on",
                                       "TxtContextNum1", "0", "TxtContextNum2", "0", "TxtContextNum3", "0", "TxtContextNum5", "0", "TxtInfoNum4", Judge)
        Assert.Equal("恭喜您，增加试卷信息成功！", Alert(Admin.Html))
        Dim Row() As String = PaperRow(Name).Split("|"c)
        Assert.Equal({"1", "0_0_0_1_0", "*_*_*_" & Judge & "_*", "2", "1"}, {Row(3), Row(4), Row(6), Row(7), Row(8)})
    End Sub

    <Fact>
    Public Sub PaperIsRefusedForATooSmallBankATakenSingleUseTypeOrAWrongTime()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Sort As String = NewBank(Admin, 1)
        Dim Course() As String = NewCourse(Admin)
        ' The bank has one question per kind, so asking for two multiple-choice questions is
        ' refused.
        Dim Name As String = MakePaper(Admin, Course, Sort, "TxtContextNum3", "2")
        Assert.StartsWith("对不起，您选择的试题的类型数据库，不能满足您要求的数量", Alert(Admin.Html))
        ' A non-numeric duration is refused and nothing is stored.
        Name = MakePaper(Admin, Course, Sort, "TxtNeedTime", "一小时")
        Assert.Equal("对不起，考试时长必须是数字！", Alert(Admin.Html))
        Assert.Equal("", PaperRow(Name))
        MakePaper(Admin, Course, Sort)
        Assert.Equal("恭喜您，增加试卷信息成功！", Alert(Admin.Html))
        ' A second paper of the default type for the same course is refused, and no row is stored.
        Name = MakePaper(Admin, Course, Sort)
        Assert.Equal("对不起，您选择的考试类型，只能关联一个课程，现在已经关联了，不能在进行关联！", Alert(Admin.Html))
        Assert.Equal("", PaperRow(Name))
        ' Type "1_1" can be given more than once, so the course ends with three papers.
        MakePaper(Admin, Course, Sort, "DrpExamType", "1_1")
        MakePaper(Admin, Course, Sort, "DrpExamType", "1_1")
        Assert.Equal("3", Site.Sql("Select Count(*) From SkyExamPapers Where SkyCID='" & Course(2) & "';"))
    End Sub

    <Fact>
    Public Sub TeacherMakesPapersOnlyForOwnCoursesAndEditsThem()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Sort As String = NewBank(Admin, 1)
        Dim User As String = "T" & Unique()
        Site.Sql("Insert Into SkyTeacher (UserID, UserName, UserPwd) Values ('" & User & "', '" & User & "', 'pw');")
        Dim Teacher As SiteClient = Site.Login("2", User, "pw")
        ' The course is owned by the teacher and its department is read through the teacher's
        ' client.
        Dim Course() As String = NewCourse(Teacher, User)
        ' A second course in the same class is owned by someone else and must not be offered to
        ' the teacher.
        Site.Sql("Insert Into SkyCourse (SkyCID, SkyCName, UserID, SkyTerm, SkyDID, SkyClass) Values ('" & Course(1) & "02', '别人的课', 'other', '1', '" & Course(0) & "', '" & Course(1) & "');")
        Teacher.Get("/ExamPapersInfo.aspx")
        Teacher.PostBack("DrpYx", "DrpYx", Course(0))
        Teacher.PostBack("DrpBj", "DrpYx", Course(0), "DrpBj", Course(1))
        Assert.Contains("<option value=""" & Course(2) & """>", Teacher.Html)
        Assert.DoesNotContain("别人的课", Teacher.Html)
        Dim Name As String = MakePaper(Teacher, Course, Sort)
        Assert.Equal("恭喜您，增加试卷信息成功！", Alert(Teacher.Html))
        ' A teacher is sent to the course-paper list, whereas the admin goes to exampapers.aspx.
        Assert.Contains("window.location='exampaperscourse.aspx'", Teacher.Html)
        Dim ID As String = PaperRow(Name).Split("|"c)(0)
        Dim Picked As String = PaperRow(Name).Split("|"c)(6)
        Dim Html As String = Teacher.Get("/ExamPapersInfo.aspx?ID=" & ID)
        Assert.Contains("value=""" & Name & """", Html)
        ' The edit form shows the stored question IDs of each kind, here kind 3.
        Assert.Contains("value=""" & Picked.Split("_"c)(2) & """ name=""TxtInfoNum3""", Html)
        ' The edit resends the picked IDs with one question per kind at 20 points, so the score is
        ' 5 × 1 × 20 = 100, and the teacher stays the owner.
        Dim Fields As New List(Of String)({"TxtPapersName", Name & "改", "DrpExamGrade", "4", "TxtSTime", "2031-2-1", "TxtETime", "2031-2-5", "TxtNeedTime", "45", "BtnSave", "保存"})
        For I As Integer = 1 To 5
            Fields.AddRange({"TxtContextNum" & I, "1", "TxtCorse" & I, "20", "TxtInfoNum" & I, Picked.Split("_"c)(I - 1)})
        Next
        Teacher.Post("/ExamPapersInfo.aspx?ID=" & ID, Fields.ToArray)
        Assert.Equal("恭喜您，修改试卷信息成功！", Alert(Teacher.Html))
        Assert.Contains("window.location='exampaperscourse.aspx'", Teacher.Html)
        Assert.Equal(Name & "改|4|2031-2-1|45|20_20_20_20_20|" & Picked & "|100|" & User,
                     Site.Sql("Select PName, PGrade, STime, PNeedTime, PContextS, PInfoNum, PScore, UserID From SkyExamPapers Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub PaperWhoseExamHasBegunCannotBeSaved()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Sort As String = NewBank(Admin, 1)
        ' A start date in the past lets the paper be saved, but reopening it shows the refusal and
        ' a disabled save button.
        Dim Name As String = MakePaper(Admin, NewCourse(Admin), Sort, "TxtSTime", "2020-1-1")
        Dim Html As String = Admin.Get("/ExamPapersInfo.aspx?ID=" & PaperRow(Name).Split("|"c)(0))
        Assert.Equal("对不起，该试卷已经进入了考试时间，不能进行修改了！", Alert(Html))
        Assert.Matches("<input type=""submit"" name=""BtnSave""[^>]*disabled=""disabled""", Html)
    End Sub

    <Fact>
    Public Sub CourseListShowsEachRoleItsOwnCoursesWithALinkToTheirPapers()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim User As String = "T" & Unique()
        Site.Sql("Insert Into SkyTeacher (UserID, UserName, UserPwd) Values ('" & User & "', '" & User & "', 'pw');")
        Dim Mine() As String = NewCourse(Admin, User)
        Dim Other() As String = NewCourse(Admin, "other")
        Dim Student As String = "S" & Unique()
        ' The student belongs to Other's class, so the student sees that course and not the
        ' teacher's.
        Site.Sql("Insert Into SkyStudent (UserID, UserName, UserPwd, SkyClass, SkyDepart) Values ('" & Student & "', '" & Student & "', 'pw', '" & Other(1) & "', '" & Other(0) & "');")
        ' The admin sees every course, owned or not.
        Dim Html As String = Admin.Get("/ExamPapersCourse.aspx")
        Assert.Contains("href=""ExamPapersSort.aspx?SkyCID=" & Mine(2) & """", Html)
        Assert.Contains("<td title=""" & Other(1) & """>班" & Other(1) & "</td>", Html)
        Html = Site.Login("2", User, "pw").Get("/ExamPapersCourse.aspx")
        Assert.Contains("<td>" & Mine(2) & "</td><td>课" & Mine(1) & "</td>", Html)
        Assert.DoesNotContain(Other(2), Html)
        Html = Site.Login("1", Student, "pw").Get("/ExamPapersCourse.aspx")
        Assert.Contains("<td>" & Other(2) & "</td>", Html)
        Assert.DoesNotContain(Mine(2), Html)
    End Sub

    <Fact>
    Public Sub AdministratorListsSearchesAndDeletesPapers()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Sort As String = NewBank(Admin, 1)
        Dim Course() As String = NewCourse(Admin)
        ' Type "2_1" is listed as kind 2 with its label.
        Dim Name As String = MakePaper(Admin, Course, Sort, "DrpExamType", "2_1")
        Dim ID As String = PaperRow(Name).Split("|"c)(0)
        Dim Html As String = Admin.Get("/ExamPapers.aspx")
        Assert.Contains("<td>" & Name & "</td><td title=""课程编号:" & Course(2) & """>", Html)
        Assert.Contains("<td title=""试题类型:2"">单元测验</td>", Html)
        Assert.Contains("href=""ExamPapersInfo.aspx?ID=" & ID & """", Html)
        Assert.Contains("href=""ExamPapersShow.aspx?ID=" & ID & """", Html)
        ' Searching by name with term 1 narrows the grid to the single paper.
        Admin.Post("/ExamPapers.aspx", "DrpSearch", "0", "DrpBj", "0", "DrpSkyCourse", "0", "DropTerm", "1", "DrpType", "PName", "TxtKeyWord", Name, "BtnSearchyx", "搜索")
        Dim Rows As MatchCollection = Regex.Matches(Admin.Html, "<td>(\d+)</td><td><span title")
        Assert.Equal(1, Rows.Count)
        Assert.Equal(ID, Rows(0).Groups(1).Value)
        Assert.Contains("<td title=""题库编号:" & Sort & """>" & Site.Sql("Select SName From SkyExamSort Where ID=" & Sort & ";") & "</td>", Admin.Html)
        ' The search fields are sent again with the delete, so row ctl01 is the paper that was
        ' found.
        Admin.PostBack("LnkBDelete", "DataArtList$ctl01$ChkSelect", "on", "DrpSearch", "0", "DrpBj", "0", "DrpSkyCourse", "0", "DropTerm", "1", "DrpType", "PName")
        Assert.Equal("删除试卷信息成功!", Alert(Admin.Html))
        Assert.Equal("", PaperRow(Name))
    End Sub

    <Fact>
    Public Sub CoursePapersAreListedSearchedDeletedAndAddedFrom()
        Dim Admin As SiteClient = Site.LoginAdmin()
        Dim Sort As String = NewBank(Admin, 1)
        Dim Course() As String = NewCourse(Admin)
        ' Two "1_1" papers can share a course, which gives the list two rows.
        Dim First As String = MakePaper(Admin, Course, Sort, "DrpExamType", "1_1")
        Dim Second As String = MakePaper(Admin, Course, Sort, "DrpExamType", "1_1")
        Dim Page As String = "/ExamPapersSort.aspx?SkyCID=" & Course(2)
        Dim Html As String = Admin.Get(Page)
        Assert.Contains("<td>" & First & "</td>", Html)
        Assert.Contains("<td>" & Second & "</td>", Html)
        Assert.Contains("管理员可以正常查看", Html)
        Admin.Post(Page, "DrpSearch", "0", "DrpBj", "0", "DrpSkyCourse", "0", "DropTerm", "0", "DrpType", "PName", "TxtKeyWord", Second, "BtnSearchyx", "搜索")
        Assert.Equal(1, Regex.Matches(Admin.Html, "<td>(\d+)</td><td><span title").Count)
        Assert.Contains("<td>" & Second & "</td>", Admin.Html)
        ' After searching for Second, row ctl01 is Second, so only Second is deleted and First
        ' remains.
        Admin.PostBack("LnkBDelete", "DataArtList$ctl01$ChkSelect", "on", "DrpSearch", "0", "DrpBj", "0", "DrpSkyCourse", "0", "DropTerm", "0", "DrpType", "PName")
        Assert.Equal("删除试卷信息成功!", Alert(Admin.Html))
        Assert.Equal("", PaperRow(Second))
        Assert.NotEqual("", PaperRow(First))
        Admin.Get(Page)
        ' The add link on the course-paper page leads to the paper form.
        Admin.PostBack("LnkBAdd", "DrpSearch", "0", "DrpBj", "0", "DrpSkyCourse", "0", "DropTerm", "0", "DrpType", "PName")
        Assert.EndsWith("/ExamPapersInfo.aspx", Admin.Url)
    End Sub

End Class
