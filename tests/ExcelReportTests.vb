Imports System.IO
Imports System.Text.RegularExpressions
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

'Excel import and export of scores and students (excel_score, excel_student) and the reports: class list
'and roster (report_Class, report_ClassInfo), course and teacher lists (report_Course, report_Teacher).
'Departments, classes, courses, students and scores belong to other pages: they are put in with SQL.
<Collection("Site")>
Public Class ExcelReportTests

    ''' <summary>
    ''' The fixture shared by the "Site" collection; every test reaches the database through
    ''' Site.Sql and opens sessions through its login methods.
    ''' </summary>
    Private ReadOnly Site As SiteFixture
    ''' <summary>
    ''' Shared so that all test instances draw from one generator; xUnit makes a new class instance
    ''' per test, and a fresh Random per instance could repeat seeds. Random is not thread-safe, so
    ''' every draw is taken under SyncLock.
    ''' </summary>
    Private Shared ReadOnly Rnd As New Random

    Public Sub New(ByVal Fixture As SiteFixture)
        Site = Fixture
    End Sub

    '一组数据：院系 D#，班级 C#A（学生 S#1、S#2，课程 K#A 有成绩、K#B）与 C#B，教师 T#
    Private Function Seed() As String
        ' N is eight digits, 10000000 to 99999998, because the upper bound of Next is exclusive.
        ' Every seeded key (D N, C N A, K N B, S N 1, …) carries it, so tests sharing one database
        ' do not collide.
        Dim N As String
        SyncLock Rnd
            N = Rnd.Next(10000000, 99999999).ToString
        End SyncLock
        ' All inserts go in one Sql call. The tests rely on what this leaves out: course K N B has
        ' no scores and class C N B has no students. Student S N 2 has an empty phone number,
        ' which the roster export later shows as an empty cell.
        Site.Sql("Insert Into SkyDepartMent (SkyDepart, SkyDID, ShowID) Values ('系" & N & "', 'D" & N & "', 9);" & _
                 "Insert Into SkyClass (SkyCName, SkyCID, SkyDepart, SkyDID) Values ('甲班" & N & "', 'C" & N & "A', '系" & N & "', 'D" & N & "'), ('乙班" & N & "', 'C" & N & "B', '系" & N & "', 'D" & N & "');" & _
                 "Insert Into SkyTeacher (UserID, UserName, UserPwd, UserSex, SkyClass, UserTel) Values ('T" & N & "', '王师" & N & "', 'pw', '男', '软件', '5551');" & _
                 "Insert Into SkyCourse (SkyCID, SkyCName, SkyCNote, UserID, UserName, SkyTerm, SkyDID, SkyClass) Values " & _
                 "('K" & N & "A', '数据结构" & N & "', '必修', 'T" & N & "', '王师" & N & "', '1', 'D" & N & "', 'C" & N & "A'), " & _
                 "('K" & N & "B', '操作系统" & N & "', '选修', 'T" & N & "', '王师" & N & "', '1', 'D" & N & "', 'C" & N & "A');" & _
                 "Insert Into SkyStudent (UserID, UserName, UserPwd, SkyClass, SkyDepart, UserSex, UserTel) Values " & _
                 "('S" & N & "1', '张一', 'p1', 'C" & N & "A', 'D" & N & "', '男', '111'), ('S" & N & "2', '李二', 'p2', 'C" & N & "A', 'D" & N & "', '女', '');" & _
                 "Insert Into SkyScore (SkyCID, SkyCName, SkyTerm, SkyDID, SkyClass, UserID, UserName, ScorePs, ScoreZy, ScoreQZ, ScoreQM, ScoreZH) Values " & _
                 "('K" & N & "A', '数据结构" & N & "', '1', 'D" & N & "', 'C" & N & "A', 'S" & N & "1', '张一', 80, 81, 82, 83, 84.5), " & _
                 "('K" & N & "A', '数据结构" & N & "', '1', 'D" & N & "', 'C" & N & "A', 'S" & N & "2', '李二', 90, 91, 92, 93, 94);")
        Return N
    End Function

    '工作表 Sheet1 的各行（单元格的文字）
    Private Shared Function ReadSheet(ByVal FilePath As String) As List(Of String())
        ' Rows come back in sheet order, one string array per row, so Rows(0) is the title row of
        ' an exported sheet.
        Dim Rows As New List(Of String())
        Using Fs As New FileStream(FilePath, FileMode.Open, FileAccess.Read)
            ' Only the sheet named Sheet1 is read, the same name WriteSheet gives its sheet.
            Dim Sheet As ISheet = New HSSFWorkbook(Fs).GetSheet("Sheet1")
            ' DataFormatter renders each cell as Excel would display it, so a stored 80 reads "80"
            ' and 84.5 reads "84.5", not "80.0".
            Dim Formatter As New DataFormatter()
            ' LastRowNum is the zero-based index of the last row, so the loop is inclusive. A
            ' missing row still adds an empty array, which keeps list indexes equal to sheet row
            ' numbers.
            For R As Integer = 0 To Sheet.LastRowNum
                Dim Row As IRow = Sheet.GetRow(R)
                Dim Cells As New List(Of String)
                If Row IsNot Nothing Then
                    ' LastCellNum is one past the last cell index, hence the -1. A gap cell is
                    ' passed to FormatCellValue as Nothing and comes back as an empty string.
                    For C As Integer = 0 To Row.LastCellNum - 1
                        Cells.Add(Formatter.FormatCellValue(Row.GetCell(C)))
                    Next
                End If
                Rows.Add(Cells.ToArray)
            Next
        End Using
        Return Rows
    End Function

    Private Shared Function RowOf(ByVal Rows As List(Of String()), ByVal Value As String) As String()
        ' Contains on a String() compares whole elements, so Value must equal a cell exactly; a
        ' substring does not count. First throws when no row matches, which fails the test at this
        ' point.
        Return Rows.First(Function(R) R.Contains(Value))
    End Function

    '写一个 .xls（Sheet1，第一行为列标题）
    Private Shared Sub WriteSheet(ByVal FilePath As String, ByVal ParamArray Rows()() As String)
        ' Every cell is written as a string cell, so numbers such as student IDs reach the import
        ' as text.
        Dim Book As New HSSFWorkbook()
        Dim Sheet As ISheet = Book.CreateSheet("Sheet1")
        For R As Integer = 0 To Rows.Length - 1
            Dim Row As IRow = Sheet.CreateRow(R)
            For C As Integer = 0 To Rows(R).Length - 1
                Row.CreateCell(C).SetCellValue(Rows(R)(C))
            Next
        Next
        ' FileMode.Create overwrites any file already at that path.
        Using Fs As New FileStream(FilePath, FileMode.Create, FileAccess.Write)
            Book.Write(Fs)
        End Using
    End Sub

    Private Function ExcelFile(ByVal Name As String) As String
        ' Exports are written into this folder, and hand-made import files go into it too, so the
        ' page can read them.
        Return Path.Combine(Site.WebRoot, "Upload/Excel", Name)
    End Function

    '列标题的排序链接（回发目标）
    Private Shared Function SortTarget(ByVal Html As String, ByVal Header As String) As String
        ' The page HTML-encodes the quotes of its postback links as &#39;, so the pattern matches
        ' that form and captures the control name. Header is put into the pattern unescaped, so it
        ' must not hold regex metacharacters. When nothing matches, Groups(1).Value is an empty
        ' string.
        Return Regex.Match(Html, "__doPostBack\(&#39;([^&]+)&#39;,&#39;&#39;\)"">" & Header & "</a>").Groups(1).Value
    End Function

    '成绩页：选院系、班级（课程随之列出）。院系下拉取自缓存，本组院系不在其中时把班级移到列出的第一个院系
    Private Function OpenScorePage(ByVal Client As SiteClient, ByVal N As String) As String
        Client.Get("/excel_score.aspx")
        Dim Listed As New List(Of String)
        ' The select element is cut out first, so option values of other dropdowns are not
        ' collected. The "0" option is the placeholder and is skipped.
        For Each M As Match In Regex.Matches(Regex.Match(Client.Html, "<select name=""DrpYx""[\s\S]*?</select>").Value, "value=""([^""]+)""")
            If M.Groups(1).Value <> "0" Then Listed.Add(M.Groups(1).Value)
        Next
        Dim Depart As String = "D" & N
        ' Listed(0) needs at least one real department in the dropdown. Both seeded classes are
        ' moved in the database, so the department that is posted lists them.
        If Not Listed.Contains(Depart) Then
            Depart = Listed(0)
            Site.Sql("Update SkyClass Set SkyDID='" & Depart & "' Where SkyCID In ('C" & N & "A', 'C" & N & "B');")
        End If
        ' Order matters: choosing the department fills the class dropdown, and choosing the class
        ' fills the course dropdown. The second postback repeats DrpYx so the department stays
        ' selected.
        Client.PostBack("DrpYx", "DrpYx", Depart)
        Client.PostBack("DrpClass", "DrpYx", Depart, "DrpClass", "C" & N & "A")
        ' Callers must post this returned department, not D N, because it may have been swapped
        ' above.
        Return Depart
    End Function

    Private Sub OpenStudentPage(ByVal Client As SiteClient, ByVal N As String)
        Client.Get("/excel_student.aspx")
        ' The department is posted as D N directly; that postback makes both seeded classes appear
        ' in the class dropdown.
        Client.PostBack("DrpYx", "DrpYx", "D" & N)
    End Sub

    '---------------------------------------------------------------- excel_score

    <Fact>
    Public Sub ScoresExportedFromACourseImportIntoAnotherCourseOnce()
        Dim N As String = Seed()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim Depart As String = OpenScorePage(Client, N)
        ' The course option only appears after the class postback in OpenScorePage.
        Assert.Contains(">数据结构" & N & "</option>", Client.Html)
        ' The full form is posted with BtnExcelC, which writes the file into Upload/Excel.
        Client.Post("/excel_score.aspx", "DrpTerm", "1", "DrpYx", Depart, "DrpClass", "C" & N & "A", "DrpCoruse", "K" & N & "A", "BtnExcelC", "导出成绩到Excel")
        ' A response without a form tells the export apart from a re-rendered page.
        Assert.DoesNotContain("<form", Client.Html)
        Dim Rows As List(Of String()) = ReadSheet(ExcelFile("数据结构" & N & "学生成绩表.xls"))
        Assert.Equal({"课程编号", "课程名称", "学生学号", "学生姓名", "平时成绩", "作业成绩", "期中成绩", "期末成绩", "综合成绩"}, Rows(0))
        Assert.Equal({"K" & N & "A", "数据结构" & N, "S" & N & "1", "张一", "80", "81", "82", "83", "84.5"}, RowOf(Rows, "S" & N & "1"))
        ' Three rows are the title row plus the two students scored in Seed; course K N B adds
        ' nothing.
        Assert.Equal(3, Rows.Count)

        ' The client's current page is the export response, which has no form, so the page is
        ' opened again before the import is posted.
        OpenScorePage(Client, N)
        ' The file exported for course K N A is imported into course K N B. TxtExcel takes the
        ' site-relative path of that file.
        Dim Import() As String = {"DrpTerm", "1", "DrpYx", Depart, "DrpClass", "C" & N & "A", "DrpCoruse", "K" & N & "B", "TxtExcel", "/Upload/Excel/数据结构" & N & "学生成绩表.xls", "BtnOk", "导入成绩"}
        Client.Post("/excel_score.aspx", Import)
        ' Both counts come from the two data rows: 2 read, 2 stored, 0 refused.
        Assert.Equal("更新数据[2] 条，其中成功入库[2] 条,没有入库[0] 条。", Alert(Client.Html))
        ' The stored row takes its course name, term, department and class from the form's
        ' selections, not from the file. The file names 数据结构 N, while the row holds 操作系统 N.
        ' ScorePs reads back as 80.0.
        Assert.Equal("1|" & Depart & "|C" & N & "A|操作系统" & N & "|张一|80.0|84.5", Site.Sql("Select SkyTerm, SkyDID, SkyClass, SkyCName, UserName, ScorePs, ScoreZH From SkyScore Where SkyCID='K" & N & "B' And UserID='S" & N & "1';"))
        '该课程已有这些学生的成绩：不再入库
        Client.Post("/excel_score.aspx", Import)
        ' The same two students already have K N B scores, so both rows are refused. The count
        ' check below confirms that no duplicates were added.
        Assert.Equal("更新数据[2] 条，其中成功入库[0] 条,没有入库[2] 条。", Alert(Client.Html))
        Assert.Equal("2", Site.Sql("Select Count(*) From SkyScore Where SkyCID='K" & N & "B';"))
    End Sub

    <Fact>
    Public Sub ScoreImportWithoutACourseOrWithABadFileSaysSo()
        Dim N As String = Seed()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim Depart As String = OpenScorePage(Client, N)
        ' DrpCoruse "0" is the placeholder, so the page refuses the import before it reads any
        ' file.
        Client.Post("/excel_score.aspx", "DrpTerm", "1", "DrpYx", Depart, "DrpClass", "C" & N & "A", "DrpCoruse", "0", "TxtExcel", "/Upload/Excel/x.xls", "BtnOk", "导入成绩")
        Assert.Equal("请选择需要导入成绩的学期、院系、班级和课程信息！", Alert(Client.Html))
        ' The file named here does not exist, and the page answers with its generic format-failure
        ' message.
        Client.Post("/excel_score.aspx", "DrpTerm", "1", "DrpYx", Depart, "DrpClass", "C" & N & "A", "DrpCoruse", "K" & N & "B", "TxtExcel", "/Upload/Excel/none" & N & ".xls", "BtnOk", "导入成绩")
        Assert.Equal("数据导入失败，可能是数据格式不正确，请下载标准的Excel格式文件，并不能修改列标题！", Alert(Client.Html))
        ' Neither refused attempt left a score behind for course K N B.
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyScore Where SkyCID='K" & N & "B';"))
    End Sub

    '---------------------------------------------------------------- excel_student

    <Fact>
    Public Sub StudentsExportedFromAClassImportIntoAnotherClassWhenNew()
        Dim N As String = Seed()
        Dim Client As SiteClient = Site.LoginAdmin()
        OpenStudentPage(Client, N)
        ' The second class appears only after the department postback in OpenStudentPage.
        Assert.Contains(">乙班" & N & "</option>", Client.Html)
        Client.Post("/excel_student.aspx", "DrpYx", "D" & N, "DrpClass", "C" & N & "A", "BtnExcelC", "导出学生到Excel")
        Assert.DoesNotContain("<form", Client.Html)
        Dim Rows As List(Of String()) = ReadSheet(ExcelFile("甲班" & N & "学生基本信息表.xls"))
        ' Only the first three columns are checked: number, password and name.
        Assert.Equal({"学生学号", "登录密码", "学生姓名"}, Rows(0).Take(3).ToArray)
        Assert.Equal({"S" & N & "1", "p1", "张一"}, RowOf(Rows, "S" & N & "1").Take(3).ToArray)
        ' Three rows are the title row plus the two seeded students of class C N A.
        Assert.Equal(3, Rows.Count)

        OpenStudentPage(Client, N)
        ' The file exported from class A is imported into class B.
        Dim Import() As String = {"DrpYx", "D" & N, "DrpClass", "C" & N & "B", "TxtExcel", "/Upload/Excel/甲班" & N & "学生基本信息表.xls", "BtnOk", "导入学生"}
        '学号已有：不入库
        Client.Post("/excel_student.aspx", Import)
        ' Both students still exist in class A, so both rows are refused. A student number already
        ' present in another class still blocks the import.
        Assert.Equal("更新数据[2] 条，其中成功入库[0] 条,没有入库[2] 条。", Alert(Client.Html))
        ' Once class A's students are gone, the same import stores both rows in class B.
        Site.Sql("Delete From SkyStudent Where SkyClass='C" & N & "A';")
        Client.Post("/excel_student.aspx", Import)
        Assert.Equal("更新数据[2] 条，其中成功入库[2] 条,没有入库[0] 条。", Alert(Client.Html))
        ' Sex and phone come from the file, and the class comes from the form.
        Assert.Equal("张一|p1|男|111|D" & N, Site.Sql("Select UserName, UserPwd, UserSex, UserTel, SkyDepart From SkyStudent Where UserID='S" & N & "1' And SkyClass='C" & N & "B';"))
        Assert.Equal("1", Site.Sql("Select Count(*) From SkyStudent Where UserID='S" & N & "2' And SkyClass='C" & N & "B';"))
    End Sub

    <Fact>
    Public Sub StudentImportTakesTheKnownColumnsAndSkipsRowsWithoutANumber()
        Dim N As String = Seed()
        Dim FilePath As String = ExcelFile("hand" & N & ".xls")
        ' The sheet has only some of the export's titles and adds an unknown 备注 column. Its second
        ' data row has an empty student number.
        WriteSheet(FilePath, {"学生学号", "学生姓名", "性别", "备注"}, {"S" & N & "7", "王七", "女", "转入"}, {"", "无号", "男", "x"})
        Dim Client As SiteClient = Site.LoginAdmin()
        OpenStudentPage(Client, N)
        Client.Post("/excel_student.aspx", "DrpYx", "D" & N, "DrpClass", "C" & N & "B", "TxtExcel", FilePath, "BtnOk", "导入学生")
        ' Both data rows are counted. Only the row with a number is stored.
        Assert.Equal("更新数据[2] 条，其中成功入库[1] 条,没有入库[1] 条。", Alert(Client.Html))
        ' The hand-made file names no class or department, so both are taken from the form
        ' selection.
        Assert.Equal("王七|女|C" & N & "B|D" & N, Site.Sql("Select UserName, UserSex, SkyClass, SkyDepart From SkyStudent Where UserID='S" & N & "7';"))
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyStudent Where UserName='无号';"))
    End Sub

    <Fact>
    Public Sub StudentImportWithoutAClassOrWithChangedTitlesSaysSo()
        Dim N As String = Seed()
        Dim FilePath As String = ExcelFile("titles" & N & ".xls")
        ' The titles 学号 and 姓名 differ from the exported 学生学号 and 学生姓名.
        WriteSheet(FilePath, {"学号", "姓名"}, {"S" & N & "8", "赵八"})
        Dim Client As SiteClient = Site.LoginAdmin()
        OpenStudentPage(Client, N)
        ' DrpClass "0" is the placeholder, so the class check answers before the file is read.
        Client.Post("/excel_student.aspx", "DrpYx", "D" & N, "DrpClass", "0", "TxtExcel", FilePath, "BtnOk", "导入学生")
        Assert.Equal("请选择需要导入数据的院系和班级信息！", Alert(Client.Html))
        Client.Post("/excel_student.aspx", "DrpYx", "D" & N, "DrpClass", "C" & N & "B", "TxtExcel", FilePath, "BtnOk", "导入学生")
        ' With a real class selected, the changed titles lead to the format-failure message.
        Assert.Equal("数据导入失败，可能是数据格式不正确，请下载标准的Excel格式文件，并不能修改列标题！", Alert(Client.Html))
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyStudent Where UserID='S" & N & "8';"))
    End Sub

    '---------------------------------------------------------------- report_Class, report_ClassInfo

    <Fact>
    Public Sub ClassFoundByCodeOpensItsRoster()
        Dim N As String = Seed()
        Dim Client As SiteClient = Site.LoginAdmin()
        Client.Get("/report_Class.aspx")
        ' DrpType SkyCID searches by class code, with the keyword matched against C N A.
        Client.Post("/report_Class.aspx", "DrpType", "SkyCID", "TxtKeyWord", "C" & N & "A", "BtnSearchxx", "查询")
        Assert.Contains("<td>甲班" & N & "</td>", Client.Html)
        Assert.DoesNotContain("乙班" & N, Client.Html)
        ' On the class list, the roster link's text begins with 学生花名册. The captured control name
        ' is posted back to open that class's roster.
        Dim Target As String = Regex.Match(Client.Html, "__doPostBack\(&#39;([^&]+)&#39;,&#39;&#39;\)"">学生花名册").Groups(1).Value
        Client.PostBack(Target)
        ' The postback ends on the roster page, with the class code in the classID query string.
        Assert.EndsWith("/report_ClassInfo.aspx?classID=C" & N & "A", Client.Url)
        Assert.Contains(">甲班" & N & "学生花名册</a>", Client.Html)
        Assert.Contains("<td>S" & N & "1</td><td>张一</td><td>男</td>", Client.Html)
        Assert.Contains("<td>S" & N & "2</td><td>李二</td>", Client.Html)
    End Sub

    <Fact>
    Public Sub ClassListFiltersByDepartmentResetsAndIgnoresANonNumericID()
        Dim N As String = Seed()
        ' The third class belongs to department E N, which has no SkyDepartMent row. It must stay
        ' out of the D N filter and come back when the filter is reset.
        Site.Sql("Insert Into SkyClass (SkyCName, SkyCID, SkyDepart, SkyDID) Values ('丙班" & N & "', 'C" & N & "C', '别系', 'E" & N & "');")
        Dim Client As SiteClient = Site.LoginAdmin()
        Client.Get("/report_Class.aspx")
        Client.Post("/report_Class.aspx", "DrpSearch", "D" & N, "BtnSearchyx", "按院系查询")
        ' The record count counts only the two classes of D N.
        Assert.Contains("共有 2 条记录", Client.Html)
        Assert.Contains("甲班" & N, Client.Html)
        Assert.Contains("乙班" & N, Client.Html)
        Assert.DoesNotContain("丙班" & N, Client.Html)
        ' A keyword that is not a number, searched by ID, leaves the previous two-class result on
        ' screen and does not fail.
        Client.Post("/report_Class.aspx", "DrpType", "ID", "TxtKeyWord", "abc", "BtnSearchxx", "查询")
        Assert.Contains("共有 2 条记录", Client.Html)
        Assert.DoesNotContain("丙班" & N, Client.Html)
        ' Department "0" clears the filter, so classes of every department are listed again.
        Client.Post("/report_Class.aspx", "DrpSearch", "0", "BtnSearchyx", "按院系查询")
        Assert.Contains("丙班" & N, Client.Html)
        Assert.Contains("甲班" & N, Client.Html)
    End Sub

    <Fact>
    Public Sub RosterSortsByAColumnDescendingThenAscendingAndExportsToExcel()
        Dim N As String = Seed()
        Dim Client As SiteClient = Site.LoginAdmin()
        Client.Get("/report_ClassInfo.aspx?classID=C" & N & "A")
        ' The first click on a column title sorts descending, so S N 2 comes before S N 1; the
        ' second click sorts ascending.
        Client.PostBack(SortTarget(Client.Html, "学生学号"))
        Assert.True(Client.Html.IndexOf("S" & N & "2") < Client.Html.IndexOf("S" & N & "1"))
        Client.PostBack(SortTarget(Client.Html, "学生学号"))
        Assert.True(Client.Html.IndexOf("S" & N & "1") < Client.Html.IndexOf("S" & N & "2"))
        ' LinkButton is the export link; its postback writes the roster file.
        Client.PostBack("LinkButton")
        Assert.DoesNotContain("<form", Client.Html)
        Dim Rows As List(Of String()) = ReadSheet(ExcelFile("甲班" & N & "学生花名册-简.xls"))
        Assert.Equal({"编号", "学生学号", "学生姓名", "性别", "出生日期", "民族", "联系电话", "家庭住址"}, Rows(0))
        ' Skip(1) drops the running 编号 column. Birth date and ethnicity are not seeded, and S N 2
        ' was seeded with an empty phone, so those cells are empty.
        Assert.Equal({"S" & N & "2", "李二", "女", "", "", ""}, RowOf(Rows, "S" & N & "2").Skip(1).Take(6).ToArray)
        ' The first data row must be S N 1, the row that comes first in the ascending order set by
        ' the second click.
        Assert.Equal("S" & N & "1", Rows(1)(1))
    End Sub

    '---------------------------------------------------------------- report_Course, report_Teacher

    <Fact>
    Public Sub CourseReportShowsNamesSortsAndExportsForATeacher()
        Dim N As String = Seed()
        ' Role "2" logs in as a teacher, here the teacher who teaches both seeded courses.
        Dim Client As SiteClient = Site.Login("2", "T" & N, "pw")
        Client.Get("/report_Course.aspx")
        ' Each course row shows the teacher's name next to the course fields.
        Assert.Contains("<td>K" & N & "A</td><td>数据结构" & N & "</td><td>必修</td><td>王师" & N & "</td>", Client.Html)
        ' The class cell shows the class name, not its code C N A.
        Assert.Contains("<td>甲班" & N & "</td>", Client.Html)
        ' As on the roster, the first click sorts descending (K N B first) and the second
        ' ascending.
        Client.PostBack(SortTarget(Client.Html, "课程编号"))
        Assert.True(Client.Html.IndexOf("K" & N & "B") < Client.Html.IndexOf("K" & N & "A"))
        Client.PostBack(SortTarget(Client.Html, "课程编号"))
        Assert.True(Client.Html.IndexOf("K" & N & "A") < Client.Html.IndexOf("K" & N & "B"))
        Client.PostBack("LinkButton")
        Dim Rows As List(Of String()) = ReadSheet(ExcelFile("课程报表-简.xls"))
        Assert.Equal({"编号", "课程编号", "课程名称", "课程说明", "任课教师", "学期", "院系", "班级"}, Rows(0))
        Dim Row() As String = RowOf(Rows, "K" & N & "B")
        Assert.Equal({"K" & N & "B", "操作系统" & N, "选修", "王师" & N}, Row.Skip(1).Take(4).ToArray)
        ' Index 7 is the 班级 column, which holds the class name.
        Assert.Equal("甲班" & N, Row(7))
    End Sub

    <Fact>
    Public Sub TeacherReportSortsAndExports()
        Dim N As String = Seed()
        ' The extra teacher T N Z sorts after T N in ascending order. It has no sex or major, so
        ' its row stays out of the exact-row check below.
        Site.Sql("Insert Into SkyTeacher (UserID, UserName, UserPwd) Values ('T" & N & "Z', '末师" & N & "', 'pw');")
        Dim Client As SiteClient = Site.LoginAdmin()
        Client.Get("/report_Teacher.aspx")
        Assert.Contains("<td>T" & N & "</td><td>王师" & N & "</td><td>男</td><td>软件</td>", Client.Html)
        Client.PostBack(SortTarget(Client.Html, "教师编号"))
        ' The > and < around each ID keep ">T N<" from matching inside "T N Z".
        Assert.True(Client.Html.IndexOf(">T" & N & "Z<") < Client.Html.IndexOf(">T" & N & "<"))
        Client.PostBack(SortTarget(Client.Html, "教师编号"))
        Assert.True(Client.Html.IndexOf(">T" & N & "<") < Client.Html.IndexOf(">T" & N & "Z<"))
        Client.PostBack("LinkButton")
        Dim Rows As List(Of String()) = ReadSheet(ExcelFile("教师报表-简.xls"))
        Assert.Equal({"编号", "教师编号", "教师姓名", "性别", "所属专业", "职务", "联系电话", "电子邮件"}, Rows(0))
        ' Skip(1) drops 编号. 职务 and 电子邮件 were never seeded, so those cells are empty.
        Assert.Equal({"T" & N, "王师" & N, "男", "软件", "", "5551", ""}, RowOf(Rows, "T" & N).Skip(1).ToArray)
    End Sub

    <Fact>
    Public Sub StudentsAreRefusedTheReportsAndTeachersTheClassList()
        Dim N As String = Seed()
        ' Role "1" logs in as the seeded student S N 1.
        Dim Student As SiteClient = Site.Login("1", "S" & N & "1", "p1")
        For Each Page As String In {"/report_Course.aspx", "/report_Teacher.aspx", "/report_ClassInfo.aspx?classID=C" & N & "A"}
            Student.Get(Page)
            Assert.Contains("您不具有该功能的操作权限", Student.Html)
            ' DataArtList is the list control of these pages; its absence shows that no rows were
            ' rendered with the refusal.
            Assert.DoesNotContain("DataArtList", Student.Html)
        Next
        Dim Teacher As SiteClient = Site.Login("2", "T" & N, "pw")
        Teacher.Get("/report_Class.aspx")
        ' A teacher gets the administrator-only message on the class list, and no seeded class is
        ' shown.
        Assert.Contains("该界面必须是管理员才能使用", Teacher.Html)
        Assert.DoesNotContain("甲班" & N, Teacher.Html)
    End Sub

End Class
