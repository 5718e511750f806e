Imports System.Web.UI.WebControls

''' <summary>
''' Shows one exam item read-only. The numeric ID query value selects a row of SkyExamData, and
''' DataItemDisplay turns that row into the text of LiteralShowDataItem.
''' </summary>
Public Class ExamDataInfoShow
    Inherits PriteTecSoft

    Protected WithEvents LiteralShowDataItem As Literal

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    'NOTE: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 此方法调用是 Web 窗体设计器所必需的
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置初始化页的用户代码
        If Not Page.IsPostBack Then ShowDataItem()
    End Sub
    Private Sub ShowDataItem()
        Dim Ver, DBTable, DBSql As String
        DBTable = "SkyExamData"
        Ver = SkyToolReplaceBadR(Request.QueryString("ID"))
        ' An empty or non-numeric ID, or a missing row, leaves the literal empty, and the check
        ' runs before the ID is concatenated into the SQL.
        If Ver = "" Then Exit Sub
        If Not IsNumeric(Ver) Then Exit Sub
        DBSql = "Select * From " & DBTable & " Where ID=" & Ver.ToString
        Dim DBData As System.Data.DataTable = SkyDataCreateDT(DBSql, DBTable)
        If DBData.Rows.Count = 0 Then Exit Sub
        LiteralShowDataItem.Text = DataItemDisplay(DBData.Rows(0))
    End Sub

End Class
