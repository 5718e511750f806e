Imports System.Web.UI.WebControls
Imports System.Web.UI

''' <summary>
''' Admin page for SkyGrade rows, shown in a paged DataGrid. Rows can be added or edited through one
''' form, or deleted in bulk by ticking checkboxes.
''' </summary>
Public Class pjAdmin_Grade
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
        '------------------------------------------------
        If Not Page.IsPostBack Then
            ' The return value of the client-side SkyGrade function decides whether the click
            ' posts back at all.
            Btn1.Attributes.Add("onclick", "return SkyGrade()")
            ShowFpage()
            SkyShowDefaultInfo()
        End If
    End Sub

    Private Function ShowFpage()
        ' Only indexes 1 to 4 are filled, and index 0 is left empty. SkyPageDataGrid receives the
        ' count query, the data query (newest ID first), the table name and the key column.
        Dim Sqlstr(4) As String
        Dim TableName As String = "SkyGrade" & ""
        Sqlstr(1) = "Select Count(*) From " & TableName & ""
        Sqlstr(2) = "Select * From " & TableName & "  Order by ID Desc"
        Sqlstr(3) = TableName
        Sqlstr(4) = "id"
        Dim sCurrentPage As String
        sCurrentPage = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, Sqlstr, LiteralFY, CInt(sCurrentPage))
    End Function

    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        If (e.Item.ItemType = ListItemType.Item) Or (e.Item.ItemType = ListItemType.AlternatingItem) Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
        End If
    End Sub

    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        ' Cell 0 holds the row ID. On "modify", cells 2 to 5 are copied into the edit boxes and
        ' the ID is kept in TxtNote's ToolTip. Btn1_Click later reads that ToolTip to choose an
        ' update instead of an insert.
        Dim sArgument As String = CType(e.Item.Cells(0), TableCell).Text.ToString()

        '======修改=========
        If e.CommandName.ToLower = "modify" Then
            Me.TxtNote.ToolTip = sArgument
            Me.TxtNum.Text = SkyToolCellText(e.Item.Cells(2))
            Me.TxtGrade.Text = SkyToolCellText(e.Item.Cells(3))
            Me.TxtNote.Text = SkyToolCellText(e.Item.Cells(4))
            Me.TxtIMG.Text = SkyToolCellText(e.Item.Cells(5))
            Me.Btn1.Text = "确认修改"
        End If

    End Sub

    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        If (e.Item.ItemType = ListItemType.Item) Or (e.Item.ItemType = ListItemType.EditItem) Or _
        (e.Item.ItemType = ListItemType.AlternatingItem) Then
        End If
    End Sub

    Private Function SkyDeleteDataGrid()
        Dim objTemp As New CheckBox
        Dim SkyId As String
        Dim sSearch As String
        ' The ToolTip of each ticked ChkSelect is appended with a trailing "*", so IDs 3 and 7
        ' give "3*7*".
        For Each ItemX As DataGridItem In DataArtList.Items
            objTemp = CType(ItemX.FindControl("ChkSelect"), CheckBox)
            If objTemp.Checked Then
                SkyId = CType(objTemp, WebControl).ToolTip.ToString()
                sSearch = sSearch & SkyId & "*"
            End If
        Next
        '-------------------------------------------------------
        If sSearch = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
            Exit Function
        End If
        Dim iCount As Integer
        Dim CountArray() As String
        ' Splitting "3*7*" yields "3", "7" and "". The loop stops one short of UBound to skip that
        ' trailing empty piece, building "Delete From SkyGrade Where ID=3 or ID=7 or".
        CountArray = sSearch.Split(New Char() {CType("*", Char)})
        sSearch = "Delete From SkyGrade Where"  '符合条件的照删
        For iCount = 0 To (UBound(CountArray) - 1)
            sSearch = sSearch & " ID=" & CountArray(iCount).ToString() & " or"
        Next
        ' Cutting the last three characters removes the trailing " or", leaving "... ID=3 or
        ' ID=7".
        sSearch = sSearch.Substring(0, sSearch.Length - 3)
        iCount = SkyDataSQLOpr(sSearch)
        ' A return of 0 from SkyDataSQLOpr is treated as success. Only the success alert also
        ' receives the current URL.
        If iCount = 0 Then
            SkyLog = "删除评价等级成功!"
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl())
        Else
            SkyLog = "删除评价等级失败！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        SkyLogInfo(SkyLog, "str=" + sSearch.ToString())
    End Function

    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        '删除记录
        SkyDeleteDataGrid()
    End Sub

    Private Sub Btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn1.Click
        ' An empty ToolTip means a new row is being added. Otherwise the ToolTip holds the ID of
        ' the row that "modify" loaded.
        Dim sID As String = CType(TxtNote, WebControl).ToolTip.ToString()
        Dim ActionNname As String
        Dim SqlStr As String
        Dim TempCount As Integer
        Dim TableName As String = "SkyGrade"
        Dim tzTempStr(4) As String
        ' Single quotes are stripped from each input before it is placed inside quoted SQL
        ' literals. SkyNum goes into the statement unquoted.
        tzTempStr(1) = TxtGrade.Text.ToString.Trim().Replace("'", "")
        tzTempStr(2) = TxtNote.Text.ToString.Trim().Replace("'", "")
        tzTempStr(3) = TxtNum.Text.ToString().Replace("'", "")
        tzTempStr(4) = TxtIMG.Text.ToString().Replace("'", "")
        If sID = "" Then
            '对于增加
            SqlStr = "Insert Into " & TableName & "(SkyGrade,SkyInfo,SkyIMG,SkyNum)"
            SqlStr = SqlStr & " Values('" & tzTempStr(1) & "','" & tzTempStr(2) & "'" & _
            ",'" & tzTempStr(4) & "'," & tzTempStr(3) & ")"
            ActionNname = "增加新的等级"
        Else
            '对于修改
            SqlStr = "Update " & TableName & " Set SkyGrade='" & tzTempStr(1) & "'"
            SqlStr = SqlStr & ",SkyInfo='" & tzTempStr(2) & "'"
            SqlStr = SqlStr & ",SkyImg='" & tzTempStr(4) & "'"
            SqlStr = SqlStr & ",SkyNum=" & tzTempStr(3) & " Where ID=" & sID
            ActionNname = "修改等级"
        End If
        ' The statement runs only when the number text is numeric. Otherwise TempCount becomes -1
        ' and the failure branch runs without a database call.
        If IsNumeric(tzTempStr(3)) Then
            TempCount = SkyDataSQLOpr(SqlStr)
        Else
            TempCount = -1
        End If
        ' On success, clearing the ToolTip returns the form to add mode. The button label is
        ' reset, and ShowFpage rebinds the grid so the change appears.
        If TempCount = 0 Then
            CType(TxtNote, WebControl).ToolTip = ""
            Me.TxtNote.Text = ""
            TxtNum.Text = ""
            TxtGrade.Text = ""
            TxtIMG.Text = ""
            LiteralScript.Text = SkyToolAlertMessage(ActionNname & "成功")
            Btn1.Text = "确认增加"
            ShowFpage()
            SkyLogInfo("评价等级", ActionNname)
        Else
            LiteralScript.Text = SkyToolAlertMessage(ActionNname & "增加评价失败")
            ' On failure, the HTML-encoded SQL statement is written into the response as well as
            ' shown in the alert.
            Response.Write(Server.HtmlEncode(SqlStr))
        End If
    End Sub

    Private Sub TxtShowID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtNum.TextChanged
    End Sub
End Class
