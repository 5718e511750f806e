Option Explicit On

Imports System.Data

Public Class DisplayInfo
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求该方法调用
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsPostBack Then  '如果不是第一次加载页面
            SkySQLErrorInit()
        End If

        If Not IsPostBack Then  '如果不是第一次加载页面
            GoDisplay()
        End If
    End Sub
    ''' <summary>
    ''' Loads one news row by the numeric ID in the query string into the five literals and the note
    ''' link, then adds one to that row's view count. Page_Load calls it only on the first load, so
    ''' postbacks never count a view.
    ''' </summary>
    Private Sub GoDisplay()
        Dim SkyUrlNum As String
        Dim TName, SQL, Note As String
        SkyUrlNum = SkyToolReplaceBadR(Request.QueryString("ID"))
        ' Only a numeric ID goes on; any other value leaves the literals unset and counts nothing.
        If Not IsNumeric(SkyUrlNum) Then Exit Sub
        TName = "SkyNews"
        SQL = "Select * from " & TName & " Where ID=" & SkyUrlNum.ToString()
        Dim ds As DataSet = New DataSet()
        ds = SkyDataCreateDs(SQL, TName)
        If ds.Tables(TName).Rows.Count <> 0 Then
            Me.Literal1.Text = ds.Tables(TName).Rows(0).Item("skyName")
            Me.Literal2.Text = ds.Tables(TName).Rows(0).Item("skyTime")
            Me.Literal3.Text = ds.Tables(TName).Rows(0).Item("skyUser")
            Me.Literal4.Text = ds.Tables(TName).Rows(0).Item("FLux")
            Me.Literal5.Text = ds.Tables(TName).Rows(0).Item("skyInfo")
            Note = SkyToolDBNull(ds.Tables(TName).Rows(0).Item("skyNote"))
            ' An empty note shows 无; any other note text becomes the href of a 下载 link that opens
            ' in a new window.
            If Note = "" Then
                Note = "无"
            Else
                Note = "<a href='" + Note + "' target='_blank'>[下载]</a>"
            End If
            Me.LiteralNote.Text = Note
            ' The count is raised only after the row was found and shown. An ID with no matching
            ' row changes nothing.
            SQL = "Update " + TName + " Set Flux=Flux+1 Where ID=" + SkyUrlNum.ToLower()
            SkyDataSQLOpr(SQL)
        End If
    End Sub
End Class
