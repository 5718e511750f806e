''' <summary>
''' Shows one stored message, chosen by the numeric ID in the query string, to a signed-in user who
''' is its sender or its recipient. Page_Load does the work only on the first request: it
''' initialises error handling, then calls GoDisplay. GoDisplay reads the session user ID after
''' SkyUserJWCLogin, loads the matching SkyEmail row through SkyDataCreateDs, and fills the literals
''' and the text box from it. When the viewer is the recipient, it then sets SkyRead on that row.
''' </summary>
Public Class DisplayEmail
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN:  此方法调用是 Web 窗体设计器所必需的
        'Web 窗体设计器修改此方法。
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then SkySQLErrorInit()
        If Not Page.IsPostBack Then
            GoDisplay()
        End If
    End Sub

    Private Sub GoDisplay()
        SkyUserJWCLogin()
        Dim sUserType As String = CType(Session(SkyUserType), String)
        Dim sUserID As String = CType(Session(SkyUserID), String)
        Dim iEmailID As Integer
        ' A missing or non-numeric ID leaves the page empty. Parsing into an Integer means only
        ' digits reach the SQL text, so "12abc" fails and no query runs.
        If Not Integer.TryParse(SkyToolReplaceBadR(Request.QueryString("ID")), iEmailID) Then
            Exit Sub
        End If
        Dim SkyIDStr As String = iEmailID.ToString()
        Dim tablename As String = "SkyEmail"
        Dim SqlStr As String = "Select * from " & tablename & " Where ID=" & SkyIDStr.ToString()
        Dim ds As New DataSet
        ds = SkyDataCreateDs(SqlStr, tablename)
        If ds.Tables(tablename).Rows.Count <> 0 Then
            ' The row is not shown when the session user ID matches neither skyFrom nor SkyTo.
            If sUserID <> Convert.ToString(ds.Tables(tablename).Rows(0)("skyFrom")) AndAlso sUserID <> Convert.ToString(ds.Tables(tablename).Rows(0)("SkyTo")) Then
                Exit Sub
            End If
            Literal1.Text = ds.Tables(tablename).Rows(0)("skyName")
            Literal2.Text = ds.Tables(tablename).Rows(0)("skyTime")
            Literal3.Text = ds.Tables(tablename).Rows(0)("skyFrom")
            Literal4.Text = ds.Tables(tablename).Rows(0)("SkyTo")
            TxtInfo.Text = ds.Tables(tablename).Rows(0)("skyInfo")

            ' Only the recipient marks the message read, so a sender viewing it leaves SkyRead
            ' unchanged.
            If sUserID = ds.Tables(tablename).Rows(0)("SkyTo") Then '标识已读
                SqlStr = "Update " & tablename & " Set SkyRead=1 Where ID=" & SkyIDStr.ToLower()
                SkyDataSQLOpr(SqlStr)
            End If

        End If

    End Sub

End Class
