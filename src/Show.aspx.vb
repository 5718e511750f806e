''' <summary>
''' On first load, reads every row of the Skyadmin table and writes one column of the first row into
''' LiteralShow, choosing the column from the ID query value: "1" gives SEMail, "2" SPwd, "3"
''' SJishu, and any other value gives Ssmtp. An empty table leaves the literal unset, and the
''' DataSet is disposed either way.
''' </summary>
Public Class Show
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '对此节点一开始的代码使用下列代码进行初始化 WEB 窗体设计器。
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Both checks run only on the first request, so SkySQLErrorInit always runs before GoDisplay,
    ''' and postbacks do neither.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
        End If
        If Not Page.IsPostBack Then
            GoDisplay()
        End If
    End Sub

    Private Sub GoDisplay()
        Dim cn As String
        Dim tableName, mySQLReader As String
        Dim myState As String
        cn = Me.SkyToolReplaceBadR(Request.QueryString("ID"))
        tableName = "Skyadmin"
        mySQLReader = "Select * from " & tableName
        Dim cx As New DataSet
        cx = SkyDataCreateDs(mySQLReader, tableName)
        ' Only row 0 is read, so further rows in the table never affect the output.
        If cx.Tables(tableName).Rows.Count <> 0 Then
            Select Case cn
                Case "1"
                    myState = SkyToolDBNull(cx.Tables(tableName).Rows(0).Item("SEMail"))
                Case "2"
                    myState = SkyToolDBNull(cx.Tables(tableName).Rows(0).Item("SPwd"))
                Case "3"
                    myState = SkyToolDBNull(cx.Tables(tableName).Rows(0).Item("SJishu"))
                Case Else
                    myState = SkyToolDBNull(cx.Tables(tableName).Rows(0).Item("Ssmtp"))
            End Select
            LiteralShow.Text = myState
        End If
        cx.Dispose()
    End Sub

End Class
