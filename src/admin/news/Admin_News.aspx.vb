Imports System.Data.SqlClient
Imports System.Web.UI.WebControls


''' <summary>
''' Admin list page for the SkyNews table: it shows the rows in a paged DataGrid and offers link
''' buttons to add a record or delete the checked rows.
''' </summary>
Public Class Admin_News
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents LitTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralFY As System.Web.UI.WebControls.Literal
    Protected WithEvents DataArtList As System.Web.UI.WebControls.DataGrid
    Protected WithEvents LitFc As System.Web.UI.WebControls.Literal
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnSearch As System.Web.UI.WebControls.Button
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents LSelectAll As System.Web.UI.WebControls.Literal
    Protected WithEvents LnkBAdd As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBModify As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBDelete As System.Web.UI.WebControls.LinkButton

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求此方法调用。
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setup runs only on the first request. On a postback the grid is not rebound, so the
        ' delete handler reads the checkbox states that were restored from view state.
        If Not Page.IsPostBack Then SkySQLErrorInit()
        If Not Page.IsPostBack Then
            SkyUserJWCLogin() : ShowFpage() : SkyShowDefaultInfo() : SkyJudgeSoftUserOK() ''检查用户登录
        End If
    End Sub
    ''' <summary>
    ''' Builds the array that SkyPageDataGrid takes, leaving index 0 unused: (1) the count query,
    ''' (2) the row query ordered by ID descending, (3) the table name and (4) the key column. It
    ''' passes this array with the current page value from SkyToolPageCurrent, and SkyPageDataGrid
    ''' fills DataArtList and the paging literal LiteralFY.
    ''' </summary>
    Private Function ShowFpage()
        Dim SkyFpage As String
        Dim Sky(4) As String
        Dim SkyTab As String = "SkyNews"
        Sky(1) = "Select Count(*) From " & SkyTab & ""
        Sky(2) = "Select * From " & SkyTab & "  Order by ID Desc"
        Sky(3) = SkyTab
        Sky(4) = "id"
        SkyFpage = SkyToolPageCurrent()
        SkyPageDataGrid(Me.DataArtList, Sky, Me.LiteralFY, SkyFpage)
    End Function
    ''' <summary>
    ''' Collects the IDs of the checked rows and runs a single DELETE whose conditions are joined
    ''' with OR. The admin check runs first.
    ''' </summary>
    Private Function SkyDeleteDataGrid()
        SkyUserJWCLoginAdmin()
        Dim ChkBox As New CheckBox
        Dim SkyID As String
        Dim SkyRow As DataGridItem
        Dim SkyIDStr As String
        For Each SkyRow In DataArtList.Items
            ' Each row's "ChkSelect" checkbox holds its record ID in its ToolTip. Each ID is
            ' appended followed by "*".
            ChkBox = CType(SkyRow.FindControl("ChkSelect"), CheckBox)
            If ChkBox.Checked Then
                SkyID = ChkBox.ToolTip.ToString()
                SkyIDStr = SkyIDStr & SkyID & "*"
            End If
        Next
        If SkyIDStr = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
        Else
            Dim Sky1() As String = SkyIDStr.Split("*"c)
            SkyIDStr = "Delete From SkyNews Where"
            Dim I As Integer
            Dim SkyIDNum As Long
            For I = 0 To UBound(Sky1) - 1
                SkyIDNum = 0
                ' If an ID fails to parse, TryParse leaves SkyIDNum at 0, so the condition becomes
                ' ID=0.
                Long.TryParse(Sky1(I).ToString(), SkyIDNum)
                SkyIDStr = SkyIDStr & " ID=" & SkyIDNum.ToString() & " or"
            Next
            ' Removes the trailing " or", which is three characters. Example: "Delete From SkyNews
            ' Where ID=3 or ID=7 or" becomes "... ID=3 or ID=7".
            SkyIDStr = SkyIDStr.Substring(0, SkyIDStr.Length - 3)
            Dim ReInt As Integer
            ReInt = SkyDataSQLOpr(SkyIDStr)
            ReInt = SkyDataSQLOpr(SkyIDStr)
            ' A return value of 0 counts as success. On success the script shows the message and
            ' reloads the current URL; on failure it only shows an alert. The outcome is logged in
            ' both cases.
            If ReInt = 0 Then SkyLog = "删除系统信息成功!" : LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl()) Else SkyLog = "删除系统信息失败！" : LiteralScript.Text = (SkyToolAlertMessage(SkyLog))
            SkyLogInfo(SkyLog)
        End If
    End Function
    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub
    Private Sub LnkBAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBAdd.Click
        ' Opens the edit page with no ID, which that page treats as adding a new record.
        Response.Redirect("Admin_NewsM.aspx")
    End Sub
End Class
