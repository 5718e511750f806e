Imports System.Net
Imports System.Text.RegularExpressions

'Administration of terms, departments, classes, course types and course offerings (Admin_Term, Admin_Depart,
'Admin_Class, Admin_CourseType(Manage), Admin_Course, Admin_CourseInfo(M)), through the host as a browser uses them.
<Collection("Site")>
Public Class AdminCourseTests

    ''' <summary>
    ''' All tests in the "Site" collection share this fixture and the one site and database it
    ''' serves; xUnit runs tests of one collection one after another.
    ''' </summary>
    Private ReadOnly Site As SiteFixture
    ''' <summary>
    ''' Random.Next excludes its upper bound, so Base is 100 to 998. It differs between runs, which
    ''' keeps codes from clashing with data left in the database by earlier runs.
    ''' </summary>
    Private Shared ReadOnly Base As Integer = New Random().Next(100, 999)
    Private Shared Seq As Integer

    Public Sub New(ByVal Fixture As SiteFixture)
        Site = Fixture
    End Sub

#Region "浏览器：表单、表格行、提示"

    '本次运行内唯一的数字编号（院系、班级代码与学期编号都要求是数字）
    Private Shared Function Unique() As String
        ' Example: with Base 417 the third call returns "417003". Numbers stay within Base's
        ' thousand while fewer than 1000 are taken. Interlocked keeps them distinct even across
        ' threads.
        Return (Base * 1000 + Threading.Interlocked.Increment(Seq)).ToString
    End Function

    '浏览器提交的表单字段：文本框、选中的复选框、下拉框的选中项、多行文本（禁用的不提交，隐藏字段由 SiteClient 加上）
    Private Shared Function Fields(ByVal Html As String) As Dictionary(Of String, String)
        ' Mirrors what a browser sends. Inputs of other types, such as hidden, submit and radio,
        ' or with no type attribute, are left out. A checked checkbox with no value sends "on".
        Dim Form As New Dictionary(Of String, String)
        For Each M As Match In Regex.Matches(Html, "<input\b[^>]*>")
            Dim Name As String = Attr(M.Value, "name"), Type As String = Attr(M.Value, "type")
            If Name Is Nothing OrElse M.Value.Contains("disabled=") Then Continue For
            If Type = "text" OrElse Type = "password" OrElse (Type = "checkbox" AndAlso M.Value.Contains("checked=")) Then
                Form(Name) = If(Attr(M.Value, "value"), If(Type = "checkbox", "on", ""))
            End If
        Next
        ' A drop-down sends its last option marked selected, or its first option if none is. A
        ' drop-down with no options sends nothing.
        For Each M As Match In Regex.Matches(Html, "<select\b([^>]*)>(.*?)</select>", RegexOptions.Singleline)
            If M.Groups(1).Value.Contains("disabled") OrElse Attr(M.Value, "name") Is Nothing Then Continue For
            Dim Options As MatchCollection = Regex.Matches(M.Groups(2).Value, "<option\b[^>]*>")
            If Options.Count = 0 Then Continue For
            Dim Chosen As String = Options(0).Value
            For Each O As Match In Options
                If O.Value.Contains("selected") Then Chosen = O.Value
            Next
            Form(Attr(M.Value, "name")) = Attr(Chosen, "value")
        Next
        For Each M As Match In Regex.Matches(Html, "<textarea\b([^>]*)>(.*?)</textarea>", RegexOptions.Singleline)
            ' The first newline after <textarea> is dropped, as HTML parsing does, and the text is
            ' decoded.
            Form(Attr(M.Value, "name")) = WebUtility.HtmlDecode(Regex.Replace(M.Groups(2).Value, "^\r?\n", ""))
        Next
        Return Form
    End Function

    Private Shared Function Attr(ByVal Tag As String, ByVal Name As String) As String
        ' The attribute must follow whitespace and be double-quoted, so "value" does not match
        ' inside another attribute name. A missing attribute gives Nothing, and a found one is
        ' HTML-decoded.
        Dim M As Match = Regex.Match(Tag, "\s" & Name & "=""([^""]*)""")
        Return If(M.Success, WebUtility.HtmlDecode(M.Groups(1).Value), Nothing)
    End Function

    '提交当前页面的表单（Changes: 名称, 值 …；值为 Nothing 时不提交该字段）。Target 为回发的控件（"" 表示按钮提交）
    Private Shared Function Send(ByVal Client As SiteClient, ByVal Target As String, ByVal ParamArray Changes() As String) As String
        ' The form is read from the page the client last loaded, so the right page must be loaded
        ' before calling.
        Dim Form As Dictionary(Of String, String) = Fields(Client.Html)
        ' Changes are name/value pairs; an unpaired last name is ignored. A Nothing value removes
        ' the field, as for an unchecked box or a disabled control.
        For I As Integer = 0 To Changes.Length - 2 Step 2
            If Changes(I + 1) Is Nothing Then Form.Remove(Changes(I)) Else Form(Changes(I)) = Changes(I + 1)
        Next
        Dim Pairs As New List(Of String)
        For Each Item As KeyValuePair(Of String, String) In Form
            Pairs.Add(Item.Key)
            Pairs.Add(Item.Value)
        Next
        ' An empty target posts to the current page's path and query, like pressing a submit
        ' button whose name and value are among the changes.
        If Target = "" Then Return Client.Post(New Uri(Client.Url).PathAndQuery, Pairs.ToArray)
        Return Client.PostBack(Target, Pairs.ToArray)
    End Function

    '课表中的勾选：只勾这些时间段（"11" 星期一第一节 …），其余取消
    Private Shared Function Ticks(ByVal Html As String, ByVal ParamArray Slots() As String) As String()
        Dim Changes As New List(Of String)
        ' The slot is the first two digits of the checkbox value. A busy slot's value goes on with
        ' "@" and course details, e.g. "12@...". The regex expects name before value in the tag.
        For Each M As Match In Regex.Matches(Html, "<input\b[^>]*name=""(ChkMain\$\d+)""[^>]*value=""((\d\d)[^""]*)""[^>]*>")
            Changes.Add(M.Groups(1).Value)
            ' A wanted slot is sent with its full decoded value and so is checked; every other box
            ' gets Nothing and is removed. With Slots {"11"}, "11" stays and "12@..." is unticked.
            Changes.Add(If(Array.IndexOf(Slots, M.Groups(3).Value) >= 0, WebUtility.HtmlDecode(M.Groups(2).Value), Nothing))
        Next
        Return Changes.ToArray
    End Function

    '勾选了的时间段
    Private Shared Function Ticked(ByVal Html As String) As List(Of String)
        Dim Slots As New List(Of String)
        For Each M As Match In Regex.Matches(Html, "<input\b[^>]*name=""ChkMain\$\d+""[^>]*>")
            ' Returns the two-digit slot code of each checked box, in page order.
            If M.Value.Contains("checked=") Then Slots.Add(Attr(M.Value, "value").Substring(0, 2))
        Next
        Return Slots
    End Function

    '表格中编号为 ID 的行（第 0 列为编号、ChkSelect 的提示为编号），逐页查找；找到后 Client 停在那一页
    Private Shared Function Row(ByVal Client As SiteClient, ByVal Path As String, ByVal ID As String) As String
        For Page As Integer = 1 To 30
            ' The row must start with a cell holding exactly the ID and a span titled with it. The
            ' ID is put into the pattern as it is, which works for the numeric IDs used here.
            Dim M As Match = Regex.Match(Client.Get(Path & "?currentpage=" & Page), "<tr[^>]*>\s*<td>" & ID & "</td><td><span title=""" & ID & """>.*?</tr>", RegexOptions.Singleline)
            If M.Success Then Return M.Value
            ' Stops when the page list has no link to the next page. The client is then left on
            ' the last page it loaded, and Nothing is returned.
            If Not Client.Html.Contains(">第" & (Page + 1) & "页<") Then Exit For
        Next
        Return Nothing
    End Function

    '行中的回发目标（LinkButton），按列的顺序
    Private Shared Function Commands(ByVal RowHtml As String) As List(Of String)
        Dim Targets As New List(Of String)
        ' The quotes around the target are HTML-encoded as &#39;, so the target runs up to the
        ' next "&".
        For Each M As Match In Regex.Matches(RowHtml, "__doPostBack\(&#39;([^&]+)&#39;")
            Targets.Add(M.Groups(1).Value)
        Next
        Return Targets
    End Function

    Private Shared Function CheckBox(ByVal RowHtml As String) As String
        ' Gives "" when the row has no ChkSelect box.
        Return Regex.Match(RowHtml, "name=""([^""]*ChkSelect)""").Groups(1).Value
    End Function

    Private Shared Function Cell(ByVal RowHtml As String, ByVal Index As Integer) As String
        ' Index is zero-based over the row's td cells; an index past the last cell throws.
        Return Regex.Matches(RowHtml, "<td[^>]*>(.*?)</td>", RegexOptions.Singleline)(Index).Groups(1).Value
    End Function

    Private Function IdOf(ByVal Table As String, ByVal Where As String) As String
        Return Site.Sql("Select ID From " & Table & " Where " & Where & ";")
    End Function

