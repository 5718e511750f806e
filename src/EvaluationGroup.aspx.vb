' Lists the rows of the SkyEvaluationGroup table in a paged DataGrid and lets an administrator add
' a row or delete several at once. Page_Load runs the Sky login calls on every request, but builds
' the grid only on the first one. Each bound row gets a hover colour and a confirm prompt on its
' edit link. A delete gathers the ticked rows' IDs from their checkbox tooltips into one OR-joined
' DELETE statement. It then logs the statement and calls ApplicationSkyEvaluationGroupNothing.
Option Explicit On
Option Strict Off

Imports Sky.Data
Imports Sky.Tool
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Public Class EvaluationGroup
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
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    '页面开始运行
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SkySQLErrorInit runs only on the first request, not on postbacks.
        If Page.IsPostBack = False Then
            SkySQLErrorInit()
        End If
        ' Both login calls run on every request, postbacks included, and they run before any data
        ' is bound.
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Page.IsPostBack = False Then
            ShowFpage()
            SkyShowDefaultInfo()
        End If
    End Sub

    ''' <summary>
    ''' The slots of SQLArr carry, in order 1 to 4, the count query, the row query ordered by
    ''' ShowID, the table name and the column name "id". Slot 0 stays empty. They are passed with
    ''' the current page value and LiteralFY to SkyPageDataGrid.
    ''' </summary>
    Private Function ShowFpage()
        Dim SQLArr(4) As String
        Dim SkyTable As String = "SkyEvaluationGroup"
        SQLArr(1) = "Select Count(*) From " & SkyTable & ""
        SQLArr(2) = "Select * From " & SkyTable & "  Order by ShowID Asc"
        SQLArr(3) = SkyTable
        SQLArr(4) = "id"
        Dim FVar As String = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, SQLArr, LiteralFY, FVar)
    End Function


    '绑定数据
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        ' Header, footer and pager rows are skipped, so the cell indexes below apply only to data
        ' rows.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            ' * 通过JavaScript实现鼠标点击变色
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            ' * 进入修改界面前的确认提示框
            Dim Str As String
            Dim MyCell As TableCell
            Dim NewsTitle As String = e.Item.Cells(3).Text.ToString()
            ' The title comes from cell 3 and is JavaScript-encoded, so a quote in it cannot end
            ' the single-quoted confirm() literal early.
            Str = "您确实要进入〖" & HttpUtility.JavaScriptStringEncode(NewsTitle) & "〗信息的修改界面吗？"
            MyCell = e.Item.Cells(7)
            ' The first control in cell 7 must be a HyperLink, or this assignment fails.
            Dim MyDel As HyperLink = MyCell.Controls(0)
            MyDel.Attributes.Add("onclick", "return confirm('" & Str & "');")
        End If
    End Sub

    Private Function SkyDeleteDataGrid()
        Dim CheckBoxID As New CheckBox
        Dim SkySQLstr As String
        ' Each ticked row adds its checkbox tooltip plus "*", so the string always ends with a
        ' trailing "*".
        For Each DataGridItemID As DataGridItem In DataArtList.Items
            CheckBoxID = DataGridItemID.FindControl("ChkSelect")
            If CheckBoxID.Checked = True Then
                Dim StrID As String
                StrID = CheckBoxID.ToolTip.ToString()
                SkySQLstr = SkySQLstr & StrID & "*"
            End If
        Next
        ' SkySQLstr is never assigned when nothing is ticked, and Nothing compares equal to "" in
        ' VB.
        If SkySQLstr = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
        Else
            Dim SkySqlStrTemp As String = SkySQLstr
            Dim DeleteID() As String = SkySqlStrTemp.Split(New Char() {"*"c})
            SkySQLstr = "Delete From SkyEvaluationGroup Where"
            Dim I As Integer
            ' Ticking IDs 5 and 9 gives "5*9*". Split turns that into {"5","9",""}, and UBound is
            ' 2, so the loop covers indexes 0 and 1 and skips the empty last piece. Val then CLng
            ' turns a non-numeric tooltip into 0.
            For I = 0 To UBound(DeleteID) - 1
                SkySQLstr = SkySQLstr & " ID=" & CLng(Val(DeleteID(I))).ToString() & " or"
            Next
            ' This drops the final " or", which turns " ID=5 or ID=9 or" into " ID=5 or ID=9".
            SkySQLstr = SkySQLstr.Substring(0, SkySQLstr.Length - 3)
            I = SkyDataSQLOpr(SkySQLstr)
            ' A return of 0 from SkyDataSQLOpr is reported as success, and any other value is
            ' reported as failure.
            If I = 0 Then
                SkyLog = "删除指标分组信息成功!"
                LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl())
            Else
                SkyLog = "删除指标分组信息失败！"
                LiteralScript.Text = SkyToolAlertMessage(SkyLog)
            End If
            SkyLogInfo(SkyLog, "str=" & SkySQLstr.ToString())
        End If
    End Function

    '全部删除
    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
        ' This runs after every delete click, including one where nothing was ticked.
        ApplicationSkyEvaluationGroupNothing()
    End Sub

    '添加按钮
    Private Sub LnkBAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBAdd.Click
        Response.Redirect("EvaluationGroupManage.aspx")
    End Sub


End Class
