' Administers class records stored in the SkyClass table through a paged grid, with add, edit,
' delete and search. The first request runs the login checks, fills the grid through ShowFpage and
' loads the three department dropdowns. The grid's modify command copies a row into the edit
' fields and keeps the row ID in TxtTerm2.ToolTip, which Btn2_Click reads back. Every successful
' add, update or delete resets Application("SkyClass"). The search buttons build a select and
' count query pair for SkyToolGoSession, and ShowFpage pages either the default queries or the
' pair held in session.
Imports System.Web.UI.WebControls

Public Class Admin_Class
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求该方法调用
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' SkySQLErrorInit and the remaining setup run only on the first request, not on postbacks.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.Page.IsPostBack = False Then
            Call SkySQLErrorInit()
        End If
        If Not Page.IsPostBack Then
            Call SkyUserJWCLogin()
            Call SkyUserJWCLoginAdmin()
            Call ShowFpage()
            Call SkyShowDefaultInfo()
            ' Each button's onclick returns the result of a client-side script function, so a
            ' false result stops the button from posting back.
            Btn1.Attributes.Add("onclick", "return SkyClass1()")
            Btn2.Attributes.Add("onclick", "return SkyClass2()")
            SkyInitDepart()
        End If
    End Sub

    ''' <summary>
    ''' SQL(0) is never set. SQL(1) holds the count query, SQL(2) the select query, SQL(3) the table
    ''' name and SQL(4) the key column, all passed to SkyPageDataGrid.
    ''' </summary>
    Private Function ShowFpage()
        Dim TName, SQL(4), SkyUrl, PageCurrent As String
        TName = "SkyClass"
        SkyUrl = Me.SkyToolGetUrl
        ' Only the key URL&"A" is tested. When it is present, the count query is taken from
        ' URL&"B" without checking that key.
        If Session(SkyUrl & "A") Is Nothing Then
            SQL(1) = "Select Count(*) From " & TName & ""
            SQL(2) = "Select * From " & TName & "  Order by ID Desc"
        Else
            SQL(1) = Session(SkyUrl & "B")
            SQL(2) = Session(SkyUrl & "A")
        End If
        SQL(3) = TName
        SQL(4) = "id"
        PageCurrent = Me.SkyToolPageCurrent
        SkyPageDataGrid(DataArtList, SQL, LiteralFY, CInt(PageCurrent))
    End Function

#Region "//===初始化部门 Sub Start==="

    ''' <summary>
    ''' TName and SQL are not declared in this method, so it writes to members it shares with the
    ''' rest of the class.
    ''' </summary>
    Sub SkyInitDepart()
        TName = "SkyDepartMent"
        SQL = "Select * From " & TName & "  Order by ShowID Asc"
        Dim MyDataSet As New DataSet
        MyDataSet = SkyDataCreateDs(SQL, TName)

        ' With no departments, the method returns before clearing the lists, so the dropdowns keep
        ' whatever items they already have.
        If MyDataSet.Tables(TName).Rows.Count = 0 Then Exit Sub

        DrpDepart1.Items.Clear()
        DrpDepart2.Items.Clear()
        DrpSearch.Items.Clear()

        Dim ITEM As ListItem
        Dim i As Integer

        ' One placeholder ListItem with value "0" is shared by all three lists. The
        ' department-change handler and the department search both treat "0" as no choice.
        ITEM = New ListItem
        ITEM.Text = "请选择院系"
        ITEM.Value = "0"
        DrpDepart1.Items.Add(ITEM)
        DrpDepart2.Items.Add(ITEM)
        DrpSearch.Items.Add(ITEM)
        For i = 0 To MyDataSet.Tables(TName).Rows.Count - 1
            ITEM = New ListItem
            ' The department name is shown as the item text, and SkyDID becomes the item value
            ' that is saved with a class.
            ITEM.Text = MyDataSet.Tables(TName).Rows(i)("SkyDepart")
            ITEM.Value = MyDataSet.Tables(TName).Rows(i)("SkyDID")
            DrpDepart1.Items.Add(ITEM)
            DrpDepart2.Items.Add(ITEM)
            DrpSearch.Items.Add(ITEM)
        Next
    End Sub

#End Region

