' Admin page that manages the SkyDepartMent table. On the first request it shows the records in a
' paged DataGrid. Btn1 inserts a row from the first set of text boxes. A grid "modify" command
' copies a row into the second set of boxes and keeps its ID in TxtTerm2.ToolTip, which Btn2 later
' reads to build the Update. LnkBDelete removes every checked row. Each write shows an alert, logs
' the outcome and clears Application("SkyDepartMent").
Imports System.Web.UI
Imports System.Web.UI.WebControls
Public Class Admin_Depart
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
    Protected WithEvents TxtTerm1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtShowID1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtTerm2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtShowID2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents Btn1 As System.Web.UI.WebControls.Button
    Protected WithEvents Btn2 As System.Web.UI.WebControls.Button
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents TxtDID1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtDID2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents LSelectAll As System.Web.UI.WebControls.Literal
    Protected WithEvents LnkBAdd As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBModify As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBDelete As System.Web.UI.WebControls.LinkButton

    'Web 窗体设计器所需的占位符声明
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置用户代码以初始化页面
        InitializeComponent()
    End Sub

#End Region


    ''' <summary>
    ''' The login checks run on every request, postbacks included. The grid is bound and the client
    ''' handlers are attached only on the first load, so later postbacks depend on view state to
    ''' keep them.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then '保证只涉及一次 '这里不能采用a<>""
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Not Page.IsPostBack Then
            ShowFpage()
            SkyShowDefaultInfo()

            ' The client functions decide whether the add or modify postback happens: returning
            ' false from them cancels the submit.
            Btn1.Attributes.Add("onclick", "return SkyDepartMent1()")
            Btn2.Attributes.Add("onclick", "return SkyDepartMent2()")

        End If
    End Sub

    ''' <summary>
    ''' In arrysql, slots 1 to 4 hold the count query, the row query ordered by ShowID, the table
    ''' name and the "id" key; slot 0 is left empty. The current page from SkyToolPageCurrent must
    ''' convert to an Integer.
    ''' </summary>
    Private Function ShowFpage()
        Dim a As String, b
        Dim arrysql(4) As String, fieldname As String
        fieldname = "SkyDepartMent"
        arrysql(1) = "Select Count(*) From " & fieldname & ""
        arrysql(2) = "Select * From " & fieldname & "  Order by ShowID Asc"
        arrysql(3) = fieldname
        arrysql(4) = "id" '记录排序依据
        a = SkyToolPageCurrent()
        '使用DataGrid
        SkyPageDataGrid(DataArtList, arrysql, LiteralFY, CType(a, Integer))
    End Function

    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
            ' The row's colour is saved in the page-global currentcolor on hover and put back on
            ' mouseout, so only one row is highlighted at a time.
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
        End If
    End Sub

    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand

        '进行命令处理
        Dim RID As String
        ' The column order is fixed: cell 0 is the record ID, 2 the DID, 3 the name and 4 the
        ' ShowID. Reordering the grid columns would fill the wrong boxes.
        RID = CType(e.Item.Cells(0), TableCell).Text.ToString
        If e.CommandName.ToLower = "modify" Then
            Btn2.Enabled = True
            TxtTerm2.Text = SkyToolCellText(e.Item.Cells(3)).Trim

            TxtShowID2.Text = SkyToolCellText(e.Item.Cells(4)).Trim
            TxtDID2.Text = SkyToolCellText(e.Item.Cells(2)).Trim

            ' The ID is kept in the ToolTip and round-trips in view state until Btn2_Click reads
            ' it back as the Where key.
            TxtTerm2.ToolTip = RID
            LiteralScript.Text = ""
        End If

    End Sub

    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim alertstr As String = "您确实要修改院系设置吗？"
            ' Cell 6's first control must be a LinkButton, otherwise this cast throws for every
            ' data row.
            Dim linkb As LinkButton = CType(CType(e.Item.Cells(6), TableCell).Controls(0), LinkButton)
            linkb.Attributes.Add("onclick", "return confirm('" & alertstr & "');")
        End If
    End Sub

    Private Function SkyDeleteDataGrid()
        Dim MyCheckBox As New System.Web.UI.WebControls.CheckBox
        Dim Tempid As String
        Dim Item As DataGridItem
        Dim ID As String
        ' Only checked rows whose ToolTip is all digits are collected, each followed by "*". For
        ' example, checked IDs 3 and 7 give "3*7*".
        For Each Item In DataArtList.Items
            MyCheckBox = CType(Item.FindControl("ChkSelect"), CheckBox)
            If MyCheckBox.Checked Then
                Tempid = CType(MyCheckBox, CheckBox).ToolTip.ToString.Trim
                If SkyIsRecordID(Tempid) Then
                    ID = ID & Tempid & "*"
                End If
            End If
        Next
        If ID = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
        Else
            Dim ID_Spilt() As String
            ' The trailing "*" leaves an empty last element: "3*7*" splits into "3", "7" and "".
            ' That is why the loop stops at UBound - 1.
            ID_Spilt = ID.Split("*")
            ID = "Delete From SkyDepartMent Where"
            Dim i As Integer
            For i = 0 To UBound(ID_Spilt) - 1
                ID = ID & " ID=" & ID_Spilt(i).ToString & " or"
            Next
            ' Dropping the last three characters removes the trailing " or", giving "Delete From
            ' SkyDepartMent Where ID=3 or ID=7".
            ID = ID.Substring(0, ID.Length - 3)
            i = SkyDataSQLOpr(ID)
            ' A return of 0 from SkyDataSQLOpr is treated as success here and in both button
            ' handlers.
            If i = 0 Then
                SkyLog = "删除院系信息成功!"
                LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl)
            Else
                SkyLog = "删除院系信息失败！"
                LiteralScript.Text = SkyToolAlertMessage(SkyLog)
            End If
            SkyLogInfo(SkyLog, "str=" & ID.ToString)
            ' The application-wide entry under the table name is cleared after every delete
            ' attempt, whether it succeeded or failed.
            Application("SkyDepartMent") = Nothing
        End If
    End Function

    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub

    ''' <summary>
    ''' Returns True only for a non-empty string made entirely of ASCII digits. For example, "42"
    ''' gives True, while "-1", " 4" and "" give False.
    ''' </summary>
    Private Function SkyIsRecordID(ByVal value As String) As Boolean
        If value Is Nothing OrElse value.Length = 0 Then Return False
        Dim c As Char
        For Each c In value
            If c < "0"c OrElse c > "9"c Then Return False
        Next
        Return True
    End Function

    Private Sub Btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn1.Click
        Dim Fieldname As String = "SkyDepartMent"

        Dim MyArray(3) As String
        MyArray(1) = TxtTerm1.Text.ToString.Trim
        MyArray(2) = TxtShowID1.Text.ToString.Trim
        ' Trim(" ") strips only space characters, unlike the Trim() used on the other two fields.
        MyArray(3) = TxtDID1.Text.ToString.Trim(" ")

        Dim ShowIDSql As String
        ' A numeric entry is normalised through Val, so " 12" becomes 12. Any non-numeric entry,
        ' including an empty box, stores NULL.
        If IsNumeric(MyArray(2)) Then ShowIDSql = CStr(Val(MyArray(2))) Else ShowIDSql = "NULL"

        Dim SQLstr As String
        SQLstr = "Insert Into " & Fieldname & "(SkyDepart,ShowID,SkyDID) Values("
        ' Single quotes are doubled so that the name and DID stay inside their SQL string
        ' literals.
        SQLstr = SQLstr & "'" & MyArray(1).Replace("'", "''") & "'," & ShowIDSql & ",'" & MyArray(3).Replace("'", "''") & "')"

        Dim i As Integer
        i = SkyDataSQLOpr(SQLstr)
        If i = 0 Then
            SkyLog = "增加院系信息成功!"
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl)
        Else
            SkyLog = "增加院系信息失败！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        SkyLogInfo(SkyLog, "名称=" & MyArray(1))
        Application("SkyDepartMent") = Nothing


    End Sub

    Private Sub Btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn2.Click
        Dim Fieldname As String = "SkyDepartMent"

        '数组 MyArray(0):ID;MyArray(1)名称，(2)显示顺序，(3)序列
        Dim MyArray(3) As String
        MyArray(1) = TxtTerm2.Text.ToString.Trim
        MyArray(2) = TxtShowID2.Text.ToString.Trim
        MyArray(3) = TxtDID2.Text.ToString.Trim(" ")
        ' The target ID comes from the ToolTip set by the modify command. If that command never
        ' ran, it is empty and the update is skipped below.
        MyArray(0) = TxtTerm2.ToolTip.ToString.Trim

        Dim ShowIDSql As String
        If IsNumeric(MyArray(2)) Then ShowIDSql = CStr(Val(MyArray(2))) Else ShowIDSql = "NULL"

        Dim SQLstr As String
        SQLstr = "Update " & Fieldname
        SQLstr = SQLstr & " Set SkyDepart='" & MyArray(1).Replace("'", "''") & "',ShowID=" & ShowIDSql & ",SkyDID='" & MyArray(3).Replace("'", "''") & "'"
        SQLstr = SQLstr & " Where ID=" & MyArray(0)

        Dim i As Integer
        ' A non-digit ID forces i to -1, which takes the failure branch without running the
        ' Update.
        If SkyIsRecordID(MyArray(0)) Then
            i = SkyDataSQLOpr(SQLstr)
        Else
            i = -1
        End If
        ' On success, Btn2 is disabled again and the edit boxes are reset. The grid is rebound in
        ' place rather than redirecting, as the insert does.
        If i = 0 Then
            SkyLog = "修改院系信息成功！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
            Btn2.Enabled = False
            TxtTerm2.Text = ""
            TxtTerm2.ToolTip = ""
            TxtShowID2.Text = ""
            ShowFpage()

        Else
            SkyLog = "修改院系信息失败！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        SkyLogInfo(SkyLog, "ID=" & MyArray(0))
        Application("SkyDepartMent") = Nothing

    End Sub
End Class
