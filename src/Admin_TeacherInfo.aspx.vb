Option Strict Off
Option Explicit On 
Imports System
Imports System.Data
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.HttpServerUtility
Public Class Admin_TeacherInfo
    Inherits PriteTecSoft
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents DrpSearch As System.Web.UI.WebControls.DropDownList
    Protected WithEvents TxtAddNum As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtXZ As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtXL As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtMZ As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtInDate As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnOk As System.Web.UI.WebControls.Button
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents TxtByxx As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox3 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox4 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox5 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox6 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox7 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox8 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox9 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox10 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox11 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox12 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox13 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox14 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox15 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox16 As System.Web.UI.WebControls.TextBox

    '注意:以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '此方法调用是 Web 窗体设计器所必需的。
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' On the first request this attaches client script to the date boxes and the submit button,
    ''' fills the department list and, if the query string has an ID, loads that teacher for
    ''' editing. Postbacks skip all of it, so the values restored from view state are kept.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置初始化页的用户代码
        If Page.IsPostBack = False Then SkySQLErrorInit()
        If Page.IsPostBack = False Then
            '增加非空验证
            TxtInDate.Attributes.Add("onclick", "ShowCalendar(this.id);")
            TextBox5.Attributes.Add("onclick", "ShowCalendar(this.id);")
            ' The button posts back only when the client function SkyTeacherreg returns true,
            ' because a false return from onclick cancels the submit.
            BtnOk.Attributes.Add("onclick", "return SkyTeacherreg()")
            ' Departments must be loaded before InitTeacherInfo runs, because that method picks
            ' the teacher's department by matching item values; with an empty list nothing would
            ' be selected.
            SkyInitDepart()
            Dim TeacherID As String = SkyToolReplaceBadR(Request.QueryString("ID"))
            ' In a single-line If, both statements after Then are conditional, so the button text
            ' changes only when an ID was given; an empty or absent ID leaves the form blank for a
            ' new record.
            If TeacherID <> "" Then InitTeacherInfo(TeacherID) : BtnOk.Text = "确认修改"
        End If
    End Sub

    '查询出去的ID作为生编号唯一的依据，不可修改
    Private Function InitTeacherInfo(ByVal ID As String)
        Dim TeacherDT As DataTable
        Dim TeacherQS As String
        Dim TeacherTN As String
        '只接受数字ID
        Dim TeacherIDNum As Long
        ' A non-numeric ID such as "12a" exits before any query runs, and the form stays in add
        ' mode because the ToolTip below is never set.
        If Not Long.TryParse(ID, TeacherIDNum) Then Exit Function
        TeacherTN = "SkyTeacher"
        ' Only IDs that parsed as Long get here, so ID "12" gives Select * from SkyTeacher Where
        ' ID=12.
        TeacherQS = "Select * from " & TeacherTN & " Where ID=" & ID.ToLower
        TeacherDT = New DataTable
        TeacherDT = SkyDataCreateDT(TeacherQS, TeacherTN)
        ' When no row matches, every box stays empty and the ToolTip stays blank, so a later save
        ' is treated as an insert.
        If TeacherDT.Rows.Count <> 0 Then
            TxtAddNum.Text = SkyToolDBNull(TeacherDT.Rows(0)("UserID"))
            '把查询出的ID通过ToolTip传递，方便修改操作时提取
            TxtAddNum.ToolTip = ID.ToLower
            TxtAddNum.ReadOnly = True
            '编号不可以重复修改，而且不可以自动生成，只能在录入的时候选择编号
            DrpSearch.Enabled = False
            TextBox1.Text = SkyToolDBNull(TeacherDT.Rows(0)("UserPwd"))
            TextBox2.Text = SkyToolDBNull(TeacherDT.Rows(0)("UserName"))
            Dim TeacherDepartName As String
            TeacherDepartName = SkyToolDBNull(TeacherDT.Rows(0)("SkyDepart"))
            ' A DropDownList allows only one selected item, so the selection is cleared first. The
            ' loop then selects the item whose Value, a department ID from SkyInitDepart, equals
            ' the stored SkyDepart, and it stops at the first match. For example, stored "03"
            ' selects the item with Value "03"; if nothing matches, the list shows its first
            ' entry.
            DrpSearch.ClearSelection()
            Dim TeacherDepart As Integer
            For TeacherDepart = 0 To DrpSearch.Items.Count - 1 Step 1
                If DrpSearch.Items(TeacherDepart).Value = TeacherDepartName Then DrpSearch.Items(TeacherDepart).Selected = True : Exit For
            Next

            TxtXZ.Text = SkyToolDBNull(TeacherDT.Rows(0)("UserXZ"))
            TxtByxx.Text = SkyToolDBNull(TeacherDT.Rows(0)("SkyClass"))
            TxtXL.Text = SkyToolDBNull(TeacherDT.Rows(0)("UserCs"))
            TxtMZ.Text = SkyToolDBNull(TeacherDT.Rows(0)("UserMZ"))
            TxtInDate.Text = SkyToolDBNull(TeacherDT.Rows(0)("UserIn"))
            ' TextBox3 to TextBox16 follow this column order; BtnOk_Click reads them by name with
            ' the same numbering and writes each back to the matching column.
            TextBox3.Text = SkyToolDBNull(TeacherDT.Rows(0)("UserInD"))
            TextBox4.Text = SkyToolDBNull(TeacherDT.Rows(0)("UserSex"))
            TextBox5.Text = SkyToolDBNull(TeacherDT.Rows(0)("UserAge"))
            TextBox6.Text = SkyToolDBNull(TeacherDT.Rows(0)("UserTel"))
            TextBox7.Text = SkyToolDBNull(TeacherDT.Rows(0)("UserEmail"))
            TextBox8.Text = SkyToolDBNull(TeacherDT.Rows(0)("WorkDw"))
            TextBox9.Text = SkyToolDBNull(TeacherDT.Rows(0)("WorkZw"))
            TextBox10.Text = SkyToolDBNull(TeacherDT.Rows(0)("WorkAddr"))
            TextBox11.Text = SkyToolDBNull(TeacherDT.Rows(0)("WorkTel"))
            TextBox12.Text = SkyToolDBNull(TeacherDT.Rows(0)("FamilyAddr"))
            TextBox13.Text = SkyToolDBNull(TeacherDT.Rows(0)("FamilyTel"))
            TextBox14.Text = SkyToolDBNull(TeacherDT.Rows(0)("UserZZMM"))
            TextBox15.Text = SkyToolDBNull(TeacherDT.Rows(0)("UserPic"))
            TextBox16.Text = SkyToolDBNull(TeacherDT.Rows(0)("WorkPost"))
        End If
    End Function

    '初始化院系
    Private Sub SkyInitDepart()
        Dim DepartDS As DataSet
        TName = "SkyDepartMent"
        SQL = "Select * From " & TName & "  Order by ShowID Asc"
        DepartDS = New DataSet
        DepartDS = SkyDataCreateDs(SQL, TName)
        ' The list is cleared and rebuilt only when SkyDepartMent has rows; with none, the items
        ' the list already had stay in place.
        If DepartDS.Tables(TName).Rows.Count <> 0 Then
            DrpSearch.Items.Clear()
            Dim IndexI As Integer
            Dim Dprts As ListItem
            Dprts = New ListItem
            Dprts.Text = "请选择院系"
            ' DrpSearch_SelectedIndexChanged treats the placeholder's Value "0" as no department
            ' chosen and ignores it.
            Dprts.Value = "0"
            DrpSearch.Items.Add(Dprts)
            ' Rows come ordered by ShowID, which sets the display order of the items.
            For IndexI = 0 To DepartDS.Tables(TName).Rows.Count - 1 Step 1
                Dprts = New ListItem
                Dprts.Text = DepartDS.Tables(TName).Rows(IndexI).Item("SkyDepart")
                Dprts.Value = DepartDS.Tables(TName).Rows(IndexI).Item("SkyDID")
                '把其DID作为Value
                DrpSearch.Items.Add(Dprts)
            Next
        End If
    End Sub

    '动态生成教师编号
    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        Dim DNVAL As String
        ' Copies the chosen department's value into the code box for the user to extend; for
        ' example, an item with Value "0301" sets TxtAddNum to "0301", while the placeholder "0"
        ' leaves the box as it was.
        DNVAL = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim
        '=0就是用户没有选择，值不是0就是用户选择了院系
        If DNVAL <> "0" Then TxtAddNum.Text = DNVAL
    End Sub

    '录入前判断是教师信息是放入还是修改

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click

        Dim TeacherI(20) As String
        Dim TeacherAsk As String
        Dim ISOp As Single
        Dim TeacherTN As String
        Dim ReadUserP(20) As String
        Dim StrTxt As TextBox
        Dim Readstr As Integer '读取Web控件的序号
        Dim IfOne As Integer
        Dim OutVal As Single
        Dim DidStr As String
        Dim TeacherNum As String '编号
        Dim ReadID As String
        Dim BeLeveLog As String '提示信息
        '数组1是所属院系的值
        '数组2是专业名称的值
        TeacherI(1) = DrpSearch.Items(DrpSearch.SelectedIndex).Value()
        TeacherI(2) = TxtByxx.Text.Trim
        ' Trim(Chr(0)) strips only null characters, not spaces, so a code typed with spaces around
        ' it keeps them.
        TeacherI(3) = TxtAddNum.Text.ToString.Trim(Chr(0))

        ' A code shorter than seven characters stops here with an alert, and nothing is written.
        If TeacherI(3).Length < 7 Then
            LiteralScript.Text = SkyToolAlertMessage("教师编号必须是8位")
            Exit Sub
        End If

        TeacherI(6) = TxtXZ.Text.ToString.Trim(Chr(0))
        TeacherI(7) = TxtXL.Text.ToString.Trim(Chr(0))
        TeacherI(8) = TxtMZ.Text.ToString.Trim(Chr(0))
        TeacherI(9) = TxtInDate.Text.ToString.Trim(Chr(0))

        'TeacherI(11)读取所属学院的名称
        TeacherI(11) = DrpSearch.Items(DrpSearch.SelectedIndex).Text()
        TeacherI(12) = TxtByxx.Text.Trim
        ReadUserP(1) = TextBox1.Text.ToString
        ReadUserP(2) = TextBox2.Text.ToString
        ' A blank password or name falls back to the teacher code; for example, code "12345678"
        ' with both boxes empty stores "12345678" as both UserPwd and UserName.
        If ReadUserP(1) = "" Then ReadUserP(1) = TeacherI(3)
        If ReadUserP(2) = "" Then ReadUserP(2) = TeacherI(3)
        For Readstr = 3 To 16 Step 1
            ' Controls are found by ID, so TextBox3 to TextBox16 must keep these exact IDs; if one
            ' is missing, FindControl returns Nothing and the next line throws.
            StrTxt = Me.FindControl("TextBox" & Readstr.ToString)
            ' Spaces are trimmed, single quotes are removed and an empty result becomes "未添".
            ' Because no quotes remain, these fourteen values go into the SQL below without
            ' SqlQuote.
            ReadUserP(Readstr) = StrTxt.Text.ToString.Trim(" "c).Replace("'", "")
            If ReadUserP(Readstr) = "" Then ReadUserP(Readstr) = "未添"
        Next '读取序号3到16的文本框的值
        ' The client address is written only on insert, into SkyIP; the UPDATE branch leaves that
        ' column as it was.
        ReadUserP(17) = SkyToolReplaceBadR(Request.UserHostAddress.ToString)

        TeacherTN = "SkyTeacher"
        TeacherAsk = ""
        DidStr = ""
        IfOne = 0
        OutVal = 0
        TeacherNum = TeacherI(3)

        ReadID = TxtAddNum.ToolTip.ToString
        If ReadID <> "" Then
            'ID存在就是修改，
            '只接受数字ID
            Dim ReadIDNum As Long
            ' A ToolTip that is not a Long ends the click silently, with no write, log entry or
            ' message.
            If Not Long.TryParse(ReadID, ReadIDNum) Then Exit Sub
            TeacherAsk = "Update " & TeacherTN & " Set "
            TeacherAsk = TeacherAsk & " SkyDepart='" & SqlQuote(TeacherI(1)) & "'"
            TeacherAsk = TeacherAsk & ",SkyClass='" & SqlQuote(TeacherI(2)) & "'"
            TeacherAsk = TeacherAsk & ",UserID='" & SqlQuote(TeacherI(3)) & "'"
            TeacherAsk = TeacherAsk & ",UserPwd='" & SqlQuote(ReadUserP(1)) & "'"
            TeacherAsk = TeacherAsk & ",UserName='" & SqlQuote(ReadUserP(2)) & "'"
            TeacherAsk = TeacherAsk & ",UserInd='" & ReadUserP(3) & "'"
            TeacherAsk = TeacherAsk & ",UserXZ='" & SqlQuote(TeacherI(6)) & "'"
            TeacherAsk = TeacherAsk & ",UserCS='" & SqlQuote(TeacherI(7)) & "'"
            TeacherAsk = TeacherAsk & ",UserMz='" & SqlQuote(TeacherI(8)) & "'"
            TeacherAsk = TeacherAsk & ",UserIn='" & SqlQuote(TeacherI(9)) & "'"
            TeacherAsk = TeacherAsk & ",UserSex='" & ReadUserP(4) & "'"
            TeacherAsk = TeacherAsk & ",UserAge='" & ReadUserP(5) & "'"
            TeacherAsk = TeacherAsk & ",UserTel='" & ReadUserP(6) & "'"
            TeacherAsk = TeacherAsk & ",UserEMail='" & ReadUserP(7) & "'"
            TeacherAsk = TeacherAsk & ",WorkDw='" & ReadUserP(8) & "'"
            TeacherAsk = TeacherAsk & ",WorkZw='" & ReadUserP(9) & "'"
            TeacherAsk = TeacherAsk & ",WorkAddr='" & ReadUserP(10) & "'"
            TeacherAsk = TeacherAsk & ",WorkTel='" & ReadUserP(11) & "'"
            TeacherAsk = TeacherAsk & ",FamilyAddr='" & ReadUserP(12) & "'"
            TeacherAsk = TeacherAsk & ",FamilyTel='" & ReadUserP(13) & "'"
            TeacherAsk = TeacherAsk & ",UserZZmm='" & ReadUserP(14) & "'"
            TeacherAsk = TeacherAsk & ",UserPic='" & ReadUserP(15) & "'"
            TeacherAsk = TeacherAsk & ",WorkPost='" & ReadUserP(16) & "'"
            ' The WHERE clause uses the parsed number rather than the raw ToolTip text, so ToolTip
            ' "12" gives Where ID=12.
            TeacherAsk = TeacherAsk & " Where ID=" & ReadIDNum.ToString

            OutVal = SkyDataSQLOpr(TeacherAsk)
            ' A result of 0 counts as success. Any other result writes the SQL text to the page
            ' and ends the response, so the application reset, log entry and alert below run only
            ' after a successful write.
            If OutVal = 0 Then
                BeLeveLog = "系统提示 修改" & TeacherI(3) & "成功"
            Else
                BeLeveLog = "系统提示 修改" & TeacherI(3) & "失败"
                Response.Write(TeacherAsk)
                Response.End()
            End If
        Else
            ' The column list and the value list both have 24 entries in the same order, so a new
            ' field must be added to both at the same position.
            TeacherAsk = "Insert Into " & TeacherTN & "(SkyDepart,SkyClass,UserID,UserPwd,UserName,UserInd"
            TeacherAsk = TeacherAsk & ",UserXZ,UserCS,UserMz,UserIn,UserSex,"
            TeacherAsk = TeacherAsk & "UserAge,UserTel,UserEMail,WorkDw,WorkZw,WorkAddr,WorkTel,FamilyAddr,FamilyTel,UserZZmm,UserPic,WorkPost,SkyIP) Values('"
            TeacherAsk = TeacherAsk & SqlQuote(TeacherI(1)) & "','" & SqlQuote(TeacherI(2)) & "','" & SqlQuote(TeacherNum) & "','" & SqlQuote(ReadUserP(1)) & "','" & SqlQuote(ReadUserP(2)) & "','" & ReadUserP(3) & "','" & SqlQuote(TeacherI(6)) & "','"
            TeacherAsk = TeacherAsk & SqlQuote(TeacherI(7)) & "','" & SqlQuote(TeacherI(8)) & "','" & SqlQuote(TeacherI(9)) & "','"
            TeacherAsk = TeacherAsk & ReadUserP(4) & "','" & ReadUserP(5) & "','" & ReadUserP(6) & "','"
            TeacherAsk = TeacherAsk & ReadUserP(7) & "','" & ReadUserP(8) & "','" & ReadUserP(9) & "','"
            TeacherAsk = TeacherAsk & ReadUserP(10) & "','" & ReadUserP(11) & "','" & ReadUserP(12) & "','"
            TeacherAsk = TeacherAsk & ReadUserP(13) & "','" & ReadUserP(14) & "','" & ReadUserP(15) & "','"
            TeacherAsk = TeacherAsk & ReadUserP(16) & "','" & ReadUserP(17) & "')"

            ISOp = SkyDataSQLOpr(TeacherAsk)
            If ISOp = 0 Then
                BeLeveLog = "系统提示 增加" & TeacherI(3) & "成功"
            Else
                BeLeveLog = "系统提示 增加" & TeacherI(3) & "失败"
                Response.Write(TeacherAsk)
                Response.End()
            End If
        End If
        ' Sets the application-state entry SkyTeacher to Nothing after every successful add or
        ' edit.
        Application("SkyTeacher") = Nothing
        SkyLog = "教师信息编辑"
        SkyLogInfo(SkyLog, BeLeveLog)
        ' The result text and the target page Admin_Teacher.aspx go to SkyToolAlertShowMess, and
        ' its output is placed in LiteralScript to be rendered with the page.
        LiteralScript.Text = SkyToolAlertShowMess(BeLeveLog, "Admin_Teacher.aspx")

    End Sub

    '转义SQL字符串中的单引号
    Private Function SqlQuote(ByVal Value As String) As String
        ' Doubles each single quote so the text stays inside a quoted SQL literal; for example,
        ' it's becomes it''s. Nothing becomes an empty string instead of throwing.
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function

    '把数字转换为编号
    Private Function NumTostr(ByVal I As Integer) As String
        '在处理过自增加处理后的处理,编号统一4位，前面空余的位用0填充
        Dim newval As String
        newval = I.ToString
        ' Pads to four digits: 7 gives "0007", 42 gives "0042" and 123 gives "0123". Longer
        ' numbers match no padding case and are returned as they are, so 12345 stays "12345".
        Select Case newval.Length
            Case 1
                newval = "000" & newval
            Case 2
                newval = "00" & newval
            Case 3
                newval = "0" & newval
            Case 4
                newval = "" & newval
        End Select
        NumTostr = newval
    End Function

End Class
