'The data layer. The site was written for an Access (Jet) database, which can't be had here:
'SQLite stands in for it, through Mono.Data.Sqlite. The database file is the one that the
'web.config appSetting XcDataSrc names. The given Access SQL runs as written; only "Select top N",
'which SQLite lacks, is turned into a LIMIT.
Imports System.Configuration
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.Sky.Education.Data

    Public Class SkyData

        Private Shared ReadOnly TopN As New Regex("^(\s*Select\s+)top\s+(\d+)\s+(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)

        '数据库连接
        Private Function SkyConnection() As SqliteConnection
            Dim DbPath As String = ConfigurationManager.AppSettings("XcDataSrc")
            If HttpContext.Current IsNot Nothing Then DbPath = HttpContext.Current.Server.MapPath(DbPath)
            Dim Conn As New SqliteConnection("Data Source=" & DbPath & ";Version=3;Default Timeout=30")
            Conn.Open()
            Return Conn
        End Function

        '命令：Values 依次为参数 @p0、@p1 …
        Private Function SkyCommand(ByVal Conn As SqliteConnection, ByVal SQL As String, ByVal ParamArray Values() As Object) As SqliteCommand
            Dim M As Match = TopN.Match(SQL)
            If M.Success Then SQL = M.Groups(1).Value & M.Groups(3).Value & " Limit " & M.Groups(2).Value
            Dim Cmd As New SqliteCommand(SQL, Conn)
            For I As Integer = 0 To Values.Length - 1
                Cmd.Parameters.Add(New SqliteParameter("@p" & I, Values(I)))
            Next
            Return Cmd
        End Function

        '数据集 DataSet
        Public Function DataskyDataCreateDs(ByVal SQL As String, ByVal TName As String) As DataSet
            Return DataskyDataCreateDs(SQL, TName, 0, 0)
        End Function

        '分页数据集：只取从 StartRecord 开始的 MaxRecords 条记录（MaxRecords 为0时取全部）
        Public Function DataskyDataCreateDs(ByVal SQL As String, ByVal TName As String, ByVal StartRecord As Integer, ByVal MaxRecords As Integer) As DataSet
            Dim Ds As New DataSet
            Using Conn As SqliteConnection = SkyConnection(), Adapter As New SqliteDataAdapter(SkyCommand(Conn, SQL))
                Adapter.Fill(Ds, StartRecord, MaxRecords, TName)
            End Using
            Return Ds
        End Function

        Public Function DataskyDataCreateDT(ByVal SQL As String) As DataTable
            Return DataskyDataCreateDT(SQL, "Table")
        End Function

        '数据表：Values 为SQL中的参数 @p0、@p1 …
        Public Function DataskyDataCreateDT(ByVal SQL As String, ByVal TName As String, ByVal ParamArray Values() As Object) As DataTable
            Dim Ds As New DataSet
            Using Conn As SqliteConnection = SkyConnection(), Adapter As New SqliteDataAdapter(SkyCommand(Conn, SQL, Values))
                Adapter.Fill(Ds, TName)
            End Using
            Return Ds.Tables(TName)
        End Function

        '执行SQL：成功返回0，失败返回1
        Public Function DataskyDataSqlOpr(ByVal SQL As String, ByVal ParamArray Values() As Object) As Integer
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
                Dim Value As Object = Cmd.ExecuteScalar()
                If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
                Return CStr(Value)
            End Using
        End Function

    End Class

End Namespace