#End Region

#Region "经由页面建立的数据"

    Private Function AddDepartment(ByVal Client As SiteClient, ByVal Name As String, ByVal Code As String) As String
        Client.Get("/Admin_Depart.aspx")
        ' The department order is always "1"; the message shown by the page is returned for the
        ' caller to assert on.
        Send(Client, "", "TxtTerm1", Name, "TxtDID1", Code, "TxtShowID1", "1", "Btn1", "增加")
        Return Alert(Client.Html)
    End Function

    Private Function AddClass(ByVal Client As SiteClient, ByVal DepartCode As String, ByVal Name As String, ByVal Code As String) As String
        Client.Get("/Admin_Class.aspx")
        ' The department drop-down is posted back first, so the page fills in the class form for
        ' that department before the add is sent.
        Send(Client, "DrpDepart1", "DrpDepart1", DepartCode)
        Send(Client, "", "TxtTerm1", Name, "TxtDID1", Code, "Btn1", "增加")
        Return Alert(Client.Html)
    End Function

    '院系、班级经由页面，教师（另一位开发者的页面）直接写入
    Private Function School(ByVal Client As SiteClient) As String()
        ' Returns {department code, class code, teacher ID}. For example, D "417003" gives class
        ' "41700301" and teacher "T417003" named "师417003", whose course counter SkyAutoNum starts
        ' at 0.
        Dim D As String = Unique(), Teacher As String = "T" & D
        AddDepartment(Client, "系" & D, D)
        AddClass(Client, D, "班" & D, D & "01")
        Site.Sql("Insert Into SkyTeacher (UserID, UserName, UserPwd, SkyDepart, SkyAutoNum) Values ('" & Teacher & "', '师" & D & "', 'pw', '" & D & "', 0);")
        Return {D, D & "01", Teacher}
    End Function

    '开设课程页面：选教师、班级，再选节数（随机排课）
    Private Sub OpenCourseInfo(ByVal Client As SiteClient, ByVal Depart As String, ByVal Teacher As String, ByVal ClassCode As String)
        Client.Get("/Admin_CourseInfo.aspx")
        ' Each choice is posted back on its own before the next, in the order a user would make
        ' them. Department and teacher come first, then the department and class the course is
        ' for.
        Send(Client, "DrpYx", "DrpYx", Depart)
        Send(Client, "DropTeacher", "DropTeacher", Teacher)
        Send(Client, "DrpSearch", "DrpSearch", Depart)
        Send(Client, "DrpBj", "DrpBj", ClassCode)
    End Sub

    Private Function AddCourse(ByVal Client As SiteClient, ByVal S() As String, ByVal Name As String, ByVal ParamArray Slots() As String) As String
        OpenCourseInfo(Client, S(0), S(2), S(1))
        ' Choosing the number of lessons is posted back first. The ticks sent with the confirm
        ' then replace whatever the page ticked, so exactly Slots are chosen. AddCourse(..., "12",
        ' "47") sends DrpHow "2".
        Send(Client, "DrpHow", "DrpHow", Slots.Length.ToString)
        Send(Client, "", Concat(Ticks(Client.Html, Slots), "TxtCName", Name, "BtnOk", "确认开课"))
        Return Alert(Client.Html)
    End Function

    Private Shared Function Concat(ByVal A() As String, ByVal ParamArray B() As String) As String()
        Dim All As New List(Of String)(A)
        All.AddRange(B)
        Return All.ToArray
    End Function

