' Admin page for the SkyTerm table of terms: a paged DataGrid lists the rows, and row commands
' either load a row into the edit boxes or make it the default term. Btn1 inserts a term from the
' first set of boxes, and Btn2 saves the edit boxes back to the row whose ID the modify command
' stored in TxtTerm2's tooltip. LnkBDelete removes every checked row in one statement. After each
' write, UpdateSession copies the row with SkyMain=1 into the session and clears the application
' entry named SkyTerm.
Imports System.Data.SqlClient
Imports system.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Imports Sky.Education
Public Class Admin_Term
    Inherits PriteTecSoft

#Region "声明变量"

#End Region

#Region " Web 窗体设计器生成的代码 "

    Protected WithEvents LitTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralFY As System.Web.UI.WebControls.Literal
    Protected WithEvents DataArtList As System.Web.UI.WebControls.DataGrid
    Protected WithEvents LitFc As System.Web.UI.WebControls.Literal
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnSearch As System.Web.UI.WebControls.Button
    Protected WithEvents BtnDel As System.Web.UI.WebControls.Button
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
    Protected WithEvents TxtTermID1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtTime1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtTermID2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtTime2 As System.Web.UI.WebControls.TextBox

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object


    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '设计器所需的此调用。
        InitializeComponent()

        '在此处放置用户代码以初始化页面
    End Sub

#End Region
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then SkySQLErrorInit()

        '在此处放置用户代码以初始化页面
        ' 登录
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Page.IsPostBack = False Then
            Call ShowFpage()

            '显示时间记录限定 
            Call SkyShowDefaultInfo()

            ' If the client functions skyterm1 or skyterm2 return false, the postback is cancelled
            ' and Btn1_Click or Btn2_Click never runs.
            Btn1.Attributes.Add("onclick", "return skyterm1()")
            Btn2.Attributes.Add("onclick", "return skyterm2()")

            '时间验证
            TxtTime1.Attributes.Add("onClick", "ShowCalendar(this.id);")
            TxtTime2.Attributes.Add("onClick", "ShowCalendar(this.id);")
            ' Defaulting TxtTime1 to today means an add without a picked date stores today's short
            ' date string in SkyDate.
            TxtTime1.Text = Now.ToShortDateString

        End If

    End Sub
