Imports System.IO
Imports Sky.Education.Data

'The data layer's contract, which every page relies on: paging, scalar and the 0-on-success result.
Public Class DataLayerTests
    Implements IDisposable

    ''' <summary>
    ''' Runs SkyData against a small SkyTerm table that is rebuilt for every test. The constructor
    ''' clears test.db, creates the table and adds Term1 to Term5 with ShowID 1 to 5, and Dispose
    ''' deletes the file again. The tests check paging by start and count, Access-style TOP,
    ''' case-insensitive text, scalar results as strings, and non-zero codes instead of exceptions
    ''' for failing statements.
    ''' </summary>
    Private ReadOnly Data As New SkyData

    Public Sub New()
        ' xUnit builds a new instance for each test, so the file is removed first and the Create
        ' Table never meets an earlier test's table.
        If File.Exists("test.db") Then File.Delete("test.db")
        Assert.Equal(0, Data.DataskyDataSqlOpr("Create Table SkyTerm (ID INTEGER PRIMARY KEY AUTOINCREMENT, Skyterm TEXT COLLATE NOCASE, ShowID INTEGER)"))
        For I As Integer = 1 To 5
            Assert.Equal(0, Data.DataskyDataSqlOpr("Insert Into SkyTerm (Skyterm, ShowID) Values ('Term" & I & "', " & I & ")"))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete("test.db")
    End Sub

    <Fact>
    Public Sub OnePageOfRowsInTheNamedTable()
        ' Start 2 and count 2 skip Term1 and Term2 in ShowID order and return Term3 and Term4.
        Dim Ds As DataSet = Data.DataskyDataCreateDs("Select * From [SkyTerm] Order by ShowID Asc", "SkyTerm", 2, 2)
        Dim Rows As DataRowCollection = Ds.Tables("SkyTerm").Rows
        Assert.Equal(2, Rows.Count)
        Assert.Equal("Term3", Rows(0)("Skyterm"))
        Assert.Equal("Term4", Rows(1)("Skyterm"))
        Assert.Equal(5, Data.DataskyDataCreateDs("Select * From SkyTerm", "SkyTerm").Tables("SkyTerm").Rows.Count)
    End Sub

    <Fact>
    Public Sub AccessTopRunsAndTextIgnoresCase()
        Dim Dt As DataTable = Data.DataskyDataCreateDT("Select top 1 * From SkyTerm Where Skyterm Like '%TERM%' Order by ShowID Desc", "SkyTerm")
        Assert.Equal(1, Dt.Rows.Count)
        Assert.Equal("Term5", Dt.Rows(0)("Skyterm"))
        ' COLLATE NOCASE on Skyterm lets 'term2' find Term2.
        Assert.Equal("2", Data.DataskyDataSQLExecuteScalar("Select ShowID From SkyTerm Where Skyterm='term2'"))
        ' The extra arguments bind in order to @p0 and @p1.
        Assert.Equal(1, Data.DataskyDataCreateDT("Select * From SkyTerm Where Skyterm=@p0 And ShowID=@p1", "SkyTerm", "TERM3", 3).Rows.Count)
    End Sub

    <Fact>
    Public Sub ScalarIsEmptyForNoRowAndNull()
        ' No row and a Null value both come back as an empty string.
        Assert.Equal("", Data.DataskyDataSQLExecuteScalar("Select ShowID From SkyTerm Where ID=99"))
        Assert.Equal("", Data.DataskyDataSQLExecuteScalar("Select Null"))
        Assert.Equal("5", Data.DataskyDataSQLExecuteScalar("Select Count(*) From SkyTerm"))
    End Sub

    <Fact>
    Public Sub FailedStatementReturnsNonZeroAndDoesNotThrow()
        Assert.NotEqual(0, Data.DataskyDataSqlOpr("Insert Into NoSuchTable (A) Values (1)"))
        Assert.NotEqual(0, Data.DataskyDataSqlOpr("Update SkyTerm Set Skyterm='x' Where"))
    End Sub

End Class
