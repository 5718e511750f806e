' Manages the child categories of the SkyExamSort table: it lists them in a paged grid, adds new
' ones, edits one at a time and deletes checked rows. The query string id picks whose children are
' listed; without it every row with a nonzero ParentID is shown. Choosing modify on a grid row
' copies that row into the second form and stores its ID in TxtTerm2.ToolTip, which Btn2_Click
' reads back for the update. Every write builds SQL text, passes the numeric parts through
' SafeNumber, sets a script alert, logs the outcome and calls UpDateSkyExamSort.
Option Strict Off
Option Explicit On
Public Class ExamSortSmall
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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Error setup runs only on the first request of a visit, while both login checks run on
        ' every request, postbacks included.
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Not Page.IsPostBack Then


            ' Both dropdowns get the same category list: Drp1 supplies the parent of a new row,
            ' and Drp2 the parent of an edited row.
            SkyInitExamSort(Drp1)
            SkyInitExamSort(Drp2)

            Call ShowFpage()
            SkyShowDefaultInfo()
            ' If the client function returns false, the click is cancelled and the server handler
            ' never runs.
            Btn1.Attributes.Add("onclick", "return SkyExamSort1()")
            Btn2.Attributes.Add("onclick", "return SkyExamSort2()")
        End If
    End Sub

    ''' <summary>
    ''' Reduces input to the canonical text of a Long or to an empty string, so only an optional
    ''' sign and digits reach the SQL; for example "007" becomes "7" and "12a" becomes "".
    ''' </summary>
    Private Function SafeNumber(ByVal value As String) As String
        Dim number As Long
        If Long.TryParse(value, number) Then
            Return number.ToString
        End If
        Return ""
    End Function

    '--显示
    Private Function ShowFpage()
        Dim str As String
        Dim strid As String
        Dim strSQL(4) As String
        Dim strTableName As String = "SkyExamSort"
        strid = SafeNumber(SkyToolReplaceBadR(Request.QueryString("id")))
        ' An absent or non-numeric id falls back to "0" and the test flips to ParentID<>0, so
        ' every category that has a parent is listed and no heading name is shown.
        If strid = "" Or strid Is Nothing Then
            strid = "0"
            ' Slots 1 to 4 hold the count query, the row query, the table name and the key column
            ' for SkyPageDataGrid; slot 0 stays unused.
            strSQL(1) = "Select Count(*) From " & strTableName & " Where ParentID<>" & strid.ToString
            strSQL(2) = "Select * From " & strTableName & " Where ParentID<>" & strid.ToString & " Order by ID Asc"
        Else
            strSQL(1) = "Select Count(*) From " & strTableName & " Where ParentID=" & strid.ToString
            strSQL(2) = "Select * From " & strTableName & " Where ParentID=" & strid.ToString & " Order by ID Asc"
            Dim strsortname As String = "Select SName From " & strTableName & " Where ID=" & strid
            strsortname = SkyDataSQLExecuteScalar(strsortname)
            LiteralSortName.Text = "〖" & strsortname & "〗"
        End If
        strSQL(3) = strTableName
        strSQL(4) = "id"
        str = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, strSQL, LiteralFY, CInt(str))
    End Function

    Private Sub DataArtList_ItemDataBound(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        ' Only data rows get the hover colour and the name lookup; header, footer and pager rows
        ' are skipped.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            ' Column 4 holds a raw value that SkyExamSortName turns into display text.
            e.Item.Cells(4).Text = SkyExamSortName(e.Item.Cells(4).Text.ToString)
        End If
    End Sub

    Private Sub DataArtList_ItemCreated(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        ' The first control in column 5 must be a LinkButton; the confirm dialog lets the postback
        ' go ahead only when the user accepts.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim tmpMessage As String = "您确实要修改题库分类设置吗？"
            Dim tmpTableCell As TableCell = CType(e.Item.Cells(5), TableCell)
            Dim lButton As LinkButton = CType(tmpTableCell.Controls(0), LinkButton)
            lButton.Attributes.Add("onclick", "return confirm('" + tmpMessage + "');")
        End If
    End Sub

    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        ' Column 0 carries the row ID, which is kept in TxtTerm2.ToolTip below so Btn2_Click knows
        ' which row to update.
        Dim itemIndex As String = e.Item.Cells(0).Text.ToString
        If CType(e.CommandName, String).ToLower = "modify" Then '标志
            Btn2.Enabled = True
            TxtTerm2.Text = SkyToolCellText(e.Item.Cells(2)).Trim
            TxtShowID2.Text = SkyToolCellText(e.Item.Cells(3)).Trim
            Dim ii As Integer
            Dim strtempparentid As String = e.Item.Cells(6).Text.ToString.Trim
            ' ClearSelection comes first because a DropDownList with two selected items throws
            ' when it renders.
            Drp2.ClearSelection()
            For ii = 0 To Drp2.Items.Count - 1
                If Drp2.Items(ii).Value = strtempparentid Then
                    Drp2.Items(ii).Selected = True
                    Exit For
                End If
            Next
            TxtTerm2.ToolTip = itemIndex
            ' Clearing the script literal stops an earlier alert from firing again on this
            ' response.
            LiteralScript.Text = ""
        End If
    End Sub

    '删除
    Private Function SkyDeleteDataGrid()
        Dim item As DataGridItem
        Dim objchk1 As New CheckBox
        Dim strterm As String
        Dim strValue As String
        Dim ii As Integer

        ' Each checked row adds its ToolTip ID followed by "*"; an ID that is not a number is
        ' dropped.
        For Each item In DataArtList.Items
            objchk1 = CType(item.FindControl("ChkSelect"), CheckBox)
            If objchk1.Checked Then
                strterm = SafeNumber(objchk1.ToolTip.ToString)
                If strterm <> "" Then
                    strValue = strValue & strterm & "*"
                End If
            End If
        Next

        ' strValue starts as Nothing, which VB treats as equal to "", so when no numeric row is
        ' checked the user only gets an alert.
        If strValue = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
        Else
            Dim strtemp() As String
            strtemp = strValue.Split("*")
            strValue = "Delete From SkyExamSort Where"
            ' For IDs 3 and 8, strValue is "3*8*" and Split gives "3", "8" and a trailing empty
            ' item, so the loop stops one short and builds "Where ID=3 or ID=8 or"; Substring then
            ' drops the final " or".
            For ii = 0 To UBound(strtemp) - 1
                strValue = strValue & " ID=" & strtemp(ii).ToString & " or"
            Next
            strValue = strValue.Substring(0, strValue.Length - 3)
            ii = SkyDataSQLOpr(strValue)
            ' A result from SkyDataSQLOpr counts as success only when it is 0.
            If ii = 0 Then
                SkyLog = "删除题库分类信息成功!"
                LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl())
            Else
                SkyLog = "删除题库分类信息失败！"
                LiteralScript.Text = SkyToolAlertMessage(SkyLog)
            End If
            SkyLogInfo(SkyLog, "str=" & strValue.ToString)
            UpDateSkyExamSort()
        End If
    End Function

    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub

    Private Sub Btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn1.Click
        Dim strSQL As String
        Dim intresult As Integer
        Dim strTableName As String = "SkyExamSort"
        Dim strParam(3) As String
        strParam(1) = TxtTerm1.Text.ToString.Trim
        ' The name is quoted with doubled apostrophes, but ShowID and the parent value go in
        ' unquoted, so both pass through SafeNumber.
        strParam(2) = SafeNumber(TxtShowID1.Text.ToString.Trim)
        strParam(3) = SafeNumber(Drp1.Items(Drp1.SelectedIndex).Value.ToString)
        strSQL = "Insert Into " & strTableName & "(SName,ShowID,ParentID) Values("
        strSQL = strSQL & "'" & strParam(1).Replace("'", "''") & "'," & strParam(2) & "," & strParam(3) & ")"
        intresult = SkyDataSQLOpr(strSQL)
        If intresult = 0 Then
            SkyLog = "增加题库分类信息成功!"
            ' After success, the alert sends the browser to the list for the chosen parent.
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, "ExamSortSmall.aspx?ID=" & strParam(3))
        Else
            SkyLog = "增加题库分类信息失败！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        SkyLogInfo(SkyLog, "Name=" & strParam(1).ToString)
        UpDateSkyExamSort()
    End Sub

    '修改
    Private Sub Btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn2.Click
        Dim strparam(3) As String
        Dim strSQL As String
        Dim intresult As Integer
        Dim strTableName As String = "SkyExamSort"


        strparam(1) = TxtTerm2.Text.ToString.Trim
        strparam(2) = SafeNumber(TxtShowID2.Text.ToString.Trim)
        strparam(3) = SafeNumber(Drp2.Items(Drp2.SelectedIndex).Value.ToString)
        ' The ID is the one DataArtList_ItemCommand stored in the ToolTip.
        strparam(0) = SafeNumber(TxtTerm2.ToolTip.ToString.Trim)
        strSQL = "Update " & strTableName & " Set SName='" & strparam(1).Replace("'", "''") & "',ShowID=" & strparam(2) & ",ParentID=" & strparam(3) & ""
        strSQL = strSQL & " Where ID=" & strparam(0)
        intresult = SkyDataSQLOpr(strSQL)
        If intresult = 0 Then
            SkyLog = "修改题库分类成功!"
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, "ExamSortSmall.aspx?ID=" & strparam(3))
            ' Disabling Btn2 and clearing the form means another row must be picked with modify
            ' before the next update.
            Btn2.Enabled = False
            TxtTerm2.Text = ""
            TxtTerm2.ToolTip = ""
            TxtShowID2.Text = ""
        Else
            SkyLog = "修改题库分类失败!"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        SkyLogInfo(SkyLog, "ID=" & strparam(0).ToString)
        UpDateSkyExamSort()
    End Sub
End Class
