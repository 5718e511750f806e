'The data layer. The site was written for an Access (Jet) database, which can't be had here:
'SQLite stands in for it, through Mono.Data.Sqlite. The database file is the one that the
'web.config appSetting XcDataSrc names. The given Access SQL runs as written; only "Select top N",
'which SQLite lacks, is turned into a LIMIT.
Imports System.Configuration
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.Sky.Education.Data

    Public Class SkyData

        ''' <summary>
        ''' Matches only a leading "Select top N": IgnoreCase accepts "SELECT TOP 5", and Singleline
        ''' lets the rest of the statement span several lines, so a "top" further on, as in a
        ''' subquery, is left alone. Group 1 keeps "Select " with its spacing, group 2 is the count
        ''' and group 3 is the rest.
        ''' </summary>
        Private Shared ReadOnly TopN As New Regex("^(\s*Select\s+)top\s+(\d+)\s+(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)

        '数据库连接
        Private Function SkyConnection() As SqliteConnection
            ' The setting is mapped through Server.MapPath only while a request is running;
            ' without an HttpContext the configured value is used as the file path exactly as
            ' written.
            Dim DbPath As String = ConfigurationManager.AppSettings("XcDataSrc")
            If HttpContext.Current IsNot Nothing Then DbPath = HttpContext.Current.Server.MapPath(DbPath)
            Dim Conn As New SqliteConnection("Data Source=" & DbPath & ";Version=3;Default Timeout=30")
            ' The connection comes back already open, and the caller owns it: every method here
            ' wraps it in Using, so each call opens and closes its own connection.
            Conn.Open()
            Return Conn
        End Function

        '命令：Values 依次为参数 @p0、@p1 …
        Private Function SkyCommand(ByVal Conn As SqliteConnection, ByVal SQL As String, ByVal ParamArray Values() As Object) As SqliteCommand
            ' Example: "Select top 1 * From SkyAdmin Order By ID" becomes "Select * From SkyAdmin
            ' Order By ID Limit 1", with the count moved to the end where SQLite expects it.
            Dim M As Match = TopN.Match(SQL)
            If M.Success Then SQL = M.Groups(1).Value & M.Groups(3).Value & " Limit " & M.Groups(2).Value
            Dim Cmd As New SqliteCommand(SQL, Conn)
            ' Parameters are bound by position: Values(0) becomes @p0, Values(1) becomes @p1. A
            ' statement that uses @p0 twice needs the value only once. With no extra arguments the
            ' ParamArray is empty and no parameters are added.
            For I As Integer = 0 To Values.Length - 1
                Cmd.Parameters.Add(New SqliteParameter("@p" & I, Values(I)))
            Next
            Return Cmd
        End Function

        '数据集 DataSet
        Public Function DataskyDataCreateDs(ByVal SQL As String, ByVal TName As String) As DataSet
            ' Passing 0 for MaxRecords makes the adapter's Fill take every row, and 0 for
            ' StartRecord takes them from the first row.
            Return DataskyDataCreateDs(SQL, TName, 0, 0)
        End Function

        '分页数据集：只取从 StartRecord 开始的 MaxRecords 条记录（MaxRecords 为0时取全部）
        Public Function DataskyDataCreateDs(ByVal SQL As String, ByVal TName As String, ByVal StartRecord As Integer, ByVal MaxRecords As Integer) As DataSet
            Dim Ds As New DataSet
            Using Conn As SqliteConnection = SkyConnection(), Adapter As New SqliteDataAdapter(SkyCommand(Conn, SQL))
                ' The paging happens in the adapter, not in SQL: it reads and discards the first
                ' StartRecord rows and then keeps up to MaxRecords more. For example, StartRecord
                ' 20 and MaxRecords 10 keep rows 21 to 30.
                Adapter.Fill(Ds, StartRecord, MaxRecords, TName)
            End Using
            Return Ds
        End Function

        Public Function DataskyDataCreateDT(ByVal SQL As String) As DataTable
            ' Uses the table name "Table" and passes no SQL parameters.
            Return DataskyDataCreateDT(SQL, "Table")
        End Function

        '数据表：Values 为SQL中的参数 @p0、@p1 …
        Public Function DataskyDataCreateDT(ByVal SQL As String, ByVal TName As String, ByVal ParamArray Values() As Object) As DataTable
            Dim Ds As New DataSet
            Using Conn As SqliteConnection = SkyConnection(), Adapter As New SqliteDataAdapter(SkyCommand(Conn, SQL, Values))
                ' Fill creates the table under TName together with its columns, even when the
                ' query returns no rows, so the lookup below finds it.
                Adapter.Fill(Ds, TName)
            End Using
            ' Callers can test Rows.Count for an empty result instead of checking for Nothing.
            Return Ds.Tables(TName)
        End Function

        '执行SQL：成功返回0，失败返回1
        Public Function DataskyDataSqlOpr(ByVal SQL As String, ByVal ParamArray Values() As Object) As Integer
            ' Every exception is reduced to the return value 1, whether it comes from opening the
            ' database or from the statement itself, so callers get no error details.
            Try
                Using Conn As SqliteConnection = SkyConnection(), Cmd As SqliteCommand = SkyCommand(Conn, SQL, Values)
                    Cmd.ExecuteNonQuery()
                End Using
                Return 0
            Catch ex As Exception
                Return 1
            End Try
        End Function

        '返回第一行第一列，没有记录或为空时返回""
        Public Function DataskyDataSQLExecuteScalar(ByVal SQL As String) As String
            Using Conn As SqliteConnection = SkyConnection(), Cmd As SqliteCommand = SkyCommand(Conn, SQL)
                ' ExecuteScalar gives Nothing when there is no row and DBNull when the first
                ' column is null; both are returned as "". Any other value goes through CStr, so a
                ' Count(*) of 3 comes back as "3".
                Dim Value As Object = Cmd.ExecuteScalar()
                If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
                Return CStr(Value)
            End Using
        End Function

        '数据库连接字符串
        Public ReadOnly Property SkyDBConnStr As String
            Get
                ' Builds the same path and string as SkyConnection; the two must be kept in step
                ' if the path rule changes.
                Dim DbPath As String = ConfigurationManager.AppSettings("XcDataSrc")
                If HttpContext.Current IsNot Nothing Then DbPath = HttpContext.Current.Server.MapPath(DbPath)
                Return "Data Source=" & DbPath & ";Version=3;Default Timeout=30"
            End Get
        End Property

        'Excel表：SQL 为 "Select * From [Sheet1$]"，读取 ExcelPath（服务器上的文件，可为虚拟路径）中该工作表，
        '第一行为列名，各值为文本（Jet 读 Excel 的方式，这里由 NPOI 读 .xls/.xlsx）
        Public Function DataskyDataCreateExcelDT(ByVal SQL As String, ByVal ExcelPath As String) As DataTable
            ' The sheet name is read from a bracketed "[Name$]" in the SQL, so "Select * From
            ' [Sheet1$]" gives "Sheet1". SQL with no such part falls back to "Sheet1"; the rest of
            ' the statement is never run.
            Dim M As Match = Regex.Match(SQL, "\[([^\]]+)\$\]")
            Dim SheetName As String = If(M.Success, M.Groups(1).Value, "Sheet1")
            ' The path is first tried as given. Only when no file exists there, and a request is
            ' running, is it treated as a virtual path and mapped.
            If Not IO.File.Exists(ExcelPath) AndAlso HttpContext.Current IsNot Nothing Then ExcelPath = HttpContext.Current.Server.MapPath(ExcelPath)
            Dim Dt As New DataTable(SheetName)
            Using Fs As New IO.FileStream(ExcelPath, IO.FileMode.Open, IO.FileAccess.Read)
                ' WorkbookFactory works out from the stream whether the file is .xls or .xlsx.
                Dim Book As NPOI.SS.UserModel.IWorkbook = NPOI.SS.UserModel.WorkbookFactory.Create(Fs)
                Dim Sheet As NPOI.SS.UserModel.ISheet = Book.GetSheet(SheetName)
                ' A missing sheet throws; SkyExcelDBInsert turns this into its general failure
                ' message.
                If Sheet Is Nothing Then Throw New ArgumentException("工作表不存在: " & SheetName)
                ' The formatter turns each cell into the text the sheet would display, using
                ' invariant-culture number formats. The evaluator lets formula cells show their
                ' computed result rather than the formula.
                Dim Formatter As New NPOI.SS.UserModel.DataFormatter(Globalization.CultureInfo.InvariantCulture)
                Dim Evaluator As NPOI.SS.UserModel.IFormulaEvaluator = Book.GetCreationHelper().CreateFormulaEvaluator()
                ' The first physical row is the header. A sheet with no rows at all returns a
                ' table with no columns.
                Dim Header As NPOI.SS.UserModel.IRow = Sheet.GetRow(Sheet.FirstRowNum)
                If Header Is Nothing Then Return Dt
                ' In NPOI, LastCellNum is one past the last cell index, so this covers every
                ' header position, including blank cells in between.
                For C As Integer = 0 To Header.LastCellNum - 1
                    Dim Name As String = Formatter.FormatCellValue(Header.GetCell(C), Evaluator).Trim()
                    ' A blank title becomes "F" plus the 1-based column number, e.g. "F3" for the
                    ' third column. A repeated title gets its column number appended, so "Name" in
                    ' columns 1 and 4 gives "Name" and "Name4". If that name is also taken,
                    ' Columns.Add throws.
                    If Name = "" Then Name = "F" & (C + 1)
                    If Dt.Columns.Contains(Name) Then Name = Name & (C + 1)
                    Dt.Columns.Add(Name, GetType(String))
                Next
                ' GetRow returns Nothing for rows that were never written, and those rows are
                ' skipped.
                For R As Integer = Sheet.FirstRowNum + 1 To Sheet.LastRowNum
                    Dim Row As NPOI.SS.UserModel.IRow = Sheet.GetRow(R)
                    If Row Is Nothing Then Continue For
                    Dim Dr As DataRow = Dt.NewRow(), Blank As Boolean = True
                    ' Only as many cells as there are header columns are read, so cells to the
                    ' right of the last title are ignored. A missing cell formats as "".
                    For C As Integer = 0 To Dt.Columns.Count - 1
                        Dr(C) = Formatter.FormatCellValue(Row.GetCell(C), Evaluator)
                        If CStr(Dr(C)).Trim() <> "" Then Blank = False
                    Next
                    ' A row whose cells are all blank after trimming is dropped and is not counted
                    ' by the importer.
                    If Not Blank Then Dt.Rows.Add(Dr)
                Next
            End Using
            Return Dt
        End Function

        '列名与中文标题互译（SkyCETName表：TEName、TCName 以"_"分隔，位置对应）：
        '给列名返回中文标题，给中文标题返回列名，都没有时返回""
        Public Function SkyCETName(ByVal TName As String, ByVal Name As String) As String
            ' Only the first mapping row for the table is used. Example: TEName "UserID_UserName"
            ' and TCName "学号_姓名". Here "userid" gives "学号", because English names are compared
            ' ignoring case, and "姓名" gives "UserName", because Chinese titles must match exactly.
            Dim Dt As DataTable = DataskyDataCreateDT("Select TEName, TCName From SkyCETName Where TName=@p0", "SkyCETName", TName)
            If Dt.Rows.Count = 0 Then Return ""
            Dim EName() As String = Convert.ToString(Dt.Rows(0)("TEName")).Split("_"c)
            Dim CName() As String = Convert.ToString(Dt.Rows(0)("TCName")).Split("_"c)
            ' Positions pair the two lists; any extra items in the longer list are ignored. At
            ' each position the English comparison is tried before the Chinese one.
            For I As Integer = 0 To Math.Min(EName.Length, CName.Length) - 1
                If String.Equals(EName(I), Name, StringComparison.OrdinalIgnoreCase) Then Return CName(I)
                If CName(I) = Name Then Return EName(I)
            Next
            Return ""
        End Function

        'Excel导入学生（或教师）：院系、班级为页面所选；学号为空或已有该学号的记录不入库
        Public Function SkyExcelDBTeacherStudent(ByVal SkyTName As String, ByVal SkyDepartMent As String, ByVal SkyClass As String, ByVal ExcelPath As String) As String
            ' "0" is the value of an unselected drop-down. When either is unset, a prompt is
            ' returned and the file is never opened.
            If SkyDepartMent = "0" Or SkyClass = "0" Then Return "请选择需要导入数据的院系和班级信息！"
            ' These page choices overwrite any sheet column that maps to the same field; see the
            ' Fixed loop in SkyExcelDBInsert.
            Dim Fixed As New Dictionary(Of String, String) From {{"SkyClass", SkyClass}, {"SkyDepart", SkyDepartMent}}
            ' A record counts as existing only if it has this UserID and a non-empty UserName.
            Return SkyExcelDBInsert(SkyTName, ExcelPath, Fixed, _
                Function(UserID) DataskyDataCreateDT("Select UserName From " & SkyTName & " Where UserID=@p0 And UserName<>''", SkyTName, UserID).Rows.Count > 0)
        End Function

        'Excel导入成绩：学期、院系、班级、课程为页面所选；学号为空或该学生已有本课程成绩的不入库
        Public Function SkyExcelDBScore(ByVal SkyTName As String, ByVal SkyTerm As String, ByVal SkyDepartMent As String, ByVal SkyClass As String, ByVal SkyCID As String, ByVal SkyCName As String, ByVal ExcelPath As String) As String
            ' All four selections must be made. The course name is not checked.
            If SkyTerm = "0" Or SkyDepartMent = "0" Or SkyClass = "0" Or SkyCID = "0" Then Return "请选择需要导入成绩的学期、院系、班级和课程信息！"
            Dim Fixed As New Dictionary(Of String, String) From {{"SkyTerm", SkyTerm}, {"SkyDID", SkyDepartMent}, {"SkyClass", SkyClass}, {"SkyCID", SkyCID}, {"SkyCName", SkyCName}}
            ' The duplicate check looks only at course code and student number, not the term, so a
            ' score already recorded for the same course code under another term also blocks the
            ' row.
            Return SkyExcelDBInsert(SkyTName, ExcelPath, Fixed, _
                Function(UserID) DataskyDataCreateDT("Select ID From " & SkyTName & " Where SkyCID=@p0 And UserID=@p1", SkyTName, SkyCID, UserID).Rows.Count > 0)
        End Function

        '按 SkyCETName 把 Excel 各列对应到 TName 的字段，加上 Fixed 的字段值后插入；
        'Exists(学号) 为真的行不入库。返回页面提示的信息
        Private Function SkyExcelDBInsert(ByVal TName As String, ByVal ExcelPath As String, ByVal Fixed As Dictionary(Of String, String), ByVal Exists As Func(Of String, Boolean)) As String
            ' Both counters start at 0. On failure they are discarded, because the Catch returns
            ' its own message.
            Dim Done, NotDone As Integer
            Try
                ' The import always reads the worksheet "Sheet1", whatever the file contains.
                Dim Sheet As DataTable = DataskyDataCreateExcelDT("Select * From [Sheet1$]", ExcelPath)
                ' "Where 1=0" returns no rows but does return the table's columns with their
                ' types. The filter below uses them to drop unknown fields and to tell text fields
                ' from others.
                Dim Fields As DataTable = DataskyDataCreateDT("Select * From " & TName & " Where 1=0", TName)
                ' The student-number column is found by its Chinese title. If there is no mapping
                ' ("") or the sheet has no such column, Row(KeyTitle) throws and the whole import
                ' fails with the message below.
                Dim KeyTitle As String = SkyCETName(TName, "UserID")
                Dim Titles As New Dictionary(Of String, String)
                ' Each sheet title is translated once, not once per row. A title with no mapping
                ' gives "". A title that is itself an English field name translates to its Chinese
                ' title, which is not a column of the table, so that column is dropped.
                For Each Col As DataColumn In Sheet.Columns
                    Titles(Col.ColumnName) = SkyCETName(TName, Col.ColumnName)
                Next
                ' All rows are checked and built first; nothing is written until the transaction
                ' below.
                Dim NewRows As New List(Of Dictionary(Of String, String))
                For Each Row As DataRow In Sheet.Rows
                    Dim UserID As String = CStr(Row(KeyTitle)).Trim()
                    If UserID = "" OrElse Exists(UserID) Then
                        NotDone = NotDone + 1
                        Continue For
                    End If
                    Dim Values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    For Each Col As DataColumn In Sheet.Columns
                        ' Every sheet column is a string column, so CStr never meets DBNull here.
                        ' Field is "" for unmapped titles, and the test below then skips that
                        ' column.
                        Dim Field As String = Titles(Col.ColumnName), Value As String = CStr(Row(Col)).Trim()
                        '空值不写入数字字段（保留其默认值）
                        If Field <> "" AndAlso Fields.Columns.Contains(Field) AndAlso (Value <> "" OrElse Fields.Columns(Field).DataType Is GetType(String)) Then Values(Field) = Value
                    Next
                    ' The page choices are applied last, so they win over sheet values. The
                    ' dictionary ignores case, so a sheet field spelt "skyclass" is replaced too.
                    For Each F As KeyValuePair(Of String, String) In Fixed
                        Values(F.Key) = F.Value
                    Next
                    NewRows.Add(Values)
                Next
                ' All inserts share one connection and transaction. If any insert throws, Tran is
                ' disposed without Commit and rolled back, so no row from the file is stored. With
                ' no new rows, an empty transaction is committed.
                Using Conn As SqliteConnection = SkyConnection(), Tran As SqliteTransaction = Conn.BeginTransaction()
                    For Each Values As Dictionary(Of String, String) In NewRows
                        ' A Dictionary enumerates Keys and Values in the same order, so Names(I)
                        ' pairs with @pI. Example: UserID, UserName and SkyClass give "Insert Into
                        ' T (UserID,UserName,SkyClass) Values (@p0,@p1,@p2)".
                        Dim Names As New List(Of String)(Values.Keys), Params As New List(Of String)
                        For I As Integer = 0 To Names.Count - 1
                            Params.Add("@p" & I)
                        Next
                        Dim SQL As String = "Insert Into " & TName & " (" & String.Join(",", Names) & ") Values (" & String.Join(",", Params) & ")"
                        Using Cmd As SqliteCommand = SkyCommand(Conn, SQL, New List(Of Object)(Values.Values).ToArray())
                            ' A command does not join the transaction on its own; it has to be
                            ' assigned.
                            Cmd.Transaction = Tran
                            Cmd.ExecuteNonQuery()
                        End Using
                        Done = Done + 1
                    Next
                    Tran.Commit()
                End Using
            Catch ex As Exception
                ' Any failure, whether missing file, missing sheet, missing key column or insert
                ' error, gives this same message.
                Return "数据导入失败，可能是数据格式不正确，请下载标准的Excel格式文件，并不能修改列标题！"
            End Try
            ' Example: 10 non-blank rows with 2 skipped read "更新数据[10] 条，其中成功入库[8] 条,没有入库[2] 条。".
            ' Rows dropped as blank by the reader are not in either count.
            Return "更新数据[" & (Done + NotDone) & "] 条，其中成功入库[" & Done & "] 条,没有入库[" & NotDone & "] 条。"
        End Function

    End Class

End Namespace