#Region "显示学期信息"
    ''' <summary>
    ''' Fills a 1-based array for SkyPageDataGrid, leaving index 0 empty: the count query, the data
    ''' query ordered by ID, the table name and the key column. The page number comes from
    ''' SkyToolPageCurrent through CInt.
    ''' </summary>
    Private Function ShowFpage()
        '功能: 分页显示
        Dim str As String, strField() As String

        ReDim strField(4)
        str = "Skyterm"
        strField(1) = "Select Count(*) From " & str & ""
        strField(2) = "Select * From " & str & "  Order by ID Asc"
        strField(3) = str
        strField(4) = "id"
        str = SkyToolPageCurrent()

        SkyPageDataGrid(Me.DataArtList, strField, Me.LiteralFY, CInt(str))
    End Function

    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        Dim lnkbtn1, str, strField As String
        Dim mycell As TableCell
        ' Header, footer and pager rows are skipped, so only data rows get the hover colour and
        ' the default-term link.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")

            lnkbtn1 = CType(e.Item.Cells(2).Text.ToString(), String)
            strField = CType(e.Item.Cells(3).Text.ToString(), String)
            ' Cell 2 holds the SkyMain link button with the raw column value as its text, so "1"
            ' marks the default row. Cell 3 holds the term name.
            mycell = e.Item.Cells(2)
            Dim lnkbutton As System.Web.UI.WebControls.LinkButton = mycell.Controls(0)
            ' The default row's link is disabled so it cannot be chosen again. Every other row
            ' gets a tooltip and a confirm prompt.
            If lnkbutton.Text = "1" Then
                lnkbutton.Text = "<font color=#FF0000>［默认学期］</Font>"
                '设置为不可用                
                lnkbutton.Enabled = False
            Else
                lnkbutton.Text = "［非默认学期］"
                '提示
                str = "使[" & strField & "]为默认学期"
                lnkbutton.ToolTip = str
                ' JavaScriptStringEncode escapes quotes in the term name so it can sit inside the
                ' single-quoted confirm() argument.
                str = "系统提示您:您确实要使[" & HttpUtility.JavaScriptStringEncode(strField) & "]为默认学期吗?"
                lnkbutton.Attributes.Add("onclick", "return confirm('" & str & "');")
            End If
        End If
    End Sub

    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim lngid As String
        ' Cell 0 holds the row ID, and both commands read it from there.
        lngid = e.Item.Cells(0).Text.ToString()

        ' Lowercasing CommandName lets "Modify" and "modify" match alike.
        Select Case e.CommandName.ToLower
            Case "modify"
                '显示修改框
                Btn2.Enabled = True
                ' The ID goes to both TxtTermID2 and TxtTerm2.ToolTip. Btn2_Click reads only the
                ' tooltip copy. Cells 3 to 5 give the name, ShowID and date.
                TxtTermID2.Text = lngid
                TxtTerm2.Text = SkyToolCellText(e.Item.Cells(3)).Trim
                TxtShowID2.Text = SkyToolCellText(e.Item.Cells(4)).Trim
                TxtTerm2.ToolTip = lngid
                TxtTime2.Text = SkyToolCellText(e.Item.Cells(5)).Trim
                ' A Literal keeps its text in view state, so clearing it stops an alert from an
                ' earlier postback from running again.
                LiteralScript.Text = ""
            Case "skymain"
                '设置默认学期
                Dim str, strField, Str1 As String
                str = "SkyTerm"
                strField = e.Item.Cells(0).Text.ToString()

                ' Clearing SkyMain on every row before setting it on one row leaves at most one
                ' default term. Val turns non-numeric ID text into 0.
                Str1 = "update " + str + " Set SkyMain=0"
                SkyDataSQLOpr(Str1)

                Str1 = "Update " + str + " Set SkyMain=1 Where ID=" & Val(strField.ToString)
                SkyDataSQLOpr(Str1)

                SkyLogInfo("更改默认学期", "TermID=" + strField.ToString)
                ' The grid is rebound so the links show the new default, and then the session
                ' picks up the new default term.
                Call ShowFpage()
                Call UpdateSession()
        End Select
    End Sub

    '提示对话框
    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        Dim Str As String
        Dim mycell As TableCell
        Dim lnkbutton As System.Web.UI.WebControls.LinkButton
        ' ItemCreated also fires when rows are rebuilt on postback, so the confirm prompt on the
        ' cell 6 link is attached on every request.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Str = "您确实要修改学期设置吗？"
            mycell = e.Item.Cells(6)
            lnkbutton = mycell.Controls(0)
            lnkbutton.Attributes.Add("onclick", "return confirm('" & Str & "');")
        End If

    End Sub
#End Region
#Region "添加修改删除学期"
    ''' <summary>
    ''' Joins the ToolTip of each checked ChkSelect into a string with "*" after each value. For
    ''' example, checked rows with tooltips 3 and 7 give "3*7*".
    ''' </summary>
    Private Function SkyDeleteDataGrid()

        Dim Str, StrTip As String
        Dim IntReturn As Integer
        Dim lnkb As New CheckBox
        With Me.DataArtList
            Dim i As DataGridItem
            For Each i In .Items
                lnkb = CType(i.FindControl("ChkSelect"), CheckBox)
                If lnkb.Checked = True Then
                    StrTip = lnkb.ToolTip.ToString
                    Str = Str + StrTip + "*"
                End If
            Next
        End With
        ' Str stays Nothing when nothing is checked, and Nothing = "" is True in VB, so this
        ' branch also catches that case.
        If Str = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
            Exit Function
        Else
            Dim strField() As String
            ' "3*7*" splits into {"3","7",""}, and the trailing empty element is why the loop
            ' stops at UBound - 1.
            strField = Str.Split("*")
            '删除
            Str = "Delete From Skyterm Where"
            For IntReturn = 0 To UBound(strField) - 1
                Str = Str & " ID=" & Val(strField(IntReturn).ToString) & " or"
            Next
            ' "Delete From Skyterm Where ID=3 or ID=7 or" loses its last three characters, " or",
            ' which leaves "... ID=3 or ID=7".
            Str = Str.Substring(0, Str.Length - 3)
            IntReturn = SkyDataSQLOpr(Str)
            ' A return value of 0 from SkyDataSQLOpr is treated as success. Success shows an alert
            ' tied to the current URL, while failure shows the alert alone.
            If IntReturn = 0 Then
                SkyLog = "删除学期信息成功!"
                LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl()) '成功并弹回
            Else
                SkyLog = "删除学期信息失败！"
                LiteralScript.Text = SkyToolAlertMessage(SkyLog) '出错，不弹回
            End If

            ' The log records the whole DELETE statement that was built.
            SkyLogInfo(SkyLog, "str=" + Str.ToString)
            Call UpdateSession()
        End If

    End Function
#End Region
    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub
    ''' <summary>
    ''' The ID comes from TxtTermID1 through Val, so the user supplies the key. SkyMain is fixed at
    ''' 0, so a new term is never the default.
    ''' </summary>
    Private Sub Btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn1.Click
        Dim IntReturn As Integer, Str, TableName As String
        Dim TestStr(4) As String
        TableName = "SkyTerm"
        TestStr(0) = TxtTermID1.Text.ToString
        TestStr(1) = TxtTerm1.Text.ToString.Trim
        TestStr(2) = TxtShowID1.Text.ToString.Trim
        TestStr(3) = "0"
        TestStr(4) = TxtTime1.Text.ToString

        Str = "Insert Into " + TableName + "(SkyTerm,ShowID,SkyMain,ID,SkyDate) Values("
        ' Single quotes in the text fields are doubled. Val turns ShowID text such as "12abc" into
        ' 12 and empty text into 0.
        Str = Str + "'" + TestStr(1).Replace("'", "''") + "'," + CStr(Val(TestStr(2))) + "," + TestStr(3) + "," + CStr(Val(TestStr(0))) + ",'" + TestStr(4).Replace("'", "''") + "')"
        '===================================================
        IntReturn = SkyDataSQLOpr(Str)

        If IntReturn = 0 Then
            SkyLog = "增加学期信息成功!"
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl()) '成功并弹回            
        Else
            SkyLog = "增加学期信息失败！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog) '出错，不弹回
        End If

        SkyLogInfo(SkyLog, "Name=" + TestStr(1).ToString)
        '更新session        
        Call UpdateSession()
    End Sub

    Private Sub Btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn2.Click
        Dim IntReturn As Integer, Str, TableName As String
        Dim TestStr(4) As String
        TableName = "SkyTerm"
        TestStr(0) = TxtTermID2.Text.ToString
        TestStr(1) = TxtTerm2.Text.ToString.Trim
        TestStr(2) = TxtShowID2.Text.ToString.Trim
        ' Saving an edit keeps the row's SkyMain (SkyMain=SkyMain), so the default term stays default.
        TestStr(3) = "SkyMain"
        TestStr(4) = TxtTime2.Text.ToString
        ' Overwrites the TxtTermID2 value, so the updated row is always the one whose ID the
        ' modify command put in the tooltip.
        TestStr(0) = TxtTerm2.ToolTip.ToString.Trim

        Str = "Update " + TableName + " Set SkyTerm='" + TestStr(1).Replace("'", "''") + "',ShowID=" + CStr(Val(TestStr(2))) + ",SkyMain=" _
                    + TestStr(3) + ",SkyDate='" + TestStr(4).Replace("'", "''") + "'"
        Str = Str + " Where ID=" + CStr(Val(TestStr(0)))
        '===================================================
        IntReturn = SkyDataSQLOpr(Str)

        If IntReturn = 0 Then
            SkyLog = "修改学期成功!"
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl()) '成功并弹回
            ' On success Btn2 is disabled and the boxes are cleared, so another save needs a fresh
            ' modify command.
            Btn2.Enabled = False   '设置不可用
            TxtTerm2.Text = ""
            TxtTerm2.ToolTip = ""
            TxtShowID2.Text = ""
        Else
            SkyLog = "修改学期失败!"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog) '出错，不弹回
        End If

        SkyLogInfo(SkyLog, "ID=" + TestStr(0).ToString)
        '更新session        
        Call UpdateSession()
    End Sub

    ''' <summary>
    ''' Reads the rows with SkyMain=1 and stores the first row's ID and name, through SkyToolDBNull,
    ''' under the SkyTermIDInfo and SkyTermName session keys. If no row is the default, the session
    ''' values are left as they were.
    ''' </summary>
    Sub UpdateSession()
        Dim Str, TableName As String
        Dim mydataset As DataSet
        '更新学期信息
        TableName = "SkyTerm"
        Str = "Select * From " + TableName + " Where SkyMain=1"
        mydataset = SkyDataCreateDs(Str, TableName)
        If mydataset.Tables(TableName).Rows.Count <> 0 Then
            Session(SkyTermIDInfo) = SkyToolDBNull(mydataset.Tables(TableName).Rows(0)("ID"))
            Session(SkyTermName) = SkyToolDBNull(mydataset.Tables(TableName).Rows(0)("SkyTerm"))
        End If
        mydataset.Dispose()
        ' Clears the application-level entry stored under the table name after every add, edit,
        ' delete or default change.
        Application(TableName) = Nothing

    End Sub


End Class
