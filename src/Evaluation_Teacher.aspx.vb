' Shows the teacher evaluation items (UserTypeID=2) from SkyEvaluationDetail for one course type.
' The type is picked in drpCourseType. Page_Load only fills the drop-down, so the grid stays empty
' until btnGo is pressed. btnGo sets a heading and then calls ShowFpage, which binds every
' matching row without paging. Rows are ordered by EvaluationGroupID, and column 0 is passed to
' SkyToolDataGridGroupRows. During binding, each row's group ID in cell 0 is swapped for the name
' from SkyGetEvaluationGroupName. Deleting ticked rows follows the same OR-joined ID pattern used
' elsewhere in the code.
Option Explicit On 
Option Strict Off

Imports Sky.Data
Imports Sky.Tool
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Public Class Evaluation_Teacher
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
    Protected WithEvents drpCourseType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents btnGo As System.Web.UI.WebControls.Button
    Protected WithEvents LiteralSType As System.Web.UI.WebControls.Literal

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    '页面开始运行
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        ' SkyInitCourseType fills drpCourseType only on the first request, so a postback keeps the
        ' user's selection.
        If Page.IsPostBack = False Then
            SkyInitCourseType(drpCourseType)
            SkyShowDefaultInfo()
        End If
    End Sub

    Private Function ShowFpage()
        Dim SQLArr(4) As String
        Dim SkyTable As String = "SkyEvaluationDetail"
        ' The query filters on the item's Value, while btnGo_Click shows the item's Text. The two
        ' can differ.
        Dim SkyEvaluatType As String = drpCourseType.Items(drpCourseType.SelectedIndex).Value.ToString()
        ' Doubling single quotes keeps the value inside its quoted SQL literal, so O'Brien becomes
        ' O''Brien.
        SkyEvaluatType = Replace(SkyEvaluatType, "'", "''")
        SQLArr(1) = "Select Count(*) From " & SkyTable & " where CourseTypeID='" & SkyEvaluatType & "' and UserTypeID=2"
        ' Sorting on EvaluationGroupID first puts the rows of one group next to each other, and
        ' ShowID orders them within the group.
        SQLArr(2) = "Select * From " & SkyTable & " where CourseTypeID='" & SkyEvaluatType & "'" & " and UserTypeID=2 Order by EvaluationGroupID asc,ShowID Asc"
        SQLArr(3) = SkyTable
        SQLArr(4) = "id"
        Dim FVar As String = SkyToolPageCurrent()
        SkyPageDataGridNotPage(DataArtList, SQLArr, LiteralFY, FVar)
        ' This runs after binding, on column 0, which the row query has already sorted by group.
        SkyToolDataGridGroupRows(DataArtList, 0)
    End Function


    '绑定数据
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            ' * 通过JavaScript实现鼠标点击变色
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            ' * 进入修改界面前的确认提示框
            Dim Str As String
            Dim MyCell As TableCell
            ' The confirm text uses cell 3, which is read before cell 0 is rewritten below.
            Dim NewsTitle As String = e.Item.Cells(3).Text.ToString()
            Str = "您确实要进入〖" & HttpUtility.JavaScriptStringEncode(NewsTitle) & "〗信息的修改界面吗？"
            ' The edit link sits in cell 9 here, not cell 7, because this grid has more columns.
            MyCell = e.Item.Cells(9)
            Dim MyDel As HyperLink = MyCell.Controls(0)
            MyDel.Attributes.Add("onclick", "return confirm('" & Str & "');")
            ' The raw value in cell 0 is treated as a group ID and replaced by the name
            ' SkyGetEvaluationGroupName returns for it.
            e.Item.Cells(0).Text = SkyGetEvaluationGroupName(e.Item.Cells(0).Text.ToString())
        End If
    End Sub

    Private Function SkyDeleteDataGrid()
        Dim CheckBoxID As New CheckBox
        Dim SkySQLstr As String
        For Each DataGridItemID As DataGridItem In DataArtList.Items
            CheckBoxID = DataGridItemID.FindControl("ChkSelect")
            If CheckBoxID.Checked = True Then
                Dim StrID As String
                StrID = CheckBoxID.ToolTip.ToString()
                SkySQLstr = SkySQLstr & StrID & "*"
            End If
        Next
        If SkySQLstr = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
        Else
            Dim SkySqlStrTemp As String = SkySQLstr
            ' Tooltips "3" and "8" give "3*8*". The split yields {"3","8",""}, and the loop stops
            ' before the empty last piece, so the statement becomes "Delete From
            ' SkyEvaluationDetail Where ID=3 or ID=8" once the last " or" is cut.
            Dim DeleteID() As String = SkySqlStrTemp.Split(New Char() {"*"c})
            SkySQLstr = "Delete From SkyEvaluationDetail Where"
            Dim I As Integer
            For I = 0 To UBound(DeleteID) - 1
                SkySQLstr = SkySQLstr & " ID=" & CLng(Val(DeleteID(I))).ToString() & " or"
            Next
            SkySQLstr = SkySQLstr.Substring(0, SkySQLstr.Length - 3)
            I = SkyDataSQLOpr(SkySQLstr)
            ' A return of 0 from SkyDataSQLOpr is treated as success, and any other value as
            ' failure.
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
        ' The grid is not rebound here. On success, the alert script from SkyToolAlertShowMess is
        ' given the current URL instead.
        SkyDeleteDataGrid()
    End Sub

    '添加按钮
    Private Sub LnkBAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBAdd.Click
        ' Passing UserTypeID=2 tells the manage page which user type the new item belongs to,
        ' matching this list's filter.
        Response.Redirect("EvaluationListManage.aspx?UserTypeID=2")
    End Sub

    '转到
    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        ' The heading uses the visible text of the chosen item, and ShowFpage then filters on its
        ' Value.
        Dim SkyEvaluatType As String = drpCourseType.Items(drpCourseType.SelectedIndex).Text.ToString
        LiteralSType.Text = "[" & SkyEvaluatType & "]类型课程-教师评价指标"
        ShowFpage()
    End Sub
End Class
