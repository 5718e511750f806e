Imports System.Data.SqlClient


''' <summary>
''' Edit form for one SkyNews row. With an ID in the query string it loads that row and later
''' updates it; without an ID it inserts a new row.
''' </summary>
Public Class Admin_NewsM
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents TxtTitle As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtUser As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtInfo As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnOpr As System.Web.UI.WebControls.Button
    Protected WithEvents TxtNote As System.Web.UI.WebControls.TextBox

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求此方法调用。
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then SkySQLErrorInit()
        If Not Page.IsPostBack Then
            SkyUserJWCLogin() : SkyUserJWCLoginAdmin() ''检查用户登录
            GoDisplay()
        End If
    End Sub
    Private Sub GoDisplay()
        ' Only the parsed numeric value goes into the SQL. A non-numeric ID becomes 0. If no row
        ' is found, the ToolTip is never set, so saving inserts a new row.
        Dim SkyID As String = SkyToolReplaceBadR(Request.QueryString("ID"))
        If SkyID <> "" Then
            Dim SkyIDNum As Long
            Long.TryParse(SkyID, SkyIDNum)
            Dim SkyTab, SkySql As String
            SkyTab = "SkyNews" : SkySql = "Select * from " & SkyTab & " Where ID=" & SkyIDNum.ToString()
            Dim SkyDs As New DataSet
            SkyDs = SkyDataCreateDs(SkySql, SkyTab)
            If SkyDs.Tables(SkyTab).Rows.Count <> 0 Then
                TxtTitle.Text = SkyDs.Tables(SkyTab).Rows(0)("skyName")
                TxtInfo.Text = SkyDs.Tables(SkyTab).Rows(0)("skyInfo")

                TxtUser.Text = SkyDs.Tables(SkyTab).Rows(0)("skyUser")
                ' Only skyNote goes through SkyToolDBNull; the other columns are assigned
                ' directly.
                TxtNote.Text = SkyToolDBNull(SkyDs.Tables(SkyTab).Rows(0)("skyNote"))
                LiteralTitle.Text = "修改信息"
                BtnOpr.Text = "确认修改"
                ' The ToolTip carries the record ID across the postback. BtnOpr_Click reads it to
                ' choose between update and insert.
                TxtTitle.ToolTip = SkyIDNum.ToString()
            End If
            SkyDs.Dispose()
        Else
            ' In add mode the author defaults to the session value stored under the SkyUserID key.
            TxtUser.Text = Session(Me.SkyUserID)
        End If
        TxtUser.ReadOnly = True
    End Sub
    Private Sub BtnOpr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpr.Click
        Dim SkyTab, SkySql, SkyID, SkyOprType As String
        SkyTab = "SkyNews" : SkyID = Me.TxtTitle.ToolTip.ToString
        Dim Sky() As String = New String(5) {}
        ' Title and info have single quotes removed and "<%" replaced. User and note instead have
        ' their quotes doubled, so an apostrophe survives there. Example: "O'Neil" becomes "ONeil"
        ' as a title, but "O''Neil" in the note SQL, which stores "O'Neil".
        Sky(1) = Me.TxtTitle.Text.ToString().Replace("'", "").Replace("<%", "&lt%")
        Sky(2) = Me.TxtInfo.Text.ToString().Replace("'", "").Replace("<%", "&lt%")
        Sky(3) = Me.TxtUser.Text.ToString().Replace("'", "''")
        ' The client address is written only on insert; an update leaves SkyIP unchanged.
        Sky(4) = SkyToolReplaceBadR(Request.UserHostAddress.ToString())
        Sky(5) = Me.TxtNote.Text.ToString().Replace("'", "''")
        If SkyID <> "" Then
            SkySql = "Update " & SkyTab & " Set SkyName='" & Sky(1) & "',SkyInfo='" & Sky(2) & "',SkyUser='" & Sky(3) & "'"
            Dim SkyIDNum As Long
            Long.TryParse(SkyID, SkyIDNum)
            SkySql = SkySql & ",SkyNote='" & Sky(5) & "' Where ID=" & SkyIDNum.ToString()
            SkyOprType = "修改信息"
        Else
            SkySql = "Insert Into " & SkyTab & "(SkyName,SkyInfo,SkyUser,SkyIP,SkyNote) Values('"
            SkySql = SkySql & Sky(1) & "','" & Sky(2) & "','" & Sky(3) & "','" & Sky(4) & "','" & Sky(5) & "')"
            SkyOprType = "发布信息"
        End If
        Dim ReInt As Integer
        ReInt = SkyDataSQLOpr(SkySql)
        ' A result of 0 counts as success, and the alert then returns to the list page. The
        ' operation name is logged whatever the outcome.
        If ReInt = 0 Then
            LiteralScript.Text = SkyToolAlertShowMess(SkyOprType & "成功", "Admin_News.aspx")
        Else
            LiteralScript.Text = SkyToolAlertMessage(SkyOprType & "失败")
        End If
        SkyLogInfo(SkyOprType)
    End Sub
End Class