#Region "//===模式窗口 Sub Start==="

    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim Str1 As String
        Dim Str2 As Integer
        Dim Srt3 As String

        ' Cell 0 holds the row ID. Cell 3 supplies the class name, cell 2 the SkyCID and cell 6
        ' the department value to match.
        Str1 = e.Item.Cells(0).Text.ToString '取得根据ID
        If e.CommandName.ToLower = "modify" Then
            Btn2.Enabled = True
            Me.TxtTerm2.Text = SkyToolCellText(e.Item.Cells(3)).Trim
            Srt3 = e.Item.Cells(6).Text.ToString.Trim
            DrpDepart2.ClearSelection()
            For Str2 = 0 To DrpDepart2.Items.Count - 1
                ' The match ignores case. If no item matches, nothing stays selected after
                ' ClearSelection.
                If DrpDepart2.Items(Str2).Value.ToLower = Srt3.ToLower.Trim Then
                    DrpDepart2.Items(Str2).Selected = True
                    Exit For
                End If
            Next
            Me.TxtDID2.Text = SkyToolCellText(e.Item.Cells(2)).Trim
            ' The row ID is kept in the tooltip so that Btn2_Click knows which record to update.
            Me.TxtTerm2.ToolTip = Str1
            LiteralScript.Text = ""
        End If

    End Sub

    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        ' Only data rows get the prompt. Column 7's first control is cast to a LinkButton, and
        ' cancelling the confirm dialog stops its postback.
        If (e.Item.ItemType = ListItemType.Item) Or (e.Item.ItemType = ListItemType.EditItem) Or (e.Item.ItemType = ListItemType.AlternatingItem) Then
            Dim linkBtn As LinkButton, ButtonColumnText As String = "您确实要修改查看名册吗？"
            Dim TC As TableCell = CType(e.Item.Cells(7), System.Web.UI.WebControls.TableCell)
            linkBtn = CType(TC.Controls(0), System.Web.UI.WebControls.LinkButton)
            linkBtn.Attributes.Add("onclick", "return confirm('" & ButtonColumnText & "');")
        End If
    End Sub


    ''' <summary>
    ''' Each checked row's checkbox tooltip supplies an ID, and the IDs are joined with a trailing
    ''' "*". For example, 5 and 9 give "5*9*", which splits into {"5","9",""}. The loop stops before
    ''' the empty last entry.
    ''' </summary>
    Private Function SkyDeleteDataGrid()
        Dim ChkBox As New CheckBox
        Dim mRow As DataGridItem
        Dim strValue As String
        Dim strTemp As String

        For Each mRow In DataArtList.Items
            ChkBox = CType(mRow.FindControl("ChkSelect"), CheckBox)
            If ChkBox.Checked = True Then
                strValue = ChkBox.ToolTip.ToString
                strTemp = strTemp & strValue & "*" '参数定位
            End If
        Next

        ' strTemp starts as Nothing, and VB compares Nothing as equal to "", so this check catches
        ' the case where no box is checked.
        If strTemp = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
            Exit Function
        End If

        Dim Rs() As String = strTemp.Split("*"c)
        Dim i, p As Integer, strSQL As String
        Dim RowID As Long

        strSQL = "Delete From SkyClass Where"
        i = 0
        For p = 0 To UBound(Rs) - 1
            ' If any ID fails to parse, i becomes -1. In that case no SQL runs and the failure
            ' message is shown.
            If Not Long.TryParse(Rs(p).ToString.Trim, RowID) Then
                i = -1
                Exit For
            End If
            strSQL = strSQL & " ID=" & RowID.ToString & " or"
        Next
        ' This strips the final " or", so "Where ID=5 or ID=9 or" becomes "Where ID=5 or ID=9".
        strSQL = strSQL.Substring(0, strSQL.Length - 3)
        If i = 0 Then
            ' A return value of 0 from SkyDataSQLOpr counts as success, here and in the add and
            ' update handlers.
            i = SkyDataSQLOpr(strSQL)
        End If
        If i = 0 Then
            SkyLog = "删除班级信息成功!"
            ' After any change to the table, the shared SkyClass application entry is reset. Add
            ' and update do the same.
            Application("SkyClass") = Nothing
            Me.LiteralScript.Text = SkyToolAlertShowMess(SkyLog, Me.SkyToolCurrentUrl)
        Else
            SkyLog = "删除班级信息失败！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        Call SkyLogInfo(SkyLog, "str=" & strSQL.ToString)
    End Function

#End Region

#Region "//===增加 Modify Sub Start==="


    Private Sub LnkBDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub

    Private Sub Btn1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn1.Click
        Dim Tname As String, Str(4) As String, I As Integer, Str1 As String
        Tname = "SkyClass"
        Str(1) = Me.TxtTerm1.Text.ToString.Trim
        ' Quotes in each value are doubled before the value is placed inside a SQL string literal.
        Str(2) = Me.TxtDID1.Text.ToString.Trim(" "c)
        ' The department name and ID come from whichever DrpDepart1 item is selected, which can be
        ' the "0" placeholder.
        Str(3) = Me.DrpDepart1.Items(DrpDepart1.SelectedIndex).Text.ToString.Trim(ControlChars.NullChar)
        Str(4) = Me.DrpDepart1.Items(DrpDepart1.SelectedIndex).Value.ToString.Trim(ControlChars.NullChar)
        Str1 = "Insert Into " & Tname & "(SkyCName,SkyCID,SkyDepart,SkyDID) Values("
        Str1 = Str1 & "'" & Str(1).Replace("'", "''") & "','" & Str(2).Replace("'", "''") & "','" & Str(3).Replace("'", "''") & "','" & Str(4).Replace("'", "''") & "')"
        I = SkyDataSQLOpr(Str1)
        If I = 0 Then
            SkyLog = "增加班级信息成功!"
            Application("SkyClass") = Nothing
            Me.TxtSql.Text = ""
            ' On success, the alert script also takes the current URL, whereas update refreshes
            ' the grid in place.
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, Me.SkyToolCurrentUrl)
        Else
            SkyLog = "增加班级信息失败！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        Call SkyLogInfo(SkyLog, "名称=" & Str(1))
    End Sub

    Private Sub Btn2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn2.Click
        Dim Tname As String, Str(4) As String, I As Integer, Str1 As String
        Tname = "SkyClass"
        Str(1) = Me.TxtTerm2.Text.ToString.Trim
        Str(2) = Me.TxtDID2.Text.ToString.Trim(" "c)
        Str(3) = Me.DrpDepart2.Items(DrpDepart2.SelectedIndex).Text.ToString.Trim(ControlChars.NullChar)
        Str(4) = Me.DrpDepart2.Items(DrpDepart2.SelectedIndex).Value.ToString.Trim(ControlChars.NullChar)
        Str(0) = Me.TxtTerm2.ToolTip.ToString.Trim
        Str1 = "Update " & Tname & " Set "
        Str1 = Str1 & "SkyCName='" & Str(1).Replace("'", "''") & "',"
        Str1 = Str1 & "SkyCID='" & Str(2).Replace("'", "''") & "',"
        Str1 = Str1 & "SkyDepart='" & Str(3).Replace("'", "''") & "',"
        Str1 = Str1 & "SkyDID='" & Str(4).Replace("'", "''") & "'"
        Dim RowID As Long
        ' If the tooltip is empty or not numeric because no row was picked for editing, no SQL
        ' runs and the update is reported as failed.
        If Long.TryParse(Str(0), RowID) Then
            Str1 = Str1 & " Where ID=" & RowID.ToString
            I = SkyDataSQLOpr(Str1)
        Else
            I = -1
        End If
        If I = 0 Then
            Me.TxtSql.Text = ""
            SkyLog = "修改班级信息成功！"
            Application("SkyClass") = Nothing
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
            ' Disabling the button and clearing the stored ID means another row must be chosen
            ' through modify before the next update.
            Btn2.Enabled = False
            Me.TxtTerm2.Text = ""
            Me.TxtTerm2.ToolTip = ""
            Call ShowFpage()
        Else
            SkyLog = "修改班级信息失败！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        Call SkyLogInfo(SkyLog, "ID=" & Str(0))

    End Sub


#End Region

#Region "//===下接事件 Event Start==="


    Private Sub DrpDepart1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpDepart1.SelectedIndexChanged
        Dim Str1, Str2 As String
        Str1 = DrpDepart1.Items(DrpDepart1.SelectedIndex).Value.Trim(" "c)
        Str2 = DrpDepart1.Items(DrpDepart1.SelectedIndex).Text.Trim(" "c)
        If Str1 <> "0" Then
            ' The class name is prefilled with the department name's first character, and the
            ' class ID field with the department value. For example, a department named "机械系" with
            ' value "3" gives "机" and "3".
            TxtTerm1.Text = Str2.Substring(0, 1)
            TxtDID1.Text = Str1
        End If
        Me.LiteralScript.Text = ""

    End Sub
    Private Sub DrpDepart2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpDepart2.SelectedIndexChanged
    End Sub

    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        Dim Str1 As String, SQL, SQL1 As String, TName As String
        Str1 = Me.DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim
        ' For the placeholder, both queries stay Nothing but are still passed to SkyToolGoSession.
        If Str1 = "0" Then
            Me.TxtSql.Text = ""
        Else
            TName = "SkyClass"
            SQL = "Select * From " & TName & " Where SkyDiD='" & Str1.Trim.Replace("'", "''") & "' Order by ID Desc"
            SQL1 = "Select Count(*) From " & TName & " Where SkyDiD='" & Str1.Trim.Replace("'", "''") & "'"
        End If
        Call SkyToolGoSession(SQL, SQL1)
    End Sub

    Private Sub BtnSearchxx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchxx.Click
        Dim Str1, Str2, SQL, SQL1, TName As String
        Str1 = DrpType.Items(DrpType.SelectedIndex).Value.Trim
        Str2 = Me.TxtKeyWord.Text.Trim
        TName = "SkyClass"
        ' An empty keyword does nothing, and so does a non-numeric keyword when searching by ID.
        If Str2 = "" Then Exit Sub
        If Str1 = "ID" Then
            Dim RowID As Long
            If Not Long.TryParse(Str2, RowID) Then Exit Sub
            SQL = "Select * From " & TName & " Where iD=" & RowID.ToString & " Order by ID Desc"
            SQL1 = "Select Count(*) From " & TName & " Where iD=" & RowID.ToString & ""
        Else
            ' The column name comes from DrpType, wrapped in brackets with any "]" doubled. The
            ' keyword is matched as a substring, so "01" gives Like '%01%'.
            SQL = "Select * From " & TName & " Where [" & Str1.Replace("]", "]]") & "] Like '%" & Str2.Trim.Replace("'", "''") & "%' Order by ID Desc"
            SQL1 = "Select Count(*) From " & TName & " Where [" & Str1.Replace("]", "]]") & "] Like '%" & Str2.Trim.Replace("'", "''") & "%'"
        End If
        Call SkyToolGoSession(SQL, SQL1)
    End Sub

#End Region

End Class
