Imports System.web
Imports system.IO
Imports System.web.HttpServerUtility
Imports System.Web.UI.WebControls
Imports Sky.Education
''' <summary>
''' Lists the exam bank categories that are rows of SkyExamSort with ParentID=0 in a paged grid, and
''' lets the user add, edit and delete them. SkyUserJWCLogin and SkyUserJWCLoginAdmin run on every
''' request, but the grid, the default info and the client-side button hooks are set up only on the
''' first load. Choosing Modify in a row copies its name and display value into the second form and
''' stores the row ID in TxtTerm2.ToolTip, which Btn2_Click reads back to build its update. Add,
''' update and delete each build SQL text, treat a zero result from SkyDataSQLOpr as success, log
''' the outcome and then call UpDateSkyExamSort.
''' </summary>
Public Class ExamSort
    Inherits PriteTecSoft
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '不要删除或移动位于此处的以下行。
        '如果使用设计器，请不要修改特殊的排列远筒唧逋家郧?
        InitializeComponent()

    End Sub
#End Region
    Protected WithEvents LitTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralFY As System.Web.UI.WebControls.Literal
    Protected WithEvents DataArtList As System.Web.UI.WebControls.DataGrid
    Protected WithEvents LitFc As System.Web.UI.WebControls.Literal
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnSearch As System.Web.UI.WebControls.Button
    Protected WithEvents TxtTerm1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtShowID1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents ChkTerm1 As System.Web.UI.WebControls.CheckBox
    Protected WithEvents TxtTerm2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtShowID2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents ChkTerm2 As System.Web.UI.WebControls.CheckBox
    Protected WithEvents Btn1 As System.Web.UI.WebControls.Button
    Protected WithEvents Btn2 As System.Web.UI.WebControls.Button
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents LSelectAll As System.Web.UI.WebControls.Literal
    Protected WithEvents LnkBAdd As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBModify As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBDelete As System.Web.UI.WebControls.LinkButton

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        If Page.IsPostBack = False Then
            ' Runs only on the first request, not on postbacks.
            SkySQLErrorInit()
        End If
        ' These checks also run on postbacks, and Load comes before control events, so every
        ' button click passes through them before its handler runs.
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Page.IsPostBack = False Then
            '分页数据显示
            ShowFpage()
            '默认信息的设置
            SkyShowDefaultInfo()
            '绑定 按钮
            Btn1.Attributes.Add("onclick", "return SkyExamSort1()")
            ' With "return f()" in onclick, a false result from SkyExamSort1 or SkyExamSort2
            ' cancels the browser's submit, so the matching Click handler never runs.
            Btn2.Attributes.Add("onclick", "return SkyExamSort2()")
        End If
    End Sub

#Region "显示分页数据"
    Private Function ShowFpage()
        ' Slot 0 stays unused. Slots 1 to 4 hold the count query, the page query, the table name
        ' and the key column, in the layout SkyPageDataGrid receives. The queries list only
        ' ParentID=0 rows, ordered by ID ascending.
        Dim Arrfld(4) As String
        Dim TableName As String = "SkyExamSort"
        Arrfld(1) = "Select Count(*) From " & TableName & " Where ParentID=0"
        Arrfld(2) = "Select * From " & TableName & " Where ParentID=0 Order by ID Asc"
        Arrfld(3) = TableName
        Arrfld(4) = "id"
        ' CInt raises an exception if the page string is not numeric.
        Dim PageNumber As String = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, Arrfld, LiteralFY, CInt(PageNumber))
    End Function
#End Region

#Region "DataGrid的相关实现"
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        '处理鼠标事件
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            ' Saves the row's background in the page-global currentcolor so the onmouseout handler
            ' below can restore it.
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
        End If
        '处理控件的显示是只在编辑状态才显示
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then
            ' Column 2 holds the category name. It is escaped because it goes inside the
            ' single-quoted JavaScript confirm text.
            Dim Name As String = e.Item.Cells(2).Text.ToString()
            Dim str As String = "您确实要查看题库分类〖" & SkyJsEscape(Name) & "〗的子分类界面吗？"
            Dim hyp As HyperLink
            Dim temp As TableCell = e.Item.Cells(5)
            ' Column 5's first control must be a HyperLink, or this cast fails.
            hyp = CType(temp.Controls(0), HyperLink)
            hyp.Attributes.Add("onclick", "return confirm('" & str & "');")
        End If
    End Sub

    Private Function SkyJsEscape(ByVal value As String) As String
        Dim sb As New System.Text.StringBuilder
        If value Is Nothing Then Return ""
        For Each c As Char In value
            If c = "\"c Then
                sb.Append("\\")
            ElseIf AscW(c) < 32 OrElse c = "'"c OrElse c = """"c OrElse c = "<"c OrElse c = ">"c OrElse c = "&"c OrElse AscW(c) = &H2028 OrElse AscW(c) = &H2029 Then
                sb.Append("\u" & AscW(c).ToString("x4"))
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function

    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        ' This runs on ItemCreated rather than ItemDataBound, so the confirm on column 4's
        ' LinkButton is attached again when rows are rebuilt from view state on a postback.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim str As String = "您确实要修改题库分类设置吗？"
            Dim temp As TableCell = e.Item.Cells(4)
            Dim hyp As LinkButton = CType(temp.Controls(0), LinkButton)
            hyp.Attributes.Add("onclick", "return confirm('" & str & "');")
        End If
    End Sub

    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        ' Column 0 holds the record ID.
        Dim ArtID As String = CType(e.Item.Cells(0), TableCell).Text.ToString()
        If e.CommandName.ToLower = "modify" Then '判断是否是编辑链接
            Btn2.Enabled = True
            TxtTerm2.Text = SkyToolCellText(e.Item.Cells(2)).Trim()
            TxtShowID2.Text = SkyToolCellText(e.Item.Cells(3)).Trim()
            ' The ToolTip keeps the ID across the postback for Btn2_Click. Clearing LiteralScript
            ' stops an earlier alert script from rendering again.
            TxtTerm2.ToolTip = ArtID
            LiteralScript.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Builds one DELETE for every checked row. The ID comes from each ChkSelect checkbox's
    ''' ToolTip, and each ID is followed by "*", so checked IDs 3 and 7 give "3*7*".
    ''' </summary>
    Private Function SkyDeleteDataGrid()
        Dim temp As New CheckBox
        Dim strArr() As String
        Dim sftemp As String
        Dim SkySelectOpen As String
        Dim myDataGridItem As DataGridItem
        For Each myDataGridItem In DataArtList.Items
            temp = CType(myDataGridItem.FindControl("ChkSelect"), CheckBox)
            If temp.Checked = True Then
                sftemp = temp.ToolTip.ToString()
                SkySelectOpen = SkySelectOpen & sftemp & "*"
            End If
        Next myDataGridItem
        ' With nothing checked, SkySelectOpen is still Nothing, which VB treats as equal to "".
        ' The alert is written and no SQL runs.
        If SkySelectOpen = "" Then '判断是否有选择
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
            Exit Function
        End If
        strArr = SkySelectOpen.Split("*")
        SkySelectOpen = "Delete From SkyExamSort Where"
        Dim I As Integer
        ' Splitting "3*7*" gives three items, the last empty, so UBound is 2 and the loop takes
        ' items 0 and 1. That builds "... Where ID=3 or ID=7 or".
        For I = 0 To UBound(strArr) - 1
            SkySelectOpen = SkySelectOpen & " ID=" & strArr(I).ToString & " or"
        Next
        ' Cuts off the trailing " or", which is three characters.
        SkySelectOpen = SkySelectOpen.Substring(0, SkySelectOpen.Length - 3)
        Dim Sky_Number As Integer = SkyDataSQLOpr(SkySelectOpen)
        ' As in the add and update handlers, zero from SkyDataSQLOpr counts as success.
        If Sky_Number = 0 Then
            SkyLog = "删除题库分类信息成功!"
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl)
        Else
            SkyLog = "删除题库分类信息失败！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        SkyLogInfo(SkyLog, "str=" & SkySelectOpen.ToString())
        ' Called whether the delete succeeded or failed.
        UpDateSkyExamSort()
    End Function
#End Region
    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        '删除题库分类信息成功
        SkyDeleteDataGrid()
    End Sub

    Private Sub Btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn1.Click
        '增加题库分类信息
        Dim TableName As String = "SkyExamSort"
        Dim ArrFld(3) As String
        Dim str As String
        Dim Number As Integer
        ArrFld(1) = TxtTerm1.Text.ToString().Trim()
        ArrFld(2) = TxtShowID1.Text.ToString().Trim() '题库显示
        ArrFld(3) = "0"
        ' Doubling single quotes keeps the name inside its SQL string literal. ShowID goes through
        ' Val, so "12abc" becomes 12 and non-numeric text becomes 0. ParentID is fixed at 0, so
        ' the new row appears in the grid's ParentID=0 query.
        str = "Insert Into " & TableName & "(SName,ShowID,ParentID)" & " Values('" & ArrFld(1).Replace("'", "''") & "'," & CStr(Val(ArrFld(2))) & "," & ArrFld(3) & ")"
        Number = SkyDataSQLOpr(str)
        If Number = 0 Then
            SkyLog = "增加题库分类信息成功!"
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl)
        Else
            SkyLog = "增加题库分类信息失败！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        SkyLogInfo(SkyLog, "Name=" & ArrFld(1).ToString())
        UpDateSkyExamSort()
    End Sub

    Private Sub Btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn2.Click
        '修改题库分类信息
        Dim TableName As String = "SkyExamSort"
        Dim ArrFld(3) As String
        Dim str As String
        Dim Number As Integer
        ArrFld(1) = TxtTerm2.Text.ToString().Trim() '题库
        ArrFld(2) = TxtShowID2.Text.ToString().Trim() '题库显示
        ArrFld(3) = "0"
        ' Slot 0 is the row ID that DataArtList_ItemCommand stored in TxtTerm2.ToolTip.
        ArrFld(0) = TxtTerm2.ToolTip.ToString().Trim()
        ' The same quote-doubling and Val rules apply as in Btn1_Click, and ParentID is set back
        ' to 0.
        str = "Update " & TableName & " Set SName='" & ArrFld(1).Replace("'", "''") & "',ShowID=" & CStr(Val(ArrFld(2))) & ",ParentID=" & ArrFld(3) & ""
        str = str & " Where ID=" & ArrFld(0)
        Number = SkyDataSQLOpr(str)
        If Number = 0 Then
            SkyLog = "修改题库分类成功!"
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl)
            '清空控件的信息
            Btn2.Enabled = False
            TxtTerm2.Text = ""
            TxtTerm2.ToolTip = ""
            TxtShowID2.Text = ""
        Else
            SkyLog = "修改题库分类失败!"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        SkyLogInfo(SkyLog, "ID=" & ArrFld(0).ToString())
        ' Called after both success and failure.
        UpDateSkyExamSort()
    End Sub
End Class
