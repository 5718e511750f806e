Imports System
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' Shows a paged list of all SkyNews rows, newest ID first.
''' </summary>
Public Class NewsList
    Inherits PriteTec.PriteTecSoft

#Region " Web Form Designer Generated Code "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub

#End Region

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '页面加载 Page_Load
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '数据库连接是否
        If Page.IsPostBack = False Then
            SkySQLErrorInit()
        End If

        ' The grid is bound only on the first request. On postbacks it relies on the grid's own
        ' preserved state.
        If Page.IsPostBack = False Then
            ShowFpage()

        End If

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '内容列表
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function ShowFpage()
        ' ArrField uses the same layout as PjInfo.ShowFpage: count query, row query, table name
        ' and key field in slots 1 to 4.
        Dim ArrField(4) As String
        '***************************
        Dim TName As String = "SkyNews"
        ' The count covers the whole table with no filter, matching the row query below.
        ArrField(1) = "Select Count(*) From " & TName & ""
        '----------------------接收关键字-----------------
        ArrField(2) = "Select * From " & TName & "  Order by ID Desc"
        '-------------------------------------------------


        '--------------------------------
        ArrField(3) = TName
        '---------------------------------
        ArrField(4) = "id"
        '-----当前页-------------------------
        Dim iPage As String = SkyToolPageCurrent()
        ' This page binds through SkyPageDataGrid1 rather than SkyPageDataGrid and passes the
        ' current page from SkyToolPageCurrent.
        Call SkyPageDataGrid1(DataArtList, ArrField, LiteralFY, iPage)
    End Function
End Class
