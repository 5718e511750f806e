' Shows the rows of the SkyTeacher table in the DataArtList grid, newest ID first, and lets the
' user re-sort them or download them as an Excel file. On the first request, Page_Load runs the
' inherited error, login and user checks and the default-info setup before ShowFpage binds a page
' of data. Sorting reloads the whole table into a DataView and alternates the direction with a
' counter kept in Session under the sort expression. The export writes an .xls file on the server
' from the grid and streams it back as an attachment.
Imports Sky.Education.Data

Imports System.Data.SqlClient
Imports System.Data
Imports System.Web.UI.WebControls

Public Class report_Teacher
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '已修改
        InitializeComponent()
    End Sub

#End Region
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Me.Page.IsPostBack Then
            Call SkySQLErrorInit()
            Call SkyUserJWCLogin()
            Call SkyUserJwcNoUser()
            Call SkyShowDefaultInfo()
            Call ShowFpage()
        End If
    End Sub
    Private Function ShowFpage()
        ' Slots 1 to 4 hold the count query, the ordered select, the table name and the key column
        ' for SkyPageDataGrid, and slot 0 is left unused.
        Dim Sql(4), Table, Pid As String
        Table = "SkyTeacher"
        Sql(1) = "Select Count(*) From " & Table
        Sql(2) = "Select * From " & Table & " Order by ID Desc"
        Sql(3) = Table
        Sql(4) = "id"
        Pid = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, Sql, LiteralFY, Pid)
    End Function

    Private Sub DataArtList_SortCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles DataArtList.SortCommand
        Dim Table, Sql As String
        Dim Ds As New DataSet
        Dim dcSoul As DataView
        Dim S, S_ As String
        Dim PageLoop As Integer
        Table = "SkyTeacher"
        Sql = "Select * From " & Table & "  Order by ID Desc"
        Ds = SkyDataCreateDs(Sql, Table)
        dcSoul = Ds.Tables(Table).DefaultView
        S = e.SortExpression.ToString
        ' A first click on a column sets its counter to 0 and sorts Desc, a second click makes it
        ' 1 and Asc, and a third makes it 2 and Desc again.
        If Session(S) Is Nothing Then
            Session(S) = 0
            S_ = " Desc"
        Else
            PageLoop = Session(S)
            PageLoop = PageLoop + 1
            Session(S) = PageLoop

            If PageLoop Mod 2 = 0 Then
                S_ = " Desc"
            Else
                S_ = " Asc"
            End If
        End If
        ' The sort is applied to the in-memory view and replaces the ID Desc order from the query.
        dcSoul.Sort() = S & S_
        DataArtList.DataSource = dcSoul
        DataArtList.DataBind()
    End Sub
    Private Sub LinkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkButton.Click
        Dim Ex As String = LinkButton.Text.ToString & "-简"
        Dim Ss As String = Session("SchoolName")
        ' In VB, Nothing compares equal to "", so a missing session value also falls back to 无名.
        If Ss = "" Then Ss = "无名"
        Dim ExcelName As String = Ex & ".xls"
        Dim FilePath As String = Server.MapPath("/Upload/Excel/" & ExcelName)
        TName = "SkyScoreSum"
        Dim Rb As Boolean = SkyExcelApplicationDataGrid(DataArtList, FilePath, Ex, Ss, TName)
        If Rb = True Then
            '导出
            Response.Clear()
            ' Clear discards output that is already buffered, so the response carries only the
            ' file.
            Response.Charset = "GB2312"
            Response.Buffer = True
            EnableViewState = False
            Response.ContentEncoding = System.Text.Encoding.GetEncoding("GB2312")
            Response.AddHeader("Content-Disposition", "attachment; filename=" + ExcelName)
            Response.ContentType = "application/ms-excel"
            Response.WriteFile(FilePath)
            Response.Flush()
            Response.Close()
            ' End stops the rest of the page processing, so no page markup follows the file bytes.
            Response.End()
        Else
            LiteralScript.Text = SkyToolAlertMessage("系统提示您导出数据失败！")
        End If
    End Sub
End Class
