' Maintains rows of table SkyExamPoint (name, display order, parent and score) from one page.
' Page_Load runs the login checks on every request. On first load only, it also fills both parent
' dropdowns and the list and attaches client-side checks to the buttons. Btn1 inserts a row from
' the first set of fields, while BtnModify copies the selected list row into the second set, keeps
' its ID in TxtTerm2.ToolTip and enables Btn2, which then updates that row by ID. BtnDel deletes
' the selected row, and each action reports back through a script put in LiteralScript.
Imports System
Imports Sky.Education.Common


Public Class ExamPoint
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置用户代码以初始化页面
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        If Page.IsPostBack = False Then
            SkySQLErrorInit()
        End If
        ' Both login checks also run on postbacks, and Load runs before the button click handlers,
        ' so every action below passes these checks first.
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Page.IsPostBack = False Then
            InitExamPointDrp(Drp1)
            InitExamPointDrp(Drp2)
            InitExamPointList(ListBoxInfo)
            ' When the client function returns false, the browser cancels the click and no
            ' postback happens.
            Btn1.Attributes.Add("onclick", "return SkyExamPoint1()")
            Btn2.Attributes.Add("onclick", "return SkyExamPoint2()")
            BtnModify.Attributes.Add("onclick", "return SkyShowConfirm('您确实要修改选择的知识点吗?')")
            BtnDel.Attributes.Add("onclick", "return SkyShowConfirm('您确实要删除选择的知识点吗 ? 注意:删除操作不能恢复!')")
        End If
    End Sub

    Private Sub Btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn1.Click
        Dim SkySQLValue(), TableName, SQLString As String
        Dim Resultint As Integer
        TableName = "SkyExamPoint"
        ' This gives indexes 0 to 4, and this handler leaves index 0 unused.
        ReDim SkySQLValue(4)
        SkySQLValue(1) = TxtTerm1.Text.ToString.Trim
        SkySQLValue(2) = TxtShowID1.Text.ToString.Trim
        SkySQLValue(3) = Drp1.Items(Drp1.SelectedIndex).Value.ToString
        SkySQLValue(4) = TxtF1.Text.ToString
        SQLString = "Insert Into " & TableName & _
            "(PName,ShowID,ParentID,PScore) Values("
        ' Only the name is quoted, with single quotes doubled, so O'Neil becomes 'O''Neil'. The
        ' numeric fields go through Str(Val(...)), so "12abc" becomes " 12" and an empty box
        ' becomes " 0".
        SQLString = SQLString & _
            "'" & Replace(SkySQLValue(1), "'", "''") & "'," & _
            Str(Val(SkySQLValue(2))) & "," & Str(Val(SkySQLValue(3))) & "," & _
            Str(Val(SkySQLValue(4))) & ")"
        Resultint = SkyDataSQLOpr(SQLString)
        ' The code treats a return of 0 from SkyDataSQLOpr as success and anything else as
        ' failure.
        If Resultint = 0 Then
            SkyLog = "增加知识点信息成功!"
            ' On success the current URL is passed along with the message, while on failure only
            ' the message is passed.
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl())
        Else
            SkyLog = "增加知识点信息失败！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        ' The attempt is logged whether the insert succeeded or not.
        SkyLogInfo(SkyLog, "Name=" & SkySQLValue(1).ToString)
    End Sub

    Private Sub Btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn2.Click
        Dim SkySQLValue(), TableName, SQLString As String
        Dim Resultint As Integer
        TableName = "SkyExamPoint"
        ReDim SkySQLValue(4)
        SkySQLValue(1) = TxtTerm2.Text.ToString.Trim
        SkySQLValue(2) = TxtShowID2.Text.ToString.Trim
        SkySQLValue(3) = Drp2.Items(Drp2.SelectedIndex).Value.ToString
        SkySQLValue(4) = TxtF2.Text.ToString
        ' This is the row ID that BtnModify_Click left in the ToolTip. If it is empty, Val gives 0
        ' and the update targets ID 0.
        SkySQLValue(0) = TxtTerm2.ToolTip.ToString.Trim
        SQLString = "Update " & TableName & " Set " & _
                "pName='" & Replace(SkySQLValue(1), "'", "''") & "'," & _
                 "ShowID=" & Str(Val(SkySQLValue(2))) & "," & _
                 "ParentID=" & Str(Val(SkySQLValue(3))) & "," & _
                 "PScore=" & Str(Val(SkySQLValue(4)))

        SQLString = SQLString & " Where ID=" & Str(Val(SkySQLValue(0)))
        Resultint = SkyDataSQLOpr(SQLString)
        If Resultint = 0 Then
            SkyLog = "修改知识点成功!"
            Btn2.Enabled = False
            TxtTerm2.Text = ""
            TxtTerm2.ToolTip = ""
            TxtShowID2.Text = ""
        Else
            SkyLog = "修改知识点失败!"
            Response.Write(Server.HtmlEncode(SQLString))
        End If
        LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl())
        ' Btn2 is turned off after every attempt, so another update needs BtnModify to load a row
        ' again.
        Btn2.Enabled = False
        SkyLogInfo(SkyLog, "ID=" & SkySQLValue(0).ToString)
    End Sub

    Private Sub BtnModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnModify.Click
        Dim SelectType As String = ListBoxInfo.SelectedValue.ToString
        ' SelectedValue is empty when no list item is selected.
        If SelectType = "" Then
            SkyLog = "请选择左侧知识点名称！！！"
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl())
            Exit Sub
        End If

        Dim SQLString As String
        Dim TableName As String
        TableName = "SkyExamPoint"
        SQLString = "Select *  From " & TableName & " Where ID=" & Str(Val(SelectType))

        Dim MyTable As New DataTable
        MyTable = SkyDataCreateDT(SQLString, TableName)
        If MyTable.Rows.Count <> 0 Then
            TxtTerm2.Text = SkyToolDBNull(MyTable.Rows(0)("PName"))
            TxtShowID2.Text = SkyToolDBNull(MyTable.Rows(0)("ShowID"))
            TxtF2.Text = SkyToolDBNull(MyTable.Rows(0)("PScore"))
            SkyGetDrpSelect(SkyToolDBNull(MyTable.Rows(0)("ParentID")), Drp2)
            ' Storing the ID in the ToolTip carries it across the postback to Btn2_Click.
            TxtTerm2.ToolTip = SelectType
        End If


        Btn2.Enabled = True
    End Sub

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        Dim SelectType As String = ListBoxInfo.SelectedValue.ToString
        ' With no selection nothing is deleted or logged, but the alert below still shows.
        If SelectType = "" Then
            SkyLog = "请选择左侧知识点名称！！！"
        Else
            Dim SQLString As String
            Dim TableName As String
            TableName = "SkyExamPoint"
            SQLString = "Delete From " & TableName & " Where ID=" & Str(Val(SelectType))
            If SkyDataSQLOpr(SQLString) = 0 Then
                SkyLog = "删除知识点信息成功!"
            Else
                SkyLog = "删除知识点信息失败!"
            End If
            SkyLogInfo(SkyLog, "ID=" & SelectType.ToString)
        End If
        LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl())
    End Sub
End Class
