Imports System.Web.UI.WebControls

''' <summary>
''' Edits one exam item in table SkyExamData. A first request with a numeric ID query value loads
''' that row into the controls. BtnSave_Click then writes the controls back as an Insert or an
''' Update, depending on whether that ID was kept.
''' </summary>
Public Class ExamDataInfo
    Inherits PriteTecSoft

    Protected WithEvents DropDownList4 As DropDownList
    Protected WithEvents DropDownList5 As DropDownList
    Protected WithEvents BtnSave As Button
    Protected WithEvents DrpExamSort As DropDownList
    Protected WithEvents DrpExamGrade As DropDownList
    Protected WithEvents DrpExamPoint As DropDownList
    Protected WithEvents DrpExamScore As DropDownList
    Protected WithEvents DrpType As DropDownList
    Protected WithEvents AnswerChk As CheckBoxList
    Protected WithEvents AnswerRadio As RadioButtonList
    Protected WithEvents AnswerJudge As RadioButtonList
    Protected WithEvents TxtName As TextBox
    Protected WithEvents TxtImages As TextBox
    Protected WithEvents TxtValues As TextBox
    Protected WithEvents ChkIsChange As CheckBox
    ''' <summary>
    ''' Receives the alert script that BtnSave_Click produces after it runs the SQL.
    ''' </summary>
    Protected WithEvents LiteralInfo As Literal

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    'NOTE: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 此方法调用是 Web 窗体设计器所必需的
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' SkyUserJWCLogin runs on every request, including postbacks. Error setup, the
    ''' SkyJudgeSoftUserOK check and control filling run only on the first load, so the controls
    ''' keep their posted state instead of being rebuilt.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置初始化页的用户代码
        If Not Page.IsPostBack Then SkySQLErrorInit()
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then
            SkyJudgeSoftUserOK()
            InitDrpInfo()
            InitInfo()
        End If
    End Sub
    ''' <summary>
    ''' Fills the lists that InitInfo selects from afterwards, so Page_Load must call it before
    ''' InitInfo.
    ''' </summary>
    Private Sub InitDrpInfo()
        Dim ListItemAdd As ListItem
        Dim Drp As DropDownList
        Dim k As Integer
        Dim Lev As String
        Dim Lev1 As String
        Dim j As Integer
        InitExamPointDrp1(DrpExamPoint)
        InitExamSortDrp(DrpExamSort)
        SkyInitExamItem(DrpType)
        ' For the grade list, item k shows k stars and has value k, for k from 1 to 10; for
        ' example, value 3 shows three stars.
        Drp = DrpExamGrade
        Lev1 = "★"
        k = 1
        Do
            Lev = ""
            For j = 1 To k
                Lev = Lev & Lev1
            Next
            ListItemAdd = New ListItem
            ListItemAdd.Text = Lev
            ListItemAdd.Value = k.ToString
            Drp.Items.Add(ListItemAdd)
            k = k + 1
        Loop Until k > 10
        Drp.ClearSelection()
        ' Index 2 is the third item, so a new item defaults to grade 3 until InitInfo selects the
        ' stored value.
        Drp.Items(2).Selected = True
        ' The score list gets values 1 to 10 with text such as "4 分", and nothing is preselected
        ' here.
        Drp = DrpExamScore
        k = 1
        Do
            ListItemAdd = New ListItem
            ListItemAdd.Text = k.ToString & " 分"
            ListItemAdd.Value = k.ToString
            Drp.Items.Add(ListItemAdd)
            k = k + 1
        Loop Until k > 10
        ' A type change calls SkyDataInfoChange, and a false return from SkyDataSave cancels the
        ' save postback.
        DrpType.Attributes.Add("onChange", "SkyDataInfoChange(this);")
        BtnSave.Attributes.Add("onClick", "return SkyDataSave();")
    End Sub
    ''' <summary>
    ''' Loads an existing item for editing. With no ID, a non-numeric ID or no matching row it
    ''' returns early, and the form stays empty for a new item.
    ''' </summary>
    Private Sub InitInfo()
        Dim ID, DBTable, DBSql As String
        DBTable = "SkyExamData"
        ID = SkyToolReplaceBadR(Request.QueryString("ID"))
        If ID = "" Then Exit Sub
        ' The ID is concatenated into the SQL below, so only numeric values go on.
        If Not IsNumeric(ID) Then Exit Sub
        ' The ToolTip of TxtName carries the ID to BtnSave_Click, where a non-empty value turns
        ' the save into an Update. It is set before the row lookup, so an ID with no row still
        ' leads to an Update.
        TxtName.ToolTip = ID
        DBSql = "Select * From " & DBTable & " Where ID=" & ID.ToString
        Dim DBData As System.Data.DataTable = SkyDataCreateDT(DBSql, DBTable)
        If DBData.Rows.Count = 0 Then Exit Sub
        Dim DType As String
        Dim DB As String
        DB = SkyToolDBNull(DBData.Rows(0).Item("IID"))
        SkyGetDrpSelect(DB, DrpType)
        ' DType keeps IID, the value selected in DrpType, and it decides below which column fills
        ' which control.
        DType = DB
        DB = SkyToolDBNull(DBData.Rows(0).Item("SID"))
        SkyGetDrpSelect(DB, DrpExamSort)
        DB = SkyToolDBNull(DBData.Rows(0).Item("DGrade"))
        SkyGetDrpSelect(DB, DrpExamGrade)
        DB = SkyToolDBNull(DBData.Rows(0).Item("DpID"))
        SkyGetDrpSelect(DB, DrpExamPoint)
        DB = SkyToolDBNull(DBData.Rows(0).Item("DScore"))
        SkyGetDrpSelect(DB, DrpExamScore)
        DB = SkyToolDBNull(DBData.Rows(0).Item("DImages"))
        TxtImages.Text = DB
        DB = SkyToolDBNull(DBData.Rows(0).Item("DName"))
        TxtName.Text = DB
        ' Type 1 keeps its text in DAnswer and the ChkIsChange flag in DContext, where "1" checks
        ' it. Types 2 and 3 keep the text in DContext and the answer in DAnswer. Each text has its
        ' SkyExamSplit separators replaced by SkyExamDDesign for editing, which reverses what
        ' BtnSave_Click does.
        If DType = "1" Then
            DB = SkyToolDBNull(DBData.Rows(0).Item("DAnswer"))
            TxtValues.Text = DB.Replace(SkyExamSplit, SkyExamDDesign)
            DB = SkyToolDBNull(DBData.Rows(0).Item("DContext"))
            If DB.ToString = "1" Then
                ChkIsChange.Checked = True
            Else
                ChkIsChange.Checked = False
            End If
        ElseIf DType = "2" Then
            DB = SkyToolDBNull(DBData.Rows(0).Item("DContext"))
            TxtValues.Text = DB.Replace(SkyExamSplit, SkyExamDDesign)
            DB = SkyToolDBNull(DBData.Rows(0).Item("DAnswer"))
            SkyGetRadioSelect(DB, AnswerRadio)
        ElseIf DType = "3" Then
            DB = SkyToolDBNull(DBData.Rows(0).Item("DContext"))
            TxtValues.Text = DB.Replace(SkyExamSplit, SkyExamDDesign)
            DB = SkyToolDBNull(DBData.Rows(0).Item("DAnswer"))
            SkyGetCheckSelect(DB, AnswerChk)
        ElseIf DType = "4" Then
            DB = SkyToolDBNull(DBData.Rows(0).Item("DAnswer"))
            ' DAnswer "1" selects the first AnswerJudge item, and any other value, including
            ' empty, selects the second.
            If DB = "1" Then
                AnswerJudge.Items(0).Selected() = True
            Else
                AnswerJudge.Items(1).Selected() = True
            End If
        ElseIf DType = "5" Then
            DB = SkyToolDBNull(DBData.Rows(0).Item("DAnswer"))
            TxtValues.Text = DB.Replace(SkyExamSplit, SkyExamDDesign)
        End If
    End Sub

    ''' <summary>
    ''' Reads every control into DBSave, where index 0 is unused. It then picks the type-specific
    ''' pair Ver1/Ver2 for DContext/DAnswer and runs one Insert or Update.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim DB As String
        Dim Key As String
        Dim DBSave(12) As String
        Dim Ver1, Ver2, Temp As String
        Dim i As Integer
        Dim DBTable As String
        Dim tp() As String
        ' The session user id is written to the UserID column.
        DB = CStr(Session.Item(SkyUserID))
        DBSave(1) = DrpType.Items(DrpType.SelectedIndex).Value.ToString
        DBSave(2) = TxtName.Text.ToString
        DBSave(3) = TxtImages.Text.ToString
        DBSave(4) = TxtValues.Text.ToString
        Key = SkyExamDDesign
        ' SkyToolRSkyExamTrim is applied with Key, and the SkyExamDDesign separators then become
        ' SkyExamSplit, the stored form that InitInfo turns back.
        DBSave(4) = SkyToolRSkyExamTrim(DBSave(4), Key)
        Dim str As String = DBSave(4)
        tp = str.Split(CChar(Key))
        DBSave(4) = DBSave(4).Replace(Key, SkyExamSplit)
        If ChkIsChange.Checked = True Then
            DBSave(5) = "1"
        Else
            DBSave(5) = "0"
        End If
        DBSave(6) = AnswerRadio.SelectedValue.ToString
        DBSave(7) = ""
        ' Each checked AnswerChk value is appended followed by SkyExamSplit, so checking two items
        ' gives value, separator, value, separator before the one-argument SkyToolRSkyExamTrim
        ' call.
        For i = 0 To AnswerChk.Items.Count - 1
            If AnswerChk.Items(i).Selected Then
                DBSave(7) = DBSave(7) & AnswerChk.Items(i).Value.ToString & SkyExamSplit
            End If
        Next
        DBSave(7) = SkyToolRSkyExamTrim(DBSave(7))
        DBSave(8) = AnswerJudge.SelectedValue.ToString.ToString
        DBSave(9) = DrpExamSort.Items(DrpExamSort.SelectedIndex).Value.ToString
        DBSave(10) = DrpExamGrade.Items(DrpExamGrade.SelectedIndex).Value.ToString
        DBSave(11) = DrpExamPoint.Items(DrpExamPoint.SelectedIndex).Value.ToString
        DBSave(12) = DrpExamScore.Items(DrpExamScore.SelectedIndex).Value.ToString
        'Ver1在前 ver2在后
        If (DBSave(1)) = "1" Then
            Ver1 = DBSave(5)
            Ver2 = DBSave(4)
        ElseIf (DBSave(1)) = "2" Then
            Ver1 = DBSave(4)
            Ver2 = DBSave(6)
        ElseIf (DBSave(1)) = "3" Then
            Ver1 = DBSave(4)
            Ver2 = DBSave(7)
        ElseIf (DBSave(1)) = "4" Then
            Ver1 = ""
            Ver2 = DBSave(8)
        ElseIf (DBSave(1)) = "5" Then
            Ver1 = ""
            Ver2 = DBSave(4)
        End If
        DBTable = "SkyExamData"
        ID = TxtName.ToolTip.ToString
        ' An empty ToolTip means no numeric ID reached InitInfo, so a new row is inserted.
        If ID = "" Then
            Temp = "Insert Into " & DBTable & "(IID,SID,DPID,DScore,DGrade,DName,DImages,DContext,DAnswer,UserID) Values("
            ' The five list values go in unquoted as numbers, and only the text fields are quoted,
            ' with single quotes doubled.
            Temp = Temp & DBSave(1) & "," & DBSave(9) & "," & DBSave(11) & "," & DBSave(12) & "," & DBSave(10)
            Temp = Temp & ",'" & Replace(DBSave(2), "'", "''") & "','" & Replace(DBSave(3), "'", "''") & "','" & Replace(Ver1, "'", "''") & "','" & Replace(Ver2, "'", "''") & "','" & Replace(DB, "'", "''") & "')"
            Key = "增加试题信息"
        Else
            Temp = "Update " & DBTable & " Set "
            Temp = Temp & "IID=" & DBSave(1) & ","
            Temp = Temp & "SID=" & DBSave(9) & ","
            Temp = Temp & "DPID=" & DBSave(11) & ","
            Temp = Temp & "DScore=" & DBSave(12) & ","
            Temp = Temp & "DGrade=" & DBSave(10) & ","
            Temp = Temp & "DName='" & Replace(DBSave(2), "'", "''") & "',"
            Temp = Temp & "DImages='" & Replace(DBSave(3), "'", "''") & "',"
            Temp = Temp & "DContext='" & Replace(Ver1, "'", "''") & "',"
            Temp = Temp & "DAnswer='" & Replace(Ver2, "'", "''") & "'"
            Temp = Temp & ",UserID='" & Replace(DB.ToString, "'", "''") & "'"
            Temp = Temp & " Where ID=" & ID.ToString
            Key = "修改试题信息"
        End If
        ' A return of 0 from SkyDataSQLOpr counts as success and shows an alert that leads to
        ' ExamData.aspx. Any other value shows a failure alert and writes the HTML-encoded SQL to
        ' the response.
        i = SkyDataSQLOpr(Temp)
        If i = 0 Then
            LiteralInfo.Text = CStr(SkyToolAlertShowMess(Key & "成功!", "ExamData.aspx"))
        Else
            LiteralInfo.Text = SkyToolAlertMessage("操作信息失败")
            Response.Write(Server.HtmlEncode(Temp))
        End If
    End Sub
End Class
