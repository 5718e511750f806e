' Lets an administrator maintain the SkyContent rows whose SkyType is 2. The rows are listed page
' by page in a DataGrid, and each row has a select checkbox and a modify command. A "modify"
' command copies one row into the edit fields and stores its ID in TxtNote.ToolTip. Btn1_Click
' then issues an UPDATE when that ID is set, or an INSERT when it is empty. Deletion builds one
' DELETE for every checked row. Database work goes through the inherited SkyDataSQLOpr, whose
' result 0 is treated as success.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Partial Public Class pjAdmin_Teacher
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '不要删除或移动该行。
        InitializeComponent()
    End Sub

#End Region



    ''' <summary>
    ''' Everything here runs only on the first request, and postbacks skip it.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then Me.SkySQLErrorInit()

        '在此处放置初始化页面的用户代码
        If Page.IsPostBack = False Then
            Me.ShowFpage()
            Me.SkyShowDefaultInfo()
            ' The browser cancels the postback when SkyContentTeacher returns false, so the
            ' client-side check runs before Btn1_Click.
            Btn1.Attributes.Add("onclick", "return SkyContentTeacher()")
        End If

    End Sub


#Region "分页显示数据"

    ''' <summary>
    ''' The array passed to SkyPageDataGrid uses indices 1 to 4: the count query, the data query,
    ''' the table name and the key column. Index 0 is left unused. Both queries filter on SkyType=2,
    ''' which is the same constant that Btn1_Click writes.
    ''' </summary>
    Private Function ShowFpage()
        '显示在datagrid 控件
        Dim SkyPageCurrent As String
        Dim SkyTabName As String
        Dim sql(4) As String
        SkyTabName = "SkyContent"
        sql(1) = "Select Count(*) From " & SkyTabName & "" & " Where SkyType=2"
        sql(2) = "Select * From " & SkyTabName & " Where SkyType=2" & "  Order by ID Asc"
        sql(3) = SkyTabName
        sql(4) = "id"
        ' CInt needs SkyToolPageCurrent to return a numeric string.
        SkyPageCurrent = Me.SkyToolPageCurrent()
        Me.SkyPageDataGrid(Me.DataArtList, sql, Me.LiteralFY, CInt(SkyPageCurrent))
    End Function

#End Region

#Region "datagrid 的使用 在非点击分页中"
    ''' <summary>
    ''' The hover colour is added only to data rows, never to the header or footer. The old colour
    ''' is kept in the page-global script variable currentcolor and restored on mouseout.
    ''' </summary>
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound '鼠标动作处理
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
        End If
    End Sub
    '单击编辑
    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim SkyTabID As String
        ' The row ID is read from the text of the first cell, so column 0 of the grid must show
        ' the ID.
        SkyTabID = e.Item.Cells(0).Text.ToString()

        If e.CommandName.ToLower = "modify" Then
            ' An ID that is not integer-shaped ends the handler silently, and the form stays
            ' unchanged.
            If Not Me.SkyIsID(SkyTabID) Then Exit Sub
            Dim SkyDs As DataSet
            Dim SkyTable, SkySql As String
            SkyTable = "SkyContent"
            SkySql = "Select * From " & SkyTable & " Where ID=" & SkyTabID
            SkyDs = New DataSet
            SkyDs = Me.SkyDataCreateDs(SkySql, SkyTable)
            ' When no row matches, the fields and the button caption are left as they were.
            If SkyDs.Tables(SkyTable).Rows.Count <> 0 Then
                ' The ToolTip holds the ID of the row being edited. Btn1_Click uses it to choose
                ' UPDATE over INSERT.
                TxtNote.ToolTip = SkyTabID
                TxtNote.Text = Me.SkyToolNull(SkyDs.Tables(SkyTable).Rows(0).Item("SCMain"))
                TxtNote1.Text = Me.SkyToolNull(SkyDs.Tables(SkyTable).Rows(0).Item("SContent1"))
                TxtNote2.Text = Me.SkyToolNull(SkyDs.Tables(SkyTable).Rows(0).Item("SContent2"))
                TxtNote3.Text = Me.SkyToolNull(SkyDs.Tables(SkyTable).Rows(0).Item("SContent3"))
                TxtShowID.Text = Me.SkyToolNull(SkyDs.Tables(SkyTable).Rows(0).Item("ShowID"))
                TxtC1.Text = Me.SkyToolNull(SkyDs.Tables(SkyTable).Rows(0).Item("SScore1"))
                TxtC2.Text = Me.SkyToolNull(SkyDs.Tables(SkyTable).Rows(0).Item("SScore2"))
                TxtC3.Text = Me.SkyToolNull(SkyDs.Tables(SkyTable).Rows(0).Item("SScore3"))
                TxtC4.Text = Me.SkyToolNull(SkyDs.Tables(SkyTable).Rows(0).Item("SScore4"))
                TxtC5.Text = Me.SkyToolNull(SkyDs.Tables(SkyTable).Rows(0).Item("SScore5"))
                TxtC6.Text = Me.SkyToolNull(SkyDs.Tables(SkyTable).Rows(0).Item("SScore6"))
                ' The caption is reset to the add caption after a successful save in Btn1_Click.
                Btn1.Text = "确认修改"
            End If
        End If
    End Sub

    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then
        End If
    End Sub
#End Region

#Region "删除Datagrid中的一条或者多条数据"
    ''' <summary>
    ''' Collects the IDs of the checked rows into a "*"-terminated list and deletes them with one
    ''' statement. For example, rows 3 and 7 give "3*7*".
    ''' </summary>
    Private Function SkyDeleteDataGrid() '删除一条或者多条数据
        Dim SkyCkXh As New CheckBox
        Dim SkyTabId As String
        Dim SkyItem As DataGridItem
        Dim SkyIdNum As Double
        Dim str As String
        Dim strAryTemp() As String
        Dim i As Integer
        For Each SkyItem In Me.DataArtList.Items
            ' Each grid row must contain a "ChkSelect" checkbox whose ToolTip carries that row's
            ' ID.
            SkyCkXh = CType(SkyItem.FindControl("ChkSelect"), CheckBox)
            If SkyCkXh.Checked = True Then
                SkyTabId = SkyCkXh.ToolTip.ToString()
                ' ToolTips that do not parse as integers are skipped without notice. Valid IDs are
                ' rewritten in invariant form.
                If Double.TryParse(SkyTabId.Trim, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, SkyIdNum) Then
                    str = str + SkyIdNum.ToString(System.Globalization.CultureInfo.InvariantCulture) + "*"
                End If
            End If
        Next
        ' str starts as Nothing, and VB's = treats Nothing as equal to "", so this catches the
        ' case where nothing is checked.
        If str = "" Then
            Response.Write(Me.SkyToolAlertMessage("请选择要删除的记录"))
            Exit Function
        End If
        'str成立

        strAryTemp = str.Split(CType("*", Char))
        str = "Delete From SkyContent Where"
        ' Split turns "3*7*" into {"3","7",""}. UBound is 2, so i runs from 0 to 1 and the
        ' trailing empty entry is skipped.
        For i = 0 To CType(UBound(strAryTemp) - 1, Integer)
            str = str + " ID=" + strAryTemp(i).ToString + " or"
        Next i
        ' This drops the final " or", leaving "Delete From SkyContent Where ID=3 or ID=7".
        str = str.Substring(0, str.Length - 3)
        ' i is reused to hold the operation result, where 0 means success.
        i = Me.SkyDataSQLOpr(str)
        If i = 0 Then
            SkyLog = "删除教师评价等级信息成功!"
            LiteralScript.Text = Me.SkyToolAlertShowMess(SkyLog, Me.SkyToolCurrentUrl)
        Else
            SkyLog = "删除教师评价等级信息失败！"
            LiteralScript.Text = Me.SkyToolAlertMessage(SkyLog)
        End If
        ' The message and the full SQL text are logged whether the delete succeeded or failed.
        Me.SkyLogInfo(SkyLog, "str=" & str.ToString)
    End Function

    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        Me.SkyDeleteDataGrid()
    End Sub

#End Region


    ''' <summary>
    ''' Gathers the form into tmpStr at indices 1 to 12 and checks the numeric fields. It then
    ''' inserts when TxtNote.ToolTip is empty and otherwise updates that ID.
    ''' </summary>
    Private Sub Btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn1.Click
        Dim SkyID As String
        Dim SkySql As String
        Dim SkyTab As String
        Dim tmpStr() As String
        SkyID = Me.TxtNote.ToolTip.ToString()
        SkyTab = "SkyContent"
        ReDim tmpStr(20)
        ' Single quotes are stripped because these four values are placed inside single-quoted SQL
        ' literals. For example, "it's" is stored as "its".
        tmpStr(1) = Me.TxtNote.Text.ToString.Trim.Replace("'", "")
        tmpStr(2) = Me.TxtNote1.Text.ToString.Trim.Replace("'", "")
        tmpStr(3) = Me.TxtNote2.Text.ToString.Trim.Replace("'", "")
        tmpStr(4) = Me.TxtNote3.Text.ToString.Trim.Replace("'", "")
        tmpStr(5) = Me.TxtShowID.Text.ToString.Trim
        tmpStr(6) = Me.TxtC1.Text.ToString
        tmpStr(7) = Me.TxtC2.Text.ToString
        tmpStr(8) = Me.TxtC3.Text.ToString
        tmpStr(9) = Me.TxtC4.Text.ToString
        tmpStr(10) = Me.TxtC5.Text.ToString
        tmpStr(11) = Me.TxtC6.Text.ToString
        ' This matches the SkyType=2 filter in ShowFpage, so saved rows appear in the grid.
        tmpStr(12) = "2" '教师
        Dim SkyNum As Double
        Dim SkyIdx As Integer
        ' Indices 5 to 11 hold ShowID and the six scores, which go into the SQL unquoted. An empty
        ' or non-numeric entry aborts before any SQL runs.
        For SkyIdx = 5 To 11
            If Not Double.TryParse(tmpStr(SkyIdx).Trim, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, SkyNum) Then
                LiteralScript.Text = Me.SkyToolAlertMessage("请输入正确的数字")
                Exit Sub
            End If
            ' Each number is rewritten in invariant form, so "1e2" becomes "100" and "1.50"
            ' becomes "1.5".
            tmpStr(SkyIdx) = SkyNum.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Next SkyIdx
        If SkyID <> "" Then
            ' A non-empty ID must be integer-shaped, and it is normalised the same way as the
            ' numeric fields.
            If Not Double.TryParse(SkyID.Trim, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, SkyNum) Then
                LiteralScript.Text = Me.SkyToolAlertMessage("请输入正确的数字")
                Exit Sub
            End If
            SkyID = SkyNum.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Dim SkyCount As Integer
        Dim SkyOp As String
        If SkyID = "" Then
            SkySql = "Insert Into " & SkyTab & "(ScMain,Scontent1,Scontent2,Scontent3,ShowID,SScore1,SScore2,SScore3,SScore4,SScore5,SScore6,SkyType)"
            SkySql = SkySql & " Values('" & tmpStr(1) & "','" & tmpStr(2) & "','" & tmpStr(3) & "','" & tmpStr(4) & "'," & tmpStr(5) & "," & tmpStr(6) & "," & tmpStr(7) & "," & tmpStr(8) & "," & tmpStr(9) & "," & tmpStr(10) & "," & tmpStr(11) & "," & tmpStr(12) & ")"
            SkyOp = "增加新的教师评价内容"
        Else
            SkySql = "Update " & SkyTab & " Set "
            SkySql = SkySql & " ScMain='" & tmpStr(1) & "'"
            SkySql = SkySql & ",Scontent1='" & tmpStr(2) & "'"
            SkySql = SkySql & ",Scontent2='" & tmpStr(3) & "'"
            SkySql = SkySql & ",Scontent3='" & tmpStr(4) & "'"
            SkySql = SkySql & ",ShowID=" & tmpStr(5)
            SkySql = SkySql & ",SScore1=" & tmpStr(6)
            SkySql = SkySql & ",SScore2=" & tmpStr(7)
            SkySql = SkySql & ",SScore3=" & tmpStr(8)
            SkySql = SkySql & ",SScore4=" & tmpStr(9)
            SkySql = SkySql & ",SScore5=" & tmpStr(10)
            SkySql = SkySql & ",SScore6=" & tmpStr(11)
            SkySql = SkySql & ",SkyType=" & tmpStr(12) & " Where ID=" & SkyID
            SkyOp = "修改教师评价内容"
        End If
        SkyCount = Me.SkyDataSQLOpr(SkySql)

        ' A successful save clears every field, including the ToolTip ID, so the next submission
        ' inserts a new row.
        If SkyCount = 0 Then
            Me.TxtNote.ToolTip = ""
            Me.TxtNote.Text = ""
            Me.TxtNote1.Text = ""
            Me.TxtNote2.Text = ""
            Me.TxtNote3.Text = ""
            Me.TxtShowID.Text = ""
            Me.TxtC1.Text = ""
            Me.TxtC2.Text = ""
            Me.TxtC3.Text = ""
            Me.TxtC4.Text = ""
            Me.TxtC5.Text = ""
            Me.TxtC6.Text = ""
            LiteralScript.Text = Me.SkyToolAlertShowMess(SkyOp + "成功", Me.SkyToolCurrentUrl)
            Me.Btn1.Text = "确认增加"
            Me.SkyLogInfo("学生评价等级", SkyOp)
        Else
            ' On failure the fields are kept, so the user can correct them and resubmit.
            LiteralScript.Text = Me.SkyToolAlertShowMess(SkyOp + "增加评价失败", Me.SkyToolCurrentUrl)
            Me.SkyLogInfo(SkyOp + "失败", "SkySql=" & SkySql)
        End If


    End Sub

    ''' <summary>
    ''' Returns True when the trimmed text parses with NumberStyles.Integer. For example, " 42 " and
    ''' "-5" pass, while "4.2" and "" fail.
    ''' </summary>
    Private Function SkyIsID(ByVal SkyValue As String) As Boolean
        Dim SkyNum As Double
        Return Double.TryParse(SkyValue.Trim, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, SkyNum)
    End Function


End Class
