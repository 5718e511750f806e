Imports System.Web.UI.WebControls

Public Class Admin_CourseType
    Inherits PriteTecSoft
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要使用代码编辑器修改它们。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求该方法调用
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region
    ''' <summary>
    ''' Setup runs only on the first request: error handling, then the two login checks, then the
    ''' grid and default info. Postbacks skip all of it, so the delete handler works on the grid as
    ''' it was last rendered.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            Call SkySQLErrorInit()
            Call SkyUserJWCLogin()
            Call SkyUserJWCLoginAdmin()
            Call ShowFpage()
            Call SkyShowDefaultInfo()
        End If
    End Sub
    ''' <summary>
    ''' Indexes 1 to 4 of sql are filled: the count query, the row query ordered by ShowID, the
    ''' table name and the key column. Index 0 is left empty. SkyPageDataGrid receives these with
    ''' the current page number from SkyToolPageCurrent, the grid and the paging literal.
    ''' </summary>
    Private Function ShowFpage()
        Dim sql(4) As String
        Dim FYNum As String
        Dim Sktable As String = "SkyCourseType"
        sql(1) = "Select Count(*) From " & Sktable & ""
        sql(2) = "Select * From " & Sktable & "  Order by ShowID Asc"
        sql(3) = Sktable
        sql(4) = "id" ''主键
        FYNum = SkyToolPageCurrent()
        SkyPageDataGrid(Me.DataArtList, sql, Me.LiteralFY, FYNum)
    End Function

    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        ' Only data rows get the hover colour and the confirm prompt. Header and footer rows are
        ' skipped.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            Dim Str, Str1 As String
            ' The name in the prompt comes from cell 3. Cell 7 must hold a HyperLink as its first
            ' control, or the cast fails.
            Str1 = e.Item.Cells(3).Text.ToString()
            Str = "您确实要进入〖" + Str1 + "〗信息的修改界面吗？"
            Dim lnk As HyperLink
            Dim TmpCell As TableCell
            TmpCell = e.Item.Cells(7)
            lnk = CType(TmpCell.Controls.Item(0), HyperLink)
            lnk.Attributes.Add("onclick", "return confirm('" + Str + "');")
        End If
    End Sub
    Private Function SkyDeleteDataGrid()
        Dim SkyI As System.Web.UI.WebControls.CheckBox
        SkyI = New System.Web.UI.WebControls.CheckBox ''实例一个布尔选择对象
        Dim DataIStr As String
        Dim dgItem As DataGridItem
        Dim SkyDeleteStrID As String, ArrDeStrID() As String, i As Integer
        ' Each checked row adds its checkbox ToolTip, which holds the row ID, plus a "*". For
        ' example, checked IDs 5 and 9 give "5*9*".
        For Each dgItem In Me.DataArtList.Items
            SkyI = dgItem.FindControl("ChkSelect")
            If SkyI.Checked Then
                DataIStr = SkyI.ToolTip.ToString()
                SkyDeleteStrID = SkyDeleteStrID + DataIStr + "*"
            End If
        Next
        If SkyDeleteStrID = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
            Exit Function
        End If
        ' Because of the trailing "*", the split ends with an empty element, so the loop stops at
        ' UBound - 1. "5*9*" splits to {"5","9",""}, and the loop gives " ID=5 or ID=9 or". The
        ' Substring then cuts the last three characters, " or".
        ArrDeStrID = SkyDeleteStrID.Split("*")
        SkyDeleteStrID = "Delete From SkyCourseType Where"
        For i = 0 To UBound(ArrDeStrID) - 1
            SkyDeleteStrID += " ID=" + ArrDeStrID(i).ToString + " or"
        Next
        SkyDeleteStrID = SkyDeleteStrID.Substring(0, SkyDeleteStrID.Length - 3)
        i = SkyDataSQLOpr(SkyDeleteStrID)
        ' A return value of 0 from SkyDataSQLOpr means success. Only then does the message also
        ' carry the current URL.
        If i = 0 Then
            SkyLog = "删除指标分组信息成功!"
            Me.LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl)
        Else
            SkyLog = "删除指标分组信息失败！"
            Me.LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        ' The log entry includes the full statement, whether the delete succeeded or failed.
        SkyLogInfo(SkyLog, "str=" + SkyDeleteStrID.ToString)
    End Function

    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        Call SkyDeleteDataGrid()
        ' ApplicationSkyCourseTypeNothing runs after every delete click, even when nothing was
        ' selected and no delete ran.
        Call ApplicationSkyCourseTypeNothing()
    End Sub

    Private Sub LnkBAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBAdd.Click
        Response.Redirect("Admin_CourseTypeManage.aspx")
    End Sub
End Class