#End Region

#Region "学期"

    ''' <summary>
    ''' A term given order 9 and a date, without being made default, is stored with SkyMain 0, and
    ''' the list marks it as not the default.
    ''' </summary>
    <Fact>
    Public Sub AdministratorAddsATermThatIsNotTheDefault()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim ID As String = Unique()
        Client.Get("/Admin_Term.aspx")
        Send(Client, "", "TxtTermID1", ID, "TxtTerm1", "学期" & ID, "TxtShowID1", "9", "TxtTime1", "2027-2-20", "Btn1", "增加")
        Assert.Equal("增加学期信息成功!", Alert(Client.Html))
        Dim R As String = Row(Client, "/Admin_Term.aspx", ID)
        Assert.Contains("学期" & ID, R)
        Assert.Contains("［非默认学期］", R)
        Assert.Equal("学期" & ID & "|9|0|2027-2-20", Site.Sql("Select SkyTerm, ShowID, SkyMain, SkyDate From SkyTerm Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub ATermNumberAlreadyInUseIsRefused()
        Dim Client As SiteClient = Site.LoginAdmin()
        Client.Get("/Admin_Term.aspx")
        Send(Client, "", "TxtTermID1", "1", "TxtTerm1", "重复的学期", "TxtShowID1", "1", "Btn1", "增加")
        Assert.Equal("增加学期信息失败！", Alert(Client.Html))
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyTerm Where SkyTerm='重复的学期';"))
    End Sub

    <Fact>
    Public Sub TheDefaultTermGoesIntoTheSessionAndIntoTheNextLogin()
        ' The current default term is saved and restored in Finally, so later tests and logins
        ' still see the same default.
        Dim Before As String = Site.Sql("Select ID From SkyTerm Where SkyMain=1;")
        Try
            Dim Client As SiteClient = Site.LoginAdmin()
            Dim ID As String = Unique()
            Client.Get("/Admin_Term.aspx")
            Send(Client, "", "TxtTermID1", ID, "TxtTerm1", "默认" & ID, "TxtShowID1", "1", "Btn1", "增加")
            Dim R As String = Row(Client, "/Admin_Term.aspx", ID)
            ' The first link in a term's row makes that term the default.
            Send(Client, Commands(R)(0))
            Assert.Contains("［默认学期］", Row(Client, "/Admin_Term.aspx", ID))
            ' Group_Concat returns exactly ID only if this is now the single default term.
            Assert.Equal(ID, Site.Sql("Select Group_Concat(ID) From SkyTerm Where SkyMain=1;"))
            Assert.Contains("当前学期：默认" & ID, Client.Get("/admin/skyDefault.aspx"))
            ' A fresh login reads the default term into the Session again.
            Assert.Contains("当前学期：默认" & ID, Site.LoginAdmin().Html)
        Finally
            Site.Sql("Update SkyTerm Set SkyMain=0; Update SkyTerm Set SkyMain=1 Where ID=" & Before & ";")
        End Try
    End Sub

    <Fact>
    Public Sub AdministratorEditsATerm()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim ID As String = Unique()
        Client.Get("/Admin_Term.aspx")
        Send(Client, "", "TxtTermID1", ID, "TxtTerm1", "旧" & ID, "TxtShowID1", "3", "TxtTime1", "2027-2-20", "Btn1", "增加")
        ' The second link in the row opens the edit form, whose fields end in "2".
        Send(Client, Commands(Row(Client, "/Admin_Term.aspx", ID))(1))
        Dim Form As Dictionary(Of String, String) = Fields(Client.Html)
        Assert.Equal(ID, Form("TxtTermID2"))
        Assert.Equal("旧" & ID, Form("TxtTerm2"))
        Assert.Equal("3", Form("TxtShowID2"))
        Assert.Equal("2027-2-20", Form("TxtTime2"))
        Send(Client, "", "TxtTerm2", "新" & ID, "TxtShowID2", "4", "TxtTime2", "2027-3-1", "Btn2", "修改")
        Assert.Equal("修改学期成功!", Alert(Client.Html))
        ' The expected text lists the selected columns in order, separated by "|"; SkyMain stays 0
        ' after the edit.
        Assert.Equal("新" & ID & "|4|0|2027-3-1", Site.Sql("Select SkyTerm, ShowID, SkyMain, SkyDate From SkyTerm Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub EditingTheDefaultTermKeepsItTheDefault()
        Dim Before As String = Site.Sql("Select ID From SkyTerm Where SkyMain=1;")
        Try
            Dim Client As SiteClient = Site.LoginAdmin()
            Dim ID As String = Unique()
            Client.Get("/Admin_Term.aspx")
            Send(Client, "", "TxtTermID1", ID, "TxtTerm1", "旧" & ID, "TxtShowID1", "1", "Btn1", "增加")
            Send(Client, Commands(Row(Client, "/Admin_Term.aspx", ID))(0))
            Send(Client, Commands(Row(Client, "/Admin_Term.aspx", ID))(0))
            Send(Client, "", "TxtTerm2", "新" & ID, "Btn2", "修改")
            Assert.Equal("修改学期成功!", Alert(Client.Html))
            ' Editing the name of the default term leaves SkyMain at 1, and the next login shows
            ' the new name.
            Assert.Equal("1", Site.Sql("Select SkyMain From SkyTerm Where ID=" & ID & ";"))
            Assert.Contains("当前学期：新" & ID, Site.LoginAdmin().Html)
        Finally
            Site.Sql("Update SkyTerm Set SkyMain=0; Update SkyTerm Set SkyMain=1 Where ID=" & Before & ";")
        End Try
    End Sub

    <Fact>
    Public Sub CheckedTermsAreDeletedAndNoneCheckedIsRefused()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim ID As String = Unique()
        Client.Get("/Admin_Term.aspx")
        Send(Client, "", "TxtTermID1", ID, "TxtTerm1", "删" & ID, "TxtShowID1", "1", "Btn1", "增加")
        ' Leaves the client on the list page that holds the row, so the delete is posted from that
        ' page.
        Row(Client, "/Admin_Term.aspx", ID)
        ' Posting delete with no box checked shows the refusal instead of deleting.
        Send(Client, "LnkBDelete")
        Assert.Contains("请选择要删除的记录", Client.Html)
        Send(Client, "LnkBDelete", CheckBox(Row(Client, "/Admin_Term.aspx", ID)), "on")
        Assert.Equal("删除学期信息成功!", Alert(Client.Html))
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyTerm Where ID=" & ID & ";"))
    End Sub

#End Region

#Region "院系"

    <Fact>
    Public Sub AdministratorAddsADepartment()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim D As String = Unique()
        ' The score page is loaded before the department is added; its list must still show the
        ' new department afterwards.
        Client.Get("/excel_score.aspx")
        Assert.Equal("增加院系信息成功!", AddDepartment(Client, "院系" & D, D))
        ' The list row is found by the database ID. Cells 2 to 4 hold the code, the name and the
        ' order.
        Dim R As String = Row(Client, "/Admin_Depart.aspx", IdOf("SkyDepartMent", "SkyDID='" & D & "'"))
        Assert.Equal(D, Cell(R, 2))
        Assert.Equal("院系" & D, Cell(R, 3))
        Assert.Equal("1", Cell(R, 4))
        ' The department lists that other pages keep in Application show it at once.
        Assert.Contains(">院系" & D & "</option>", Client.Get("/excel_score.aspx"))
    End Sub

    <Fact>
    Public Sub ADepartmentOrderThatIsNotANumberIsLeftEmpty()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim D As String = Unique()
        Client.Get("/Admin_Depart.aspx")
        ' An order that is not a number is stored empty, so the order column after the "|" is
        ' blank.
        Send(Client, "", "TxtTerm1", "院系" & D, "TxtDID1", D, "TxtShowID1", "第一", "Btn1", "增加")
        Assert.Equal("增加院系信息成功!", Alert(Client.Html))
        Assert.Equal("院系" & D & "|", Site.Sql("Select SkyDepart, ShowID From SkyDepartMent Where SkyDID='" & D & "';"))
    End Sub

    <Fact>
    Public Sub AdministratorEditsADepartment()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim D As String = Unique()
        AddDepartment(Client, "旧" & D, D)
        Dim ID As String = IdOf("SkyDepartMent", "SkyDID='" & D & "'")
        ' On the department list the edit link is the row's first link.
        Send(Client, Commands(Row(Client, "/Admin_Depart.aspx", ID))(0))
        Dim Form As Dictionary(Of String, String) = Fields(Client.Html)
        Assert.Equal("旧" & D, Form("TxtTerm2"))
        Assert.Equal(D, Form("TxtDID2"))
        Send(Client, "", "TxtTerm2", "新" & D, "TxtShowID2", "7", "Btn2", "修改")
        Assert.Equal("修改院系信息成功！", Alert(Client.Html))
        Assert.Contains("<td>新" & D & "</td>", Client.Html)
        ' Only the name and the order were changed; the code stays D.
        Assert.Equal("新" & D & "|" & D & "|7", Site.Sql("Select SkyDepart, SkyDID, ShowID From SkyDepartMent Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub AdministratorDeletesADepartment()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim D As String = Unique()
        AddDepartment(Client, "删" & D, D)
        Dim ID As String = IdOf("SkyDepartMent", "SkyDID='" & D & "'")
        Send(Client, "LnkBDelete", CheckBox(Row(Client, "/Admin_Depart.aspx", ID)), "on")
        Assert.Equal("删除院系信息成功!", Alert(Client.Html))
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyDepartMent Where ID=" & ID & ";"))
    End Sub

#End Region

#Region "班级"

    <Fact>
    Public Sub ChoosingTheDepartmentFillsTheClassAndTheClassIsAdded()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim D As String = Unique()
        AddDepartment(Client, "信息系" & D, D)
        Client.Get("/Admin_Class.aspx")
        Send(Client, "DrpDepart1", "DrpDepart1", D)
        ' Choosing the department pre-fills the class name with the department name's first
        ' character and the class code with the department code.
        Assert.Equal("信", Fields(Client.Html)("TxtTerm1"))
        Assert.Equal(D, Fields(Client.Html)("TxtDID1"))
        Send(Client, "", "TxtTerm1", "信息" & D & "班", "TxtDID1", D & "01", "Btn1", "增加")
        Assert.Equal("增加班级信息成功!", Alert(Client.Html))
        Dim R As String = Row(Client, "/Admin_Class.aspx", IdOf("SkyClass", "SkyCID='" & D & "01'"))
        Assert.Equal(D & "01", Cell(R, 2))
        Assert.Equal("信息" & D & "班", Cell(R, 3))
        Assert.Equal("信息系" & D, Cell(R, 4))
        ' Cell 4 shows the department name and cell 6 its code.
        Assert.Equal(D, Cell(R, 6))
    End Sub

    <Fact>
    Public Sub AdministratorEditsAClassAndMovesItToAnotherDepartment()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim D1 As String = Unique(), D2 As String = Unique()
        AddDepartment(Client, "甲" & D1, D1)
        AddDepartment(Client, "乙" & D2, D2)
        AddClass(Client, D1, "班" & D1, D1 & "01")
        Dim ID As String = IdOf("SkyClass", "SkyCID='" & D1 & "01'")
        Send(Client, Commands(Row(Client, "/Admin_Class.aspx", ID))(0))
        Dim Form As Dictionary(Of String, String) = Fields(Client.Html)
        Assert.Equal("班" & D1, Form("TxtTerm2"))
        Assert.Equal(D1 & "01", Form("TxtDID2"))
        Assert.Equal(D1, Form("DrpDepart2"))
        ' The edit form's own department drop-down moves the class to another department.
        Send(Client, "", "DrpDepart2", D2, "TxtTerm2", "班" & D2, "TxtDID2", D2 & "01", "Btn2", "修改")
        Assert.Equal("修改班级信息成功！", Alert(Client.Html))
        Assert.Contains("<td>班" & D2 & "</td>", Client.Html)
        ' The class row stores both the department name and its code, and both follow the move.
        Assert.Equal("班" & D2 & "|" & D2 & "01|乙" & D2 & "|" & D2, Site.Sql("Select SkyCName, SkyCID, SkyDepart, SkyDID From SkyClass Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub AdministratorDeletesAClass()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim D As String = Unique()
        AddDepartment(Client, "系" & D, D)
        AddClass(Client, D, "班" & D, D & "01")
        Dim ID As String = IdOf("SkyClass", "SkyCID='" & D & "01'")
        Send(Client, "LnkBDelete", CheckBox(Row(Client, "/Admin_Class.aspx", ID)), "on")
        Assert.Equal("删除班级信息成功!", Alert(Client.Html))
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyClass Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub ClassesAreSearchedByDepartmentOrKeyword()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim D As String = Unique()
        AddDepartment(Client, "系" & D, D)
        AddClass(Client, D, "甲班" & D, D & "01")
        AddClass(Client, D, "乙班" & D, D & "02")
        Dim A As String = IdOf("SkyClass", "SkyCID='" & D & "01'"), B As String = IdOf("SkyClass", "SkyCID='" & D & "02'")
        Client.Get("/Admin_Class.aspx")
        ' Searching by department lists exactly the two new classes.
        Send(Client, "", "DrpSearch", D, "BtnSearchyx", "按院系查询")
        Assert.Contains("共有 2 条记录", Client.Html)
        Assert.Contains("<td>" & A & "</td>", Client.Html)
        Assert.Contains("<td>" & B & "</td>", Client.Html)
        ' The keyword search by name finds only the matching class.
        Send(Client, "", "DrpType", "SkyCName", "TxtKeyWord", "乙班" & D, "BtnSearchxx", "查询")
        Assert.Contains("共有 1 条记录", Client.Html)
        Assert.Contains("<td>" & B & "</td>", Client.Html)
        Send(Client, "", "DrpType", "ID", "TxtKeyWord", "一", "BtnSearchxx", "查询")
        Assert.Contains("共有 1 条记录", Client.Html)
        Send(Client, "", "DrpType", "ID", "TxtKeyWord", A, "BtnSearchxx", "查询")
        Assert.Contains("共有 1 条记录", Client.Html)
        Assert.Contains("<td>" & A & "</td>", Client.Html)
        ' Department "0" lists every class, so the count shown must equal the table's row count.
        Send(Client, "", "DrpSearch", "0", "BtnSearchyx", "按院系查询")
        Assert.Equal(Site.Sql("Select Count(*) From SkyClass;"), Regex.Match(Client.Html, "共有 (\d+) 条记录").Groups(1).Value)
    End Sub

    <Fact>
    Public Sub ScoreListNamesAClassAddedOrRenamedAfterTheListWasShown()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim D As String = Unique()
        AddDepartment(Client, "系" & D, D)
        ' The course refers to a class code that does not exist yet, so its class cell starts
        ' empty, with only the code in its title.
        Site.Sql("Insert Into SkyCourse (SkyCID, SkyCName, SkyTerm, SkyDID, SkyClass) Values ('" & D & "', '课" & D & "', '1', '" & D & "', '" & D & "01');")
        Dim Search() As String = {"DrpSearch", "0", "DrpBj", "0", "DropTerm", "1", "DrpType", "SkyCName", "TxtKeyWord", "课" & D, "BtnSearchyx", "查询"}
        Client.Get("/ScoreAdmin_ScoreList.aspx")
        Assert.Contains("title=""" & D & "01""></td>", Client.Post("/ScoreAdmin_ScoreList.aspx", Search))
        ' After the class is added, and again after it is renamed, the list is loaded afresh and
        ' must show the class's current name.
        AddClass(Client, D, "班" & D, D & "01")
        Client.Get("/ScoreAdmin_ScoreList.aspx")
        Assert.Contains("title=""" & D & "01"">班" & D & "</td>", Client.Post("/ScoreAdmin_ScoreList.aspx", Search))
        Send(Client, Commands(Row(Client, "/Admin_Class.aspx", IdOf("SkyClass", "SkyCID='" & D & "01'")))(0))
        Send(Client, "", "TxtTerm2", "新班" & D, "Btn2", "修改")
        Client.Get("/ScoreAdmin_ScoreList.aspx")
        Assert.Contains("title=""" & D & "01"">新班" & D & "</td>", Client.Post("/ScoreAdmin_ScoreList.aspx", Search))
    End Sub

    ' The header's 新增 and 修改 links have no handler; the forms and each row's own link do the work.
    <Fact>
    Public Sub ListsOfferNoHeaderLinksThatNothingHandles()
        Dim Client As SiteClient = Site.LoginAdmin()
        For Each Page As String In {"/Admin_Term.aspx", "/Admin_Depart.aspx", "/Admin_Class.aspx", "/Admin_CourseType.aspx", "/Admin_Course.aspx"}
            Dim Html As String = Client.Get(Page)
            Assert.Contains("id=""LnkBDelete""", Html)
            Assert.DoesNotContain("id=""LnkBModify""", Html)
            ' Only the course type and course lists have an add link in the header.
            Assert.Equal(Page = "/Admin_CourseType.aspx" OrElse Page = "/Admin_Course.aspx", Html.Contains("id=""LnkBAdd"""))
        Next
    End Sub

#End Region

#Region "课程类型"

    <Fact>
    Public Sub AdministratorAddsACourseTypeFromTheList()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim C As String = Unique()
        Client.Get("/Admin_CourseType.aspx")
        ' The header's add link leads to the manage page in add mode, whose button reads "确认增加".
        Send(Client, "LnkBAdd")
        Assert.EndsWith("/Admin_CourseTypeManage.aspx", Client.Url)
        Assert.Equal("确认增加", Attr(Regex.Match(Client.Html, "<input[^>]*id=""btnSubmit""[^>]*>").Value, "value"))
        Send(Client, "", "txtID", C, "txtName", "必修" & C, "txtInfo", "专业必修", "txtShowID", "5", "btnSubmit", "确认增加")
        Assert.Equal("增加课程类型成功", Alert(Client.Html))
        ' After saving, the page's script returns the browser to the course type list.
        Assert.Contains("window.location='Admin_CourseType.aspx'", Client.Html)
        Dim R As String = Row(Client, "/Admin_CourseType.aspx", IdOf("SkyCourseType", "CourseTypeID='" & C & "'"))
        Assert.Equal(C, Cell(R, 2))
        Assert.Equal("必修" & C, Cell(R, 3))
        Assert.Equal("专业必修", Cell(R, 4))
        Assert.Equal("5", Cell(R, 5))
    End Sub

    <Fact>
    Public Sub ACourseTypeNeedsAWholeOrderAndAnUnusedNumber()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim C As String = Unique()
        Client.Get("/Admin_CourseTypeManage.aspx")
        ' An empty order is refused first. Number 1001 is expected to exist already, so the second
        ' add is refused and the table still holds one such row.
        Send(Client, "", "txtID", C, "txtName", "选修", "txtShowID", "", "btnSubmit", "确认增加")
        Assert.Equal("排序号必须为整数！", Alert(Client.Html))
        Send(Client, "", "txtID", "1001", "txtName", "选修", "txtShowID", "1", "btnSubmit", "确认增加")
        Assert.Equal("对不起，指标组编号已经存在！", Alert(Client.Html))
        Assert.Equal("1", Site.Sql("Select Count(*) From SkyCourseType Where CourseTypeID='1001';"))
    End Sub

    <Fact>
    Public Sub AdministratorEditsACourseTypeThroughItsLink()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim C As String = Unique()
        Client.Get("/Admin_CourseTypeManage.aspx")
        Send(Client, "", "txtID", C, "txtName", "旧", "txtInfo", "", "txtShowID", "1", "btnSubmit", "确认增加")
        Dim ID As String = IdOf("SkyCourseType", "CourseTypeID='" & C & "'")
        ' The row's link is relative, so "/" is put in front of it before the request.
        Dim Link As String = Regex.Match(Row(Client, "/Admin_CourseType.aspx", ID), "href=""([^""]+)""").Groups(1).Value
        Assert.Equal("Admin_CourseTypeManage.aspx?ID=" & ID, Link)
        Client.Get("/" & Link)
        Dim Form As Dictionary(Of String, String) = Fields(Client.Html)
        Assert.Equal(C, Form("txtID"))
        Assert.Equal("旧", Form("txtName"))
        ' In edit mode the number box is read-only, and the edit keeps the number C.
        Assert.Contains("readonly", Regex.Match(Client.Html, "<input[^>]*id=""txtID""[^>]*>").Value)
        Send(Client, "", "txtName", "新名称", "txtInfo", "说明", "txtShowID", "8", "btnSubmit", "确认修改")
        Assert.Equal("修改课程类型成功", Alert(Client.Html))
        Assert.Equal(C & "|新名称|说明|8", Site.Sql("Select CourseTypeID, CourseTypeName, CourseTypeInfo, ShowID From SkyCourseType Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub ACourseTypeNumberInTheAddressMustBeANumber()
        ' A non-integer ID in the address shows a message instead of the form.
        Dim Html As String = Site.LoginAdmin().Get("/Admin_CourseTypeManage.aspx?ID=abc")
        Assert.Contains("需要是整数", Html)
        Assert.DoesNotContain("txtName", Html)
    End Sub

    <Fact>
    Public Sub AdministratorDeletesACourseType()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim C As String = Unique()
        Client.Get("/Admin_CourseTypeManage.aspx")
        Send(Client, "", "txtID", C, "txtName", "删", "txtShowID", "1", "btnSubmit", "确认增加")
        Dim ID As String = IdOf("SkyCourseType", "CourseTypeID='" & C & "'")
        Send(Client, "LnkBDelete", CheckBox(Row(Client, "/Admin_CourseType.aspx", ID)), "on")
        ' The alert is checked in parts, for deletion and for success.
        Assert.Contains("删除", Alert(Client.Html))
        Assert.Contains("成功", Alert(Client.Html))
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyCourseType Where ID=" & ID & ";"))
    End Sub

#End Region

#Region "课程"

    <Fact>
    Public Sub AdministratorOpensACourseForATeacherAndAClass()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim S() As String = School(Client)
        Client.Get("/Admin_Course.aspx")
        Send(Client, "LnkBAdd")
        Assert.EndsWith("/Admin_CourseInfo.aspx", Client.Url)
        OpenCourseInfo(Client, S(0), S(2), S(1))
        ' The suggested course number is the teacher ID followed by a 4-digit counter: "T417003"
        ' gives "T4170030001".
        Assert.Equal(S(2) & "0001", Fields(Client.Html)("TxtAddNum"))
        Assert.Equal(56, Regex.Matches(Client.Html, "name=""ChkMain\$\d+""").Count)
        Send(Client, "DrpHow", "DrpHow", "2")
        ' Two lessons with the ticks replaced by slots 11 and 35, plus a name and a note.
        Send(Client, "", Concat(Ticks(Client.Html, "11", "35"), "TxtCName", "数据结构", "TxtNote", "第一周开始", "BtnOk", "确认开课"))
        Assert.Equal("增加课程成功", Alert(Client.Html))
        Assert.Contains("window.location='Admin_Course.aspx'", Client.Html)
        Dim Term As String = Site.Sql("Select ID From SkyTerm Where SkyMain=1;")
        ' SkyCHow is the number of slots. SkyCT holds one entry per slot, joined by "@", each
        ' being slot!course number!course name!teacher name!未指定. The term is the current default
        ' term.
        Assert.Equal(S(2) & "0001|数据结构|第一周开始|" & S(2) & "|师" & S(0) & "|" & Term & "|" & S(0) & "|" & S(1) & "|2|" & _
                     "11!" & S(2) & "0001!数据结构!师" & S(0) & "!未指定@35!" & S(2) & "0001!数据结构!师" & S(0) & "!未指定", _
                     Site.Sql("Select SkyCID, SkyCName, SkyCNote, UserID, UserName, SkyTerm, SkyDID, SkyClass, SkyCHow, SkyCT From SkyCourse Where UserID='" & S(2) & "';"))
        ' Saving a course raises the teacher's SkyAutoNum from 0 to 1.
        Assert.Equal("1", Site.Sql("Select SkyAutoNum From SkyTeacher Where UserID='" & S(2) & "';"))

        Dim R As String = Row(Client, "/Admin_Course.aspx", IdOf("SkyCourse", "UserID='" & S(2) & "'"))
        Assert.Equal("数据结构", Cell(R, 3))
        ' The list shows the term's name rather than its ID, and the names of the department and
        ' class.
        Assert.Equal(Site.Sql("Select SkyTerm From SkyTerm Where ID=" & Term & ";"), Cell(R, 5))
        Assert.Equal("系" & S(0), Cell(R, 6))
        Assert.Equal("班" & S(0), Cell(R, 7))
    End Sub

    <Fact>
    Public Sub TheNumberOfLessonsPicksThatManyRandomSlotsAndTheNextCourseNumberFollows()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim S() As String = School(Client)
        Assert.Equal("增加课程成功", AddCourse(Client, S, "第一门", "11"))
        OpenCourseInfo(Client, S(0), S(2), S(1))
        ' After the first course the counter gives number 0002.
        Assert.Equal(S(2) & "0002", Fields(Client.Html)("TxtAddNum"))
        Send(Client, "DrpHow", "DrpHow", "5")
        ' Choosing 5 lessons ticks five slots, and the set check shows that all five differ.
        Assert.Equal(5, Ticked(Client.Html).Count)
        Assert.Equal(5, New HashSet(Of String)(Ticked(Client.Html)).Count)
    End Sub

    <Fact>
    Public Sub BusySlotsOfTheTeacherAndOfTheClassAreShown()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim S() As String = School(Client)
        AddCourse(Client, S, "高等数学", "12", "47")
        OpenCourseInfo(Client, S(0), S(2), S(1))
        ' A busy slot's checkbox value starts with its slot code and "@". Its label is red and
        ' titled with the course name, number and teacher; the captured slot codes come in page
        ' order.
        Dim Busy As MatchCollection = Regex.Matches(Client.Html, "value=""(\d\d)@[^""]*"" /><label[^>]*><Font Color='#FF0000' title='课程名称:高等数学\|课程编号:" & S(2) & "0001\|开课教师:师" & S(0))
        Assert.Equal(2, Busy.Count)
        Assert.Equal("12", Busy(0).Groups(1).Value)
        Assert.Equal("47", Busy(1).Groups(1).Value)

        '该班级的另一位（尚未开课的）教师也看到班级已占用的时间
        Dim Other As String = "U" & S(0)
        ' A second teacher with no courses, for the same class, still sees the class's two slots
        ' as busy.
        Site.Sql("Insert Into SkyTeacher (UserID, UserName, UserPwd, SkyDepart, SkyAutoNum) Values ('" & Other & "', '另一位', 'pw', '" & S(0) & "', 0);")
        OpenCourseInfo(Client, S(0), Other, S(1))
        Assert.Equal(2, Regex.Matches(Client.Html, "value=""\d\d@[^""]*"" /><label[^>]*><Font Color='#FF0000' title='课程名称:高等数学").Count)
    End Sub

    <Fact>
    Public Sub ACourseIsNotSavedWithoutTermClassOrTheRightNumberOfSlots()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim S() As String = School(Client)
        Client.Get("/Admin_CourseInfo.aspx")
        Send(Client, "DrpYx", "DrpYx", S(0))
        Send(Client, "DropTeacher", "DropTeacher", S(2))
        ' With no class chosen the course is refused.
        Send(Client, "", "TxtCName", "无班级", "DrpHow", "1", "BtnOk", "确认开课")
        Assert.Equal("请选择开课的时间和班级等信息，否则系统不能提交数据！", Alert(Client.Html))
        Send(Client, "DrpSearch", "DrpSearch", S(0))
        Send(Client, "DrpBj", "DrpBj", S(1))
        ' Term "0" is refused next, then "0" lessons, then 2 lessons with only one tick.
        Send(Client, "", Concat(Ticks(Client.Html, "11"), "TxtCName", "无学期", "DropTerm", "0", "BtnOk", "确认开课"))
        Assert.Equal("请选择开课的学期等信息，否则系统不能提交数据！", Alert(Client.Html))
        Dim Term As String = Site.Sql("Select ID From SkyTerm Where SkyMain=1;")
        Send(Client, "", Concat(Ticks(Client.Html, "11"), "TxtCName", "无节数", "DropTerm", Term, "DrpHow", "0", "BtnOk", "确认开课"))
        Assert.Equal("请选择开课的节数，否则系统不能提交数据！", Alert(Client.Html))
        Send(Client, "DrpHow", "DrpHow", "2")
        Send(Client, "", Concat(Ticks(Client.Html, "11"), "TxtCName", "节数不符", "BtnOk", "确认开课"))
        Assert.Contains("节数和课时数量不符", Alert(Client.Html))
        ' None of the refusals stores a course or moves the teacher's counter.
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyCourse Where UserID='" & S(2) & "';"))
        Assert.Equal("0", Site.Sql("Select SkyAutoNum From SkyTeacher Where UserID='" & S(2) & "';"))
    End Sub

    <Fact>
    Public Sub AdministratorEditsACourseFromTheList()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim S() As String = School(Client)
        AddCourse(Client, S, "旧课程", "11", "12")
        Dim ID As String = IdOf("SkyCourse", "UserID='" & S(2) & "'")
        ' The first link on the course list opens the edit page for that course's ID.
        Send(Client, Commands(Row(Client, "/Admin_Course.aspx", ID))(0))
        Assert.EndsWith("/Admin_CourseInfoM.aspx?ID=" & ID, Client.Url)
        Dim Form As Dictionary(Of String, String) = Fields(Client.Html)
        Assert.Equal(S(2) & "0001", Form("TxtAddNum"))
        Assert.Equal("旧课程", Form("TxtCName"))
        Assert.Equal(S(1), Form("DrpBj"))
        Assert.Equal("2", Form("DrpHow"))
        Assert.Contains("selected=""selected"" value=""" & S(2) & """", Regex.Match(Client.Html, "<select name=""DropTeacher"".*?</select>", RegexOptions.Singleline).Value)
        ' The teacher drop-down is disabled but still shows the course's teacher, and both of the
        ' course's own slots appear with its title.
        Assert.Contains("aspNetDisabled", Regex.Match(Client.Html, "<select name=""DropTeacher""[^>]*>").Value)
        Assert.Equal(2, Regex.Matches(Client.Html, "title=""课程名称:旧课程").Count)

        ' The disabled teacher and department lists are kept out of the post, as a browser would
        ' do. Choosing 3 lessons ticks three slots.
        Send(Client, "DrpHow", "DrpHow", "3", "DropTeacher", Nothing, "DrpYx", Nothing)
        Assert.Equal(3, Ticked(Client.Html).Count)
        Send(Client, "", Concat(Ticks(Client.Html, "21", "22", "73"), "DropTeacher", Nothing, "DrpYx", Nothing, "TxtCName", "新课程", _
             "DrpSkyCType", "2", "DrpSkyCWeek", "1", "TxtSkyCSDate", "2027-3-1", "TxtSkyCEDate", "2027-6-30", "BtnOk", "确认修改"))
        Assert.Equal("恭喜您修改课程成功！", Alert(Client.Html))
        Dim Teacher As String = "师" & S(0)
        ' The number, teacher and class are unchanged, while lessons, type, week, dates and the
        ' SkyCT entries are rebuilt for slots 21, 22 and 73.
        Assert.Equal(S(2) & "0001|新课程|" & S(2) & "|" & S(1) & "|3|2|1|2027-3-1|2027-6-30|21!" & S(2) & "0001!新课程!" & Teacher & "!未指定@22!" & S(2) & "0001!新课程!" & Teacher & "!未指定@73!" & S(2) & "0001!新课程!" & Teacher & "!未指定", _
                     Site.Sql("Select SkyCID, SkyCName, UserID, SkyClass, SkyCHow, SkyCType, SkyCWeek, SkyCSDate, SkyCEDate, SkyCT From SkyCourse Where ID=" & ID & ";"))
        ' The edit updates the row in place rather than adding a course.
        Assert.Equal("1", Site.Sql("Select Count(*) From SkyCourse Where UserID='" & S(2) & "';"))
    End Sub

    <Fact>
    Public Sub CoursesAreSearchedByDepartmentClassTermAndKeyword()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim S() As String = School(Client)
        AddCourse(Client, S, "课程" & S(0), "11")
        Dim ID As String = IdOf("SkyCourse", "UserID='" & S(2) & "'")
        Dim Term As String = Site.Sql("Select ID From SkyTerm Where SkyMain=1;")
        Client.Get("/Admin_Course.aspx")
        Send(Client, "DrpSearch", "DrpSearch", S(0))
        ' Choosing the department fills the class drop-down with its classes.
        Assert.Contains("<option value=""" & S(1) & """>班" & S(0) & "</option>", Client.Html)
        Send(Client, "", "DrpBj", S(1), "DropTerm", Term, "TxtKeyWord", "", "BtnSearchyx", "查询")
        Assert.Contains("共有 1 条记录", Client.Html)
        Assert.Contains("<td>" & ID & "</td>", Client.Html)
        ' "0" in department, class and term means no filter, so the name keyword alone finds the
        ' course.
        Send(Client, "", "DrpSearch", "0", "DrpBj", "0", "DropTerm", "0", "DrpType", "SkyCName", "TxtKeyWord", "课程" & S(0), "BtnSearchyx", "查询")
        Assert.Contains("共有 1 条记录", Client.Html)
        Send(Client, "", "DrpSearch", "0", "DrpBj", "0", "DropTerm", "0", "DrpType", "id", "TxtKeyWord", ID, "BtnSearchyx", "查询")
        Assert.Contains("<td>" & ID & "</td>", Client.Html)
        ' A keyword that matches nothing reports 0 records.
        Send(Client, "", "DrpSearch", "0", "DrpBj", "0", "DropTerm", "0", "DrpType", "SkyCName", "TxtKeyWord", "没有这门课" & S(0), "BtnSearchyx", "查询")
        Assert.Contains("共有 0 条记录", Client.Html)
    End Sub

    <Fact>
    Public Sub AdministratorDeletesACourse()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim S() As String = School(Client)
        AddCourse(Client, S, "删除的课程", "11")
        Dim ID As String = IdOf("SkyCourse", "UserID='" & S(2) & "'")
        Send(Client, "LnkBDelete", CheckBox(Row(Client, "/Admin_Course.aspx", ID)), "on")
        Assert.Equal("删除课程信息成功!", Alert(Client.Html))
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyCourse Where ID=" & ID & ";"))
    End Sub

    <Fact>
    Public Sub OnlyTheAdministratorManagesButAnyUserMayOpenTheCourseForm()
        Dim D As String = Unique()
        ' A teacher login is refused on each management page, and no form is rendered.
        Site.Sql("Insert Into SkyTeacher (UserID, UserName, UserPwd, SkyDepart, SkyAutoNum) Values ('V" & D & "', '访客" & D & "', 'pw', '" & D & "', 0);")
        Dim Teacher As SiteClient = Site.Login("2", "V" & D, "pw")
        For Each Page As String In {"/Admin_Term.aspx", "/Admin_Depart.aspx", "/Admin_Class.aspx", "/Admin_CourseType.aspx", "/Admin_CourseTypeManage.aspx", "/Admin_Course.aspx"}
            Dim Html As String = Teacher.Get(Page)
            Assert.Contains("该界面必须是管理员才能使用", Html)
            Assert.DoesNotContain("<form", Html)
        Next
        ' The course form opens for any logged-in user, while a client with no session is sent to
        ' the login page.
        Assert.Contains("DropTeacher", Teacher.Get("/Admin_CourseInfo.aspx"))
        Assert.Contains("/admin/skyLogin.aspx", New SiteClient(Site.BaseUrl).Get("/Admin_CourseInfo.aspx"))
    End Sub

#End Region

End Class
