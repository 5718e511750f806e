Imports System.Data.OleDb
Imports System.Data
Imports System.Web.UI.WebControls
Public Class TeacherCxjgDisplay
    Inherits PriteTec.PriteTecSoft

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 该方法调用是 Web 窗体设计器所必需的
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' On the first request only, error handling is initialised and then DisplayA, ShowGDIImages
    ''' and SkyShowDefaultInfo run in that order, because ShowGDIImages reads the rows that DisplayA
    ''' has just bound into DataArtList.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置初始化页的用户代码
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
        End If
        If Not Page.IsPostBack Then
            DisplayA()
            ShowGDIImages()
            SkyShowDefaultInfo()
        End If

    End Sub
    ''' <summary>
    ''' Builds two parallel arrays from the bound grid and hands them to the chart: the text of cell
    ''' 1 of each row, and a 1-based position label, so three rows give labels "1", "2", "3".
    ''' </summary>
    Public Function ShowGDIImages()

        Dim c As Integer
        Dim RowsA(), GrayA() As String
        ' With an empty grid, c is -1 and ReDim gives empty arrays, so the chart still receives
        ' two arrays, just with no elements.
        c = DataArtList.Items.Count - 1

        ReDim Preserve RowsA(c)
        ReDim Preserve GrayA(c)

        Dim i As Integer
        i = 0
        If c >= 0 Then
            For Each SkyGDI As DataGridItem In DataArtList.Items
                RowsA(i) = SkyGDI.Cells(1).Text.ToString

                GrayA(i) = (i + 1).ToString

                i = i + 1
            Next
        End If

        GDIChartImages.ShowIMGInfo(MyChartConfigString, GrayA, RowsA)

    End Function
    ''' <summary>
    ''' Reads the record ID from the query string and quietly does nothing when it does not parse as
    ''' a Long or matches no row. Otherwise it pairs each SkyContent item text with the score in the
    ''' same position of the record's star-separated SkyCorse field.
    ''' </summary>
    Private Sub DisplayA()
        Dim ID As String, School, TeacherType As String
        ID = SkyToolReplaceBadR(Request.QueryString("ID"))

        Dim IDValue As Long
        If Not Long.TryParse(ID, IDValue) Then
            Exit Sub
        End If

        Dim strSQL As String, SkyArt As String = "SkyTeacherCorse"

        strSQL = "Select * From " & SkyArt & " Where ID=" & IDValue.ToString
        Dim DS As DataTable
        DS = New DataTable
        DS = SkyDataCreateDT(strSQL, SkyArt)

        If DS.Rows.Count <> 0 Then

            TeacherType = DS.Rows(0).Item("InUserType")
            School = DS.Rows(0).Item("SkyCorse")
        Else
            DS.Clear()
            DS.Dispose()
            Exit Sub
        End If

        ' For example, "5*4*3" splits to three values with UBound 2, so ShowTime is 1.
        Dim SCSplit() As String = School.Split("*")



        Dim TempTomeCount, ShowTime As Integer

        Dim SydsST As DataTable
        SydsST = New DataTable

        SkyArt = "SkyContent"
        ' InUserType "1" selects the SkyType=1 item list, and any other value selects the
        ' SkyType=2 list.
        If TeacherType = "1" Then
            strSQL = "Select SContent1 From " & SkyArt & " Where SkyType=1 Order by ShowID Asc"
        Else
            strSQL = "Select SContent1 From " & SkyArt & " Where SkyType=2 Order by ShowID Asc"

        End If

        SydsST = SkyDataCreateDT(strSQL, SkyArt)

        Dim Info As DataTable
        Info = New DataTable
        Info = CreateDataDD("Info")

        Dim rowsinfo As DataRow
        ShowTime = UBound(SCSplit) - 1
        For TempTomeCount = 0 To SydsST.Rows.Count - 1
            '主体带1  分值
            rowsinfo = Info.NewRow()
            rowsinfo("Info") = SydsST.Rows(TempTomeCount).Item("SContent1")

            ' With ShowTime 1, items 0 to 2 take the split values and item 3 onward gets "0",
            ' because only positions up to UBound(SCSplit) hold a value.
            If TempTomeCount > ShowTime + 1 Then
                rowsinfo("Infovalue") = "0"
            Else
                rowsinfo("Infovalue") = SCSplit(TempTomeCount)
            End If

            Info.Rows.Add(rowsinfo)
        Next

        DataArtList.DataSource = Info
        DataArtList.DataMember = "Info"
        DataArtList.DataBind()
        SydsST.Dispose()
        Info.Dispose()

        DS.Clear()
        DS.Dispose()

    End Sub
    ''' <summary>
    ''' Returns an empty table with the given name and two string columns, Info and Infovalue, which
    ''' DisplayA fills and binds through DataMember "Info".
    ''' </summary>
    Public Function CreateDataDD(ByVal DName As String) As DataTable

        Dim UserTable As New DataTable(DName)
        '定义列
        Dim Userterm As DataColumn
        'Info列
        Userterm = New DataColumn("Info", GetType(System.String))
        UserTable.Columns.Add(Userterm)

        'Infovalue列
        Userterm = New DataColumn("Infovalue", GetType(System.String))
        UserTable.Columns.Add(Userterm)


        Return UserTable

    End Function


End Class
