Imports System.Web.UI.WebControls

''' <summary>
''' Adds or edits one student row in the SkyStudent table. On first load it fills the department
''' list from SkyDepartMent, and if the query string carries an ID it loads that row into the form,
''' selects its department, rebuilds the class list for that department and selects the class.
''' Choosing a department reloads the class list through InitClass, and choosing a class copies the
''' class value into the student-number box. The OK button builds an Update when TxtAddNum's ToolTip
''' holds a row ID and an Insert otherwise, then logs the outcome and shows a message that leads
''' back to Admin_Student.aspx; the ToolTip carries the edited row's ID across the postback.
''' </summary>
Public Class Admin_StudentInfo
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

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
    Protected WithEvents DrpSearch As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DrpBj As System.Web.UI.WebControls.DropDownList

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '不要删除或移动下面这行。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面

        If Not IsPostBack Then
            Call SkySQLErrorInit()
        End If

        If Not IsPostBack Then
            Call SkyUserJWCLogin()
            ' The BtnOk handler returns the script's result, so a false result from SkyTeacherregs
            ' cancels the postback in the browser.
            TxtInDate.Attributes.Add("onclick", "ShowCalendar(this.id);")
            TextBox5.Attributes.Add("onclick", "ShowCalendar(this.id);")
            BtnOk.Attributes.Add("onclick", "return SkyTeacherregs()")
            ' The department list must be filled before InitTeacherInfo runs, because that method
            ' selects the department by scanning DrpSearch items.
            Call SkyInitDepart()

            Dim TeacherID As String = SkyToolReplaceBadR(Request.QueryString("ID")) '接收ID
            ' An empty ID means add mode; only a supplied ID loads a row and relabels the button.
            If TeacherID <> "" Then
                Call InitTeacherInfo(TeacherID)
                BtnOk.Text = "确认修改"
            End If
        End If
    End Sub

    ''' <summary>
    ''' A non-numeric ID returns without filling anything, so the ToolTip stays empty and a later
    ''' save becomes an Insert.
    ''' </summary>
    Private Function InitTeacherInfo(ByVal ID As String)
        If Not IsNumeric(ID) Then Exit Function
        Dim SQL As String
        Dim TName As String = "SkyStudent"
        SQL = "Select * from " & TName & " Where ID=" & ID.ToLower
        Dim TempDT As New DataTable
        TempDT = SkyDataCreateDT(SQL, TName)
        If TempDT.Rows.Count <> 0 Then
            TxtAddNum.Text = SkyToolDBNull(TempDT.Rows(0)("UserID"))
            ' The row's key is kept in the ToolTip; BtnOk_Click reads it back to decide on Update
            ' and to build its Where clause.
            TxtAddNum.ToolTip = SkyToolDBNull(TempDT.Rows(0)("ID"))
            DrpSearch.Enabled = False
            TextBox1.Text = SkyToolDBNull(TempDT.Rows(0)("UserPwd"))
            TextBox2.Text = SkyToolDBNull(TempDT.Rows(0)("UserName"))
            Dim DepartID As String = SkyToolDBNull(TempDT.Rows(0)("SkyDepart")) '部门
            ' The department is matched on item Value; if no item matches, none is selected, but
            ' InitClass below still runs with the stored department ID.
            DrpSearch.ClearSelection()
            Dim I As Integer
            For I = 0 To DrpSearch.Items.Count - 1
                If DrpSearch.Items(I).Value = DepartID Then
                    DrpSearch.Items(I).Selected = True
                    Exit For
                End If
            Next
            ' The class list depends on the department, so it must be rebuilt before the stored
            ' class can be selected in DrpBj.
            Call InitClass(DepartID)    '初始化年级班级
            DepartID = SkyToolDBNull(TempDT.Rows(0)("SkyClass")) '班级
            DrpBj.ClearSelection()
            For I = 0 To DrpBj.Items.Count - 1
                If DrpBj.Items(I).Value = DepartID Then
                    DrpBj.Items(I).Selected = True
                    Exit For
                End If
            Next
            TxtXZ.Text = SkyToolDBNull(TempDT.Rows(0)("UserXZ"))
            TxtByxx.Text = SkyToolDBNull(TempDT.Rows(0)("SkyClass"))
            TxtXL.Text = SkyToolDBNull(TempDT.Rows(0)("UserCs"))
            TxtMZ.Text = SkyToolDBNull(TempDT.Rows(0)("UserMZ"))
            TxtInDate.Text = SkyToolDBNull(TempDT.Rows(0)("UserIn"))
            ' The mapping of TextBoxN to columns here must agree with the ArrT(N) index used for
            ' the same column in BtnOk_Click, e.g. TextBox3 is UserInD and ArrT(3) is written to
            ' UserInd.
            TextBox3.Text = SkyToolDBNull(TempDT.Rows(0)("UserInD"))
            TextBox4.Text = SkyToolDBNull(TempDT.Rows(0)("UserSex"))
            TextBox5.Text = SkyToolDBNull(TempDT.Rows(0)("UserAge"))
            TextBox6.Text = SkyToolDBNull(TempDT.Rows(0)("UserTel"))
            TextBox7.Text = SkyToolDBNull(TempDT.Rows(0)("UserEmail"))
            TextBox8.Text = SkyToolDBNull(TempDT.Rows(0)("WorkDw"))
            TextBox9.Text = SkyToolDBNull(TempDT.Rows(0)("WorkZw"))
            TextBox10.Text = SkyToolDBNull(TempDT.Rows(0)("WorkAddr"))
            TextBox11.Text = SkyToolDBNull(TempDT.Rows(0)("WorkTel"))
            TextBox12.Text = SkyToolDBNull(TempDT.Rows(0)("FamilyAddr"))
            TextBox13.Text = SkyToolDBNull(TempDT.Rows(0)("FamilyTel"))
            TextBox14.Text = SkyToolDBNull(TempDT.Rows(0)("UserZZMM"))
            TextBox15.Text = SkyToolDBNull(TempDT.Rows(0)("UserPic"))
            TextBox16.Text = SkyToolDBNull(TempDT.Rows(0)("WorkPost"))
        End If
    End Function

    ''' <summary>
    ''' If the department table returns no rows, the list is left as it was.
    ''' </summary>
    Private Sub SkyInitDepart()
        '初始化部门名称
        TName = "SkyDepartMent"
        SQL = "Select * From " & TName & "  Order by ShowID Asc"
        Dim Tempds As New DataSet
        Tempds = SkyDataCreateDs(SQL, TName)
        If Tempds.Tables(TName).Rows.Count <> 0 Then
            DrpSearch.Items.Clear()
            Dim l1 As New ListItem
            l1.Text = "请选择院系"
            ' The placeholder Value "0" is what BtnOk_Click and InitClass treat as "no department
            ' chosen".
            l1.Value = "0"
            DrpSearch.Items.Add(l1)
            Dim I As Integer
            For I = 0 To Tempds.Tables(TName).Rows.Count - 1
                l1 = New ListItem
                l1.Text = Tempds.Tables(TName).Rows(I)("SkyDepart")
                ' SkyDID becomes the item value, which InitClass uses to filter SkyClass rows.
                l1.Value = Tempds.Tables(TName).Rows(I)("SkyDID")
                DrpSearch.Items.Add(l1)
            Next
        End If
    End Sub

    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        ' Rebuilding the class list drops any class chosen before, leaving the placeholder
        ' selected.
        Dim DepartID As String = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim
        Call InitClass(DepartID)
    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        ' Xq and ArrT are fixed-index slots; each index maps to one column in the SQL text built
        ' below, so indexes must not be reused for other fields.
        Dim Xq(20), XqBj As String, Result As Single
        ' Single quotes are doubled so the value can sit inside a quoted SQL literal, e.g. O'Neil
        ' becomes O''Neil.
        Xq(1) = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Replace("'", "''")
        Xq(2) = DrpBj.Items(DrpBj.SelectedIndex).Value.Replace("'", "''")
        Xq(3) = TxtAddNum.Text.ToString.Trim(Chr(0)).Replace("'", "''")
        ' Either placeholder blocks the save: department "0", or a class value that converts to 0,
        ' which is the class placeholder.
        If Xq(1) = "0" Or CDbl(Xq(2)) = 0 Then LiteralScript.Text = SkyToolAlertMessage("必须选择学生班级等信息") : Exit Sub
        ' Numbers shorter than 7 characters are refused, e.g. "123456" stops here while "1234567"
        ' continues.
        If Xq(3).Length < 7 Then LiteralScript.Text = SkyToolAlertMessage("学生编号必须是8位") : Exit Sub
        Xq(6) = TxtXZ.Text.ToString.Trim(Chr(0)).Replace("'", "''")
        Xq(7) = TxtXL.Text.ToString.Trim(Chr(0)).Replace("'", "''")
        Xq(8) = TxtMZ.Text.ToString.Trim(Chr(0)).Replace("'", "''")
        Xq(9) = TxtInDate.Text.ToString.Trim(Chr(0)).Replace("'", "''")
        Xq(11) = DrpSearch.Items(DrpSearch.SelectedIndex).Text
        Xq(12) = TxtByxx.Text.Trim
        '获取Textbox 控件的值
        Dim ArrT(20), Sex As String
        Dim I As Integer
        Dim TT As New TextBox
        ArrT(1) = TextBox1.Text.ToString.Replace("'", "''")
        ArrT(2) = TextBox2.Text.ToString.Replace("'", "''")
        ' A blank password or name falls back to the student number.
        If ArrT(1) = "" Then ArrT(1) = Xq(3) '密码
        If ArrT(2) = "" Then ArrT(2) = Xq(3) '真实姓名
        ' For the remaining boxes, spaces are trimmed, single quotes are removed rather than
        ' doubled, and a blank value is stored as "未添".
        For I = 3 To 16
            TT = CType(Me.FindControl("TextBox" & I.ToString), TextBox)
            ArrT(I) = TT.Text.ToString.Trim(" "c).Replace("'", "")
            If ArrT(I) = "" Then ArrT(I) = "未添"
        Next
        ' The client address fills ArrT(17), which only the Insert uses, as SkyIP.
        ArrT(17) = SkyToolReplaceBadR(Request.UserHostAddress.ToString)
        '赋值结束
        Dim TName As String = "SkyStudent"    '表名
        XqBj = ""
        Sex = ""
        Dim K, N As Integer, ShowMessage As String
        N = 0
        K = 0
        Dim Teachershow As String = Xq(3)    '学号
        ' The ToolTip is empty in add mode; a non-empty, non-numeric value ends the click with no
        ' message.
        Dim ID As String = TxtAddNum.ToolTip.ToString
        If ID <> "" And Not IsNumeric(ID) Then Exit Sub
        If ID <> "" Then
            ' The ID goes into the Where clause unquoted, which relies on the numeric check above.
            XqBj = "Update " & TName & " Set "
            XqBj = XqBj & " SkyDepart='" & Xq(1) & "'"
            XqBj = XqBj & ",SkyClass='" & Xq(2) & "'"
            XqBj = XqBj & ",UserID='" & Xq(3) & "'"
            XqBj = XqBj & ",UserPwd='" & ArrT(1) & "'"
            XqBj = XqBj & ",UserName='" & ArrT(2) & "'"
            XqBj = XqBj & ",UserInd='" & ArrT(3) & "'"
            XqBj = XqBj & ",UserXZ='" & Xq(6) & "'"
            XqBj = XqBj & ",UserCS='" & Xq(7) & "'"
            XqBj = XqBj & ",UserMz='" & Xq(8) & "'"
            XqBj = XqBj & ",UserIn='" & Xq(9) & "'"
            XqBj = XqBj & ",UserSex='" & ArrT(4) & "'"
            XqBj = XqBj & ",UserAge='" & ArrT(5) & "'"
            XqBj = XqBj & ",UserTel='" & ArrT(6) & "'"
            XqBj = XqBj & ",UserEMail='" & ArrT(7) & "'"
            XqBj = XqBj & ",WorkDw='" & ArrT(8) & "'"
            XqBj = XqBj & ",WorkZw='" & ArrT(9) & "'"
            XqBj = XqBj & ",WorkAddr='" & ArrT(10) & "'"
            XqBj = XqBj & ",WorkTel='" & ArrT(11) & "'"
            XqBj = XqBj & ",FamilyAddr='" & ArrT(12) & "'"
            XqBj = XqBj & ",FamilyTel='" & ArrT(13) & "'"
            XqBj = XqBj & ",UserZZmm='" & ArrT(14) & "'"
            XqBj = XqBj & ",UserPic='" & ArrT(15) & "'"
            XqBj = XqBj & ",WorkPost='" & ArrT(16) & "'"
            XqBj = XqBj & " Where ID=" & ID
            Result = SkyDataSQLOpr(XqBj)
            ' Only a result of 0 counts as success; any other result writes the statement text to
            ' the response and ends the request, so the log and alert lines below are not reached.
            If Result = 0 Then ShowMessage = "系统提示 修改" & Xq(3) & "成功" Else ShowMessage = "系统提示 修改" & Xq(3) & "失败" : Response.Write(XqBj) : Response.End()
        Else
            ' The column list and the values appended below must stay in the same order; both hold
            ' 24 entries, ending with SkyIP and ArrT(17).
            XqBj = "Insert Into " & TName & "(SkyDepart,SkyClass,UserID,UserPwd,UserName,UserInd"
            XqBj = XqBj & ",UserXZ,UserCS,UserMz,UserIn,UserSex,"
            XqBj = XqBj & "UserAge,UserTel,UserEMail,WorkDw,WorkZw,WorkAddr,WorkTel,FamilyAddr,FamilyTel,UserZZmm,UserPic,WorkPost,SkyIP) Values('"
            XqBj = XqBj & Xq(1) & "','"
            XqBj = XqBj & Xq(2) & "','"
            XqBj = XqBj & Teachershow & "','"
            XqBj = XqBj & ArrT(1) & "','"
            XqBj = XqBj & ArrT(2) & "','"
            XqBj = XqBj & ArrT(3) & "','"
            XqBj = XqBj & Xq(6) & "','"
            XqBj = XqBj & Xq(7) & "','"
            XqBj = XqBj & Xq(8) & "','"
            XqBj = XqBj & Xq(9) & "','"
            XqBj = XqBj & ArrT(4) & "','"
            XqBj = XqBj & ArrT(5) & "','"
            XqBj = XqBj & ArrT(6) & "','"
            XqBj = XqBj & ArrT(7) & "','"
            XqBj = XqBj & ArrT(8) & "','"
            XqBj = XqBj & ArrT(9) & "','"
            XqBj = XqBj & ArrT(10) & "','"
            XqBj = XqBj & ArrT(11) & "','"
            XqBj = XqBj & ArrT(12) & "','"
            XqBj = XqBj & ArrT(13) & "','"
            XqBj = XqBj & ArrT(14) & "','"
            XqBj = XqBj & ArrT(15) & "','"
            XqBj = XqBj & ArrT(16) & "','"
            XqBj = XqBj & ArrT(17) & "')"
            Result = SkyDataSQLOpr(XqBj)
            ' A failed Insert, unlike a failed Update, still falls through to the log and the
            ' alert.
            If Result = 0 Then ShowMessage = "系统提示 增加" & Xq(3) & "成功" Else ShowMessage = "系统提示 增加" & Xq(3) & "失败"
        End If
        SkyLog = "学生信息编辑"
        ' Both branches log under the same label, with the success or failure text as detail.
        Call SkyLogInfo(SkyLog, ShowMessage)
        LiteralScript.Text = SkyToolAlertShowMess(ShowMessage, "Admin_Student.aspx")
    End Sub

    ''' <summary>
    ''' Left-pads with zeros to four characters, e.g. 7 gives "0007" and 42 gives "0042"; values of
    ''' four or more digits are returned unchanged.
    ''' </summary>
    Private Function NumTostr(ByVal I As Integer) As String
        Dim II As String
        II = I.ToString
        Select Case II.Length
            Case 1
                II = "000" & II
            Case 2
                II = "00" & II
            Case 3
                II = "0" & II
            Case 4
                II = "" & II
        End Select
        NumTostr = II
    End Function

    ''' <summary>
    ''' The list is always reset to the single "0" placeholder first, so a did of "0" leaves only
    ''' that item.
    ''' </summary>
    Private Function InitClass(ByVal did As String)
        Try
            DrpBj.Items.Clear()
            Dim l3 As New ListItem
            l3.Text = "请选择班级"
            l3.Value = "0"
            DrpBj.Items.Add(l3)
            If did = "0" Then Exit Function
            Dim TName, SQL As String, I As Integer
            TName = "SkyClass"
            ' Classes are filtered by the department's SkyDID and listed newest ID first.
            SQL = "Select * From " & TName & " Where SkyDID='" & did.Replace("'", "''") & "' Order by ID Desc"
            Dim Tempds As New DataSet
            Tempds = SkyDataCreateDs(SQL, TName)
            For I = 0 To Tempds.Tables(TName).Rows.Count - 1
                l3 = New ListItem
                l3.Text = Tempds.Tables(TName).Rows(I)("SkyCName")
                l3.Value = Tempds.Tables(TName).Rows(I)("SkyCID")
                DrpBj.Items.Add(l3)
            Next
        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage("加载班级列表失败")
        End Try
    End Function

    ''' <summary>
    ''' Selecting a class overwrites whatever was typed in the number box with the class's SkyCID
    ''' value; the placeholder puts "0" there.
    ''' </summary>
    Private Sub DrpBj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpBj.SelectedIndexChanged
        Dim Xq, Result As String
        Xq = DrpBj.Items(DrpBj.SelectedIndex).Value
        TxtAddNum.Text = Xq
    End Sub
End Class
