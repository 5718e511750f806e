' Builds a class score sheet: the user picks a department, a class and a term, and the page shows
' one column per course plus total, average and rank for each student. The department list loads
' on the first request, and choosing a department refills the class list. The search button checks
' the choices, builds the student query and saves that query and the choices in Session. It then
' binds through DadaBBefor, which calls DataB to build the table. Sorting reruns DataB from those
' Session values, and the Excel export writes the table kept in Session("ADview"). SZ and Yes are
' filled by DataB and read by the header binding, so header text needs DataB to have run in the
' same request.
Imports Sky.Education.Upload
Imports Sky.Education.Data
Imports System.Text
Imports System.Data.SqlClient
Partial Class ScoreAdmin_ScoreClass
    Inherits PriteTecSoft
    ''' <summary>
    ''' Row 1 holds field names (course IDs for course columns) and row 2 holds display titles.
    ''' DataB fills them from index 1 upward and never uses index 0. The rank title lands at index
    ''' n+6 for n courses, so the bound of 100 allows at most 94 courses.
    ''' </summary>
    Public SZ(2, 100) As String    '定义与要查询DATAGridList的列数相同的数组
    ''' <summary>
    ''' Next free SZ index while DataB adds columns: it starts at 4 and ends at n+7 for n courses,
    ''' and later offsets such as Yes-5 are derived from it.
    ''' </summary>
    Public Yes As Integer

    'Web 窗体设计器使用的占位声明
    Private designerPlaceholderDeclaration As System.Object

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 该方法调用是 ASP.NET Web 窗体设计器所必需的
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

    Public Property SortField() As String   '定义排序字段属性
        Get
            ' With no ViewState entry, as on the first render, the getter returns an empty string.
            Dim vs As Object = ViewState("SortField")
            If vs Is Nothing Then
                Return String.Empty
            End If
            Return vs
        End Get
        Set(ByVal Value As String)
            ' The setter compares against the current value, so setting the same field again flips
            ' SortAscending.
            If Value = SortField Then   '登记最后一次使用的字段
                SortAscending = Not SortAscending   '如果再次点击，反转顺序
            End If
        End Set
    End Property

    Public Property SortAscending() As Boolean  '定义排序类型属性
        Get
            ' Defaults to ascending when ViewState has no entry.
            Dim vs As Object = ViewState("SortAscending")
            If vs Is Nothing Then
                Return True
            End If
            Return vs
        End Get
        Set(ByVal Value As Boolean)
            ViewState("SortAscending") = Value  '记录状态
        End Set
    End Property

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then	'判断初始化sql错误情况
            SkySQLErrorInit()
        End If
        ' Runs on every request, postbacks included, before any list is filled.
        SkyUserJWCLogin()  '判断用户是否有权限登录（用户登录信息不能为空）
        If Not Page.IsPostBack Then
            SkyInitDepart()    '页面初始化
            SkyShowDefaultInfo()	'无参数提示信息
        End If
    End Sub
    '页面初始化，指定初始查询条件
    Private Sub SkyInitDepart()
        Dim i As Integer
        Dim objli As ListItem
        Dim ds As DataSet
        Dim sql As String
        Dim tbname As String = "SkyDepartMent"
        sql = "Select * From " + tbname + "  Order by ShowID Asc"
        ds = New DataSet()
        ds = SkyDataCreateDs(sql, tbname)
        ' With no departments the dropdown keeps its existing items and gets no "0" prompt, but
        ' the term list is still initialised below.
        If ds.Tables(tbname).Rows.Count <> 0 Then
            DrpSearch.Items.Clear()
            objli = New ListItem()	'添加条件
            objli.Text = "请选择院系"
            ' "0" is the nothing-selected value that BtnSearchyx_Click and InitClass check for.
            objli.Value = "0"
            DrpSearch.Items.Add(objli)
            For i = 0 To ds.Tables(tbname).Rows.Count - 1
                objli = New ListItem()	'添加条件
                objli.Text = ds.Tables(tbname).Rows(i)("SkyDepart")
                objli.Value = ds.Tables(tbname).Rows(i)("SkyDID")
                DrpSearch.Items.Add(objli)
            Next
        End If
        SkyInitTerm(DropTerm)         '初始化相应学期
    End Sub
    '点击院系查询 进入学生成绩列表
    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        ' Only indexes 1, 2 and 5 are used. The same array goes to DataB and into Session for
        ' sorting, so these positions must keep their meaning.
        Dim A(5) As String
        Dim Sql As String
        Dim tbname As String = "SkyStudent"
        A(1) = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim '学院编号
        A(2) = DrpBj.Items(DrpBj.SelectedIndex).Value.Trim      '班级编号
        A(5) = DropTerm.Items(DropTerm.SelectedIndex).Value.Trim	'学期
        ' Leaving any prompt item selected stops the search with an alert.
        If A(1) = "0" Or A(2) = "0" Or A(5) = "0" Then
            LiteralScript.Text = Me.SkyToolAlertMessage("必须选择学期和班级等信息")
            Exit Sub
        End If
        '给标题修改
        LiteralInfo.Text = DrpBj.SelectedItem.Text + "_" + DropTerm.SelectedItem.Text + _
           "_成绩表"
        Sql = "Select ID,UserID,UserName From " + tbname + " Where UserID<>''"
        ' After the check above these conditions hold unless an ID reads as zero numerically, such
        ' as "00".
        If CDbl(A(1)) <> 0 Then Sql += " And SkyDepart='" + Replace(A(1), "'", "''") + "'"
        If CDbl(A(2)) <> 0 Then Sql += " And SkyClass='" + Replace(A(2), "'", "''") + "'"
        Sql += " Order By UserID Asc"
        TxtSql.Text = Sql   '保存生成的Sql在文本框为打印用
        ' SortCommand rebuilds the table from these Session values without reading the dropdowns
        ' again.
        Session("SortSql") = Sql    '排序时使用服务器端保存的Sql
        Session("SortA") = A    '把查询到的信息保存到 session 中
        Call DadaBBefor(Sql, A) '把查询到的信息保存到 sql 中
    End Sub
    '进行DataGrid数据绑定
    Private Function DadaBBefor(ByVal Sql As String, ByVal A() As String) As String
        Dim dta As DataTable
        dta = DataB(Sql, A)
        ' DataB returns Nothing when the class has no students or no courses for the term, and
        ' binding Nothing empties the grid. Session("ADview") then keeps the previous search's
        ' table.
        If dta Is Nothing Then
            DataArtList.DataSource = dta
            DataArtList.DataBind()
            LiteralScript.Text = Me.SkyToolAlertMessage("此班级目前没有课程,或课程没有输入成绩!\n请重新选择其它班级!")
            Exit Function
        Else
            Dim DV As DataView
            DV = New DataView(dta)
            ' DataB returns rows in UserID order, so this sort puts the highest total first.
            DV.Sort = "总分 " & "Desc"
            DataArtList.DataSource = DV

            DataArtList.DataBind()
            ' Stores the unsorted table for the Excel export.
            Session("ADview") = dta
        End If
    End Function
    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        Dim DID As String
        DID = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim '学院编号
        Call InitClass(DID)
    End Sub

    Private Function InitClass(ByVal did As String)
        Dim objli As ListItem
        Dim i As Integer
        Dim ds As DataSet
        Dim sqlc, tbname As String
        '初始化化班级
        Try
            ' Clearing first guarantees the prompt item is present even when the department is "0"
            ' or loading fails.
            DrpBj.Items.Clear()    '一次只清除一次班级
            objli = New ListItem()	'添加条件
            objli.Text = "请选择班级"
            objli.Value = "0"
            DrpBj.Items.Add(objli)
            If did = "0" Then Exit Function
            tbname = "SkyClass"
            '从班级表获取信息
            sqlc = "Select * From " + tbname + " Where SkyDID='" + Replace(did, "'", "''") + "' Order by ID Desc"
            ds = New DataSet()
            ds = SkyDataCreateDs(sqlc, tbname)
            For i = 0 To ds.Tables(tbname).Rows.Count - 1
                objli = New ListItem()	'添加条件
                objli.Text = ds.Tables(tbname).Rows(i)("SkyCName")
                objli.Value = ds.Tables(tbname).Rows(i)("SkyCID")
                DrpBj.Items.Add(objli)
            Next
        Catch ex As Exception
            ' On any failure the list keeps the prompt and any rows added before the error.
            LiteralScript.Text = SkyToolAlertMessage("加载班级信息失败！")
        End Try
    End Function

    '建立强类型化数据集
    Private Function DataB(ByVal Sql As String, ByVal A() As String) As DataTable
        Dim ds, ds1 As DataSet
        Dim tbname, ScoreTerm, ScoreClass As String
        Dim i, j As Integer
        Dim Colspz As String
        Dim dtb, dtbC As DataTable
        Dim DataCol As DataColumn   '定义表头字段，用于建立动态DataGrid
        ScoreClass = A(2)               '班级编号
        ScoreTerm = A(5)                '班级学期
        '建立学生表格
        tbname = "SkyStudent"
        ds1 = New DataSet()
        ds1 = SkyDataCreateDs(Sql, tbname)
        dtb = ds1.Tables(tbname)
        ' Exit Function returns Nothing when there are no students.
        If dtb.Rows.Count = 0 Then Exit Function
        ' Indexes 1-3 are the fixed columns, so the first course goes at 4. The table's ID, UserID
        ' and UserName sit at positions 0-2, so course k (0-based) is table column 3+k but SZ
        ' entry 4+k, and the loops below rely on this shift.
        Yes = 4		 '一共几列的数组，不包含序号
        SZ(1, 1) = "ID"					'DataGrid的Name
        SZ(2, 1) = "序号"				'DataGrid的显示标题
        SZ(1, 2) = "UserID"
        SZ(2, 2) = "学生学号"
        SZ(1, 3) = "UserName"
        SZ(2, 3) = "学生姓名"
        Dim dtc As DataTable
        Dim sql2 As String
        Dim tb2 As String
        Dim ids As DataSet
        '先从课程表中获取动态DataGrid的标题
        tb2 = "SkyCourse"
        ' Courses matching class, term and department in ID order, which sets the column order.
        sql2 = "Select SkyCID,SkyCName,SkyClass,SkyTerm,SkyDiD From " + tb2 + " Where SkyClass='" + _
        Replace(ScoreClass, "'", "''") + "' And SkyTerm='" + Replace(ScoreTerm, "'", "''") + "' And SkyDiD='" + Replace(A(1), "'", "''") + "' Order By ID Asc"
        Dim dvs As DataView
        Dim ScoreZF As Single
        Dim j3 As Integer
        ids = New DataSet()
        ids = SkyDataCreateDs(sql2, tb2)
        dtc = ids.Tables(tb2)

        ' No courses also returns Nothing, even when students exist.
        If dtc.Rows.Count = 0 Then Exit Function
        tbname = "SkyScore"
        ' The course filter becomes an OR list inside parentheses, completed in the loop and
        ' trimmed later.
        Sql = "Select * From " + tbname + " Where SkyClass='" + Replace(A(2), "'", "''") + "' And("
        For i = 0 To dtc.Rows.Count - 1
            tbname = dtc.Rows(i)("SkyCID")
            SZ(1, Yes) = tbname
            SZ(2, Yes) = dtc.Rows(i)("SkyCName")
            Sql = Sql + " SkyCID='" + Replace(tbname, "'", "''") + "' or"
            Colspz = SZ(2, Yes) '建立新的DataGrid列
            DataCol = New DataColumn()
            DataCol.DataType = System.Type.GetType("System.Single")
            ' Columns are named by course display name, so course names must differ within a class
            ' and term, because DataTable rejects a duplicate column name.
            DataCol.ColumnName = Colspz '为表头字段名称进行绑定
            DataCol.Caption = Colspz    '为表头字段返回标题
            DataCol.ReadOnly = False
            DataCol.Unique = False
            dtb.Columns.Add(DataCol)
            Yes = Yes + 1
        Next
        ' With n courses, 总分 is table column 3+n, 平均分 4+n and 名次 5+n.
        SZ(1, Yes) = "ScoreZF"
        SZ(2, Yes) = "总分"
        Colspz = SZ(2, Yes) '建立新的DataGrid列
        DataCol = New DataColumn()
        DataCol.DataType = System.Type.GetType("System.Single")
        DataCol.ColumnName = Colspz '为表头字段名称进行绑定
        DataCol.Caption = Colspz    '为表头字段返回标题
        DataCol.ReadOnly = False
        DataCol.Unique = False
        dtb.Columns.Add(DataCol)
        Yes = Yes + 1
        SZ(1, Yes) = "ScorePJF"
        SZ(2, Yes) = "平均分"
        Colspz = SZ(2, Yes) '建立新的DataGrid列
        DataCol = New DataColumn()
        DataCol.DataType = System.Type.GetType("System.Single")
        DataCol.ColumnName = Colspz '为表头字段名称进行绑定
        DataCol.Caption = Colspz    '为表头字段返回标题
        DataCol.ReadOnly = False
        DataCol.Unique = False
        dtb.Columns.Add(DataCol)
        Yes = Yes + 1

        SZ(1, Yes) = "ScoreMC"
        SZ(2, Yes) = "名次"
        Colspz = SZ(2, Yes) '建立新的DataGrid列
        DataCol = New DataColumn()
        DataCol.DataType = System.Type.GetType("System.Single")
        DataCol.ColumnName = Colspz '为表头字段名称进行绑定
        DataCol.Caption = Colspz    '为表头字段返回标题
        DataCol.ReadOnly = False
        DataCol.Unique = False
        dtb.Columns.Add(DataCol)
        Yes = Yes + 1
        '以动态的生成的表格Yes为依据，基于成绩表建立动态的DataGrid

        '建立所有的成绩表，这种方法成绩表中不能有重复的课程信息

        tbname = "SkyScore"
        ' Drops the trailing "or": "And( SkyCID='C1' or SkyCID='C2' or" becomes "And( SkyCID='C1'
        ' or SkyCID='C2' ) Order by UserID Asc".
        Sql = Sql.Substring(0, Sql.Length - 2) + ") Order by UserID Asc"
        '查询这个成绩表中的所有成绩
        Dim ds3 As DataSet
        Dim drs() As DataRow
        Dim CID As String
        Dim t1 As Integer  '定义不包括 序号，学生学号，学生班号 动态DataGrid列数
        ds3 = New DataSet()
        ds3 = SkyDataCreateDs(Sql, tbname)
        '下面为取出总分,用动态循环，取出所有的成绩信息包括总分
        For j = 3 To Yes - 5
            CID = "SkyCID='" + SZ(1, j + 1) + "'"
            For i = 0 To dtb.Rows.Count - 1
                ' Filters the loaded scores in memory by course and student, doubling quotes for
                ' the Select expression syntax.
                drs = ds3.Tables(tbname).Select(CID + " And UserID='" + Replace(dtb.Rows(i)("UserID"), "'", "''") + "'")  '获取该学生此门科目的成绩在drs数组中
                ' A missing score is stored as 0, and when several rows match only the first
                ' counts.
                If UBound(drs) < 0 Then dtb.Rows(i)(j) = "0" Else dtb.Rows(i)(j) = drs(0)("ScoreZH")
            Next
        Next

        '设置完总分之后来循环添加总分
        '计算出平均分
        t1 = Yes - 5 '动态表格中 不包括 序号，学生学号，学生班号，总分和平均分的列数
        Dim AV1 As Single
        Dim ST As Single
        Dim SC As Single
        ' AV1 equals n, the number of courses. t1 is n+2, at least 3 here, so the block below
        ' always runs.
        AV1 = t1 - 2  '减去空格、学号、姓名
        If t1 > 0 Then
            For i = 0 To dtb.Rows.Count - 1
                ST = 0
                For j = 3 To t1
                    ' DBNull counts as 0 in the sum.
                    If SkyToolDBNull(dtb.Rows(i)(j)) = "" Then
                        SC = 0
                    Else
                        SC = dtb.Rows(i)(j)
                    End If
                    ST = ST + SC
                Next
                ' For scores 80, 90 and 70 (n=3): 总分 is 240, 平均分 is "80.00" stored as 80, and the
                ' rank column temporarily holds 240 until the loop below overwrites it.
                dtb.Rows(i)(t1 + 1) = ST    '总分
                dtb.Rows(i)(t1 + 2) = (ST / AV1).ToString("#0.00")  '平均分
                dtb.Rows(i)(t1 + 3) = ST    '总分复制
            Next
        End If
        '以总分为排序顺序
        dvs = New DataView(dtb)
        ' Sorting by total descending makes the rank loop visit the highest total first.
        dvs.Sort = " 总分 " & "Desc"
        '添加了名次
        j3 = t1 + 1

        Dim plus As Integer = 1
        ' dvs(0) exists because the student rows were checked non-empty above. j3 is the total
        ' column and j3+2 is the rank column.
        dvs(0)(j3 + 2) = plus
        For i = 1 To dvs.Count - 1
            ' Dense ranking: equal totals share a rank and the next distinct total gets one more,
            ' so totals 250, 250, 240 give ranks 1, 1, 2.
            If dvs(i)(j3) = dvs(i - 1)(j3) Then
                dvs(i)(j3 + 2) = plus
            Else
                plus = plus + 1
                dvs(i)(j3 + 2) = plus
            End If
        Next
        ' Returns the underlying table in UserID order with ranks filled, so callers sort it
        ' themselves.
        Return dvs.Table
    End Function

    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        If (e.Item.ItemType = ListItemType.AlternatingItem) Or (e.Item.ItemType = ListItemType.Item) Then
            ' The original background is kept in the client-side variable currentcolor and
            ' restored on mouseout.
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
        End If
        Dim i As Integer
        If e.Item.ItemType = ListItemType.Header Then
            ' Header cells 1 and 2 get SZ(2,2) and SZ(2,3) as titles. SZ is an instance field that
            ' is not kept between requests, so this depends on DataB running before DataBind.
            For i = 1 To 2
                CType(e.Item, TableRow).Cells(i).Text = "<span style=""Cursor:hand;"" title=""点击排序"">" + SZ(2, i + 1) + "</span>"
            Next
        End If
    End Sub
    '为动态DataGrid进行排序
    Private Sub DataArtList_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles DataArtList.SortCommand
        Try
            Dim SortA() As String = Session("SortA")
            Dim dt As DataTable
            Dim Sql As String = CStr(Session("SortSql"))
            '把查询到的信息保存到 sql 中
            dt = DataB(Sql, SortA)
            If dt Is Nothing Then Exit Sub
            Dim SortExp, SortDir As String
            Dim tmp As Integer  '点击两次排序一下
            SortExp = e.SortExpression.ToString
            '剩余的代码处理双击切换排序方式
            If Session(SortExp) Is Nothing Then
                tmp = 1
            Else
                tmp = CInt(Session(SortExp))
                tmp = tmp + 1
            End If
            Session(SortExp) = tmp
            If tmp Mod 2 = 0 Then SortDir = " Asc" Else SortDir = " Desc"
            SortExp = SortExp + SortDir
            '绑定DataGrid
            Dim DV As DataView
            DV = New DataView(dt)
            DV.Sort = SortExp
            DataArtList.DataSource = DV
            DataArtList.DataBind()
        Catch ex As Exception
            ' Any failure writes the exception text into the page output.
            Response.Write(ex.ToString)
        End Try
    End Sub

    '建立强类型化数据集
    Private Function DadaBBefor1(ByVal Sql As String, ByVal A() As String, ByVal Sort As String) As String
    End Function

    '将表单保存到数据库
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim ExecNn As Integer
        Dim SqlStr As String
        If ExecNn = 0 Then
            LiteralScript.Text = Me.SkyToolAlertMessage("成功")
        Else
            LiteralScript.Text = Me.SkyToolAlertMessage("失败")
            Response.Write(SqlStr)
        End If
    End Sub

    Private Sub BtnExecl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExecl.Click
        Dim ds As DataTable      '定义数据集
        ds = New DataTable
        ' The session table from the last successful search, unsorted, replaces the empty one.
        ds = Session("ADview")
        Dim Info, schoolName, strPath As String
        Dim excelName As String
        Info = LiteralInfo.Text.ToString	'取出表格的标题
        schoolName = Session("SchoolName")
        If schoolName = "" Then schoolName = "无名"
        ' The file name comes from the title, so exporting the same class and term again
        ' overwrites the earlier file.
        excelName = LiteralInfo.Text.ToString + ".xls"
        strPath = Server.MapPath("/Upload/Excel/" + excelName)
        TName = "SkyScoreSum"
        ' The file is streamed only when the export helper returns True.
        If SkyExcelApplicationDataTableNormal(ds, strPath, Info, schoolName, TName) = True Then   '调用函数把数据集导入到EXCEL文件系统中
            Response.Clear()
            Response.Charset = "GB2312"
            Response.Buffer = True
            Me.EnableViewState = False
            ' GB2312 is set before the Chinese file name is written into the Content-Disposition
            ' header.
            Response.ContentEncoding = System.Text.Encoding.GetEncoding("GB2312")
            Response.AddHeader("Content-Disposition", "attachment; filename=" + excelName)
            Response.ContentType = "application/ms-excel"
            Response.WriteFile(strPath)
            Response.Flush()
            Response.Close()
            ' Response.End stops the page so no page HTML follows the file.
            Response.End()
        Else
            LiteralScript.Text = Me.SkyToolAlertMessage("系统提示您导出数据失败！")
        End If
    End Sub
End Class
