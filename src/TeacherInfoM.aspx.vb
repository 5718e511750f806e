Imports System.Data.OleDb
Imports System.Object
Imports System.Web.UI.WebControls

''' <summary>
''' Page that shows one teacher record from the SkyTeacher table and saves edits or a new record
''' back to it. The database, session, logging and alert helpers it calls come from the inherited
''' PriteTecSoft.
''' </summary>
Public Class TeacherInfoM
    Inherits PriteTecSoft

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    ''' <summary>
    ''' Department list. Item values are SkyDID keys, and the first item is a placeholder whose
    ''' value is "0".
    ''' </summary>
    Protected WithEvents DrpSearch As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' Teacher number box. When a record is loaded, its ToolTip holds that row's numeric ID, and
    ''' BtnOk_Click reads it to choose between update and insert.
    ''' </summary>
    Protected WithEvents TxtAddNum As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtXZ As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtXL As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtMZ As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtInDate As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnOk As System.Web.UI.WebControls.Button
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents TxtByxx As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' TextBox1 to TextBox16 map to fixed columns. BtnOk_Click finds TextBox3 to TextBox16 by
    ''' building the name as a string, so renaming any of them breaks saving.
    ''' </summary>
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

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '必需的设计器支持
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' All setup runs only on the first request. Postbacks rely on the controls keeping the values
    ''' and list items set here.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then
            Call SkySQLErrorInit()
        End If
        If Page.IsPostBack = False Then
            Call SkyUserJWCLogin()
            Me.TxtInDate.Attributes.Add("onclick", "ShowCalendar(this.id);")
            Me.TextBox5.Attributes.Add("onclick", "ShowCalendar(this.id);")
            ' The Save button runs the client-side SkyTeacherreg check first. If that script
            ' returns false, the postback and BtnOk_Click do not run.
            Me.BtnOk.Attributes.Add("onclick", "return SkyTeacherreg()")

            ' The department list is filled before InitTeacherInfo runs, because InitTeacherInfo
            ' selects the teacher's department by matching against these item values.
            Call SkyInitDepart()
            Dim SkyTeacherID As String
            SkyTeacherID = Session(SkyUserID)
            ' Users of type 1 or 3 are sent to other pages. Response.Redirect(url) ends the
            ' current response, so the code below runs only for other user types.
            If Session(SkyUserType) = 1 Then
                Response.Redirect("StudentMInfo.aspx")
            ElseIf Session(SkyUserType) = 3 Then
                Response.Redirect("admin_power.aspx")
            End If
            ' With no user ID in session, the form stays empty and the ToolTip stays blank, so
            ' saving takes the insert path.
            If SkyTeacherID <> "" Then
                Call InitTeacherInfo(SkyTeacherID)
                '更改标签为修改
                Me.BtnOk.Text = "确认修改"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the row whose UserID equals the lowercased ID, with quotes doubled for the SQL
    ''' literal. If no row is found, the form is left untouched. The function returns nothing
    ''' useful.
    ''' </summary>
    Private Function InitTeacherInfo(ByVal ID As String)
        Dim TName As String = "SkyTeacher"
        Dim Sql As String = "Select * from " & TName & " Where UserID='" & ID.ToLower.Replace("'", "''") & "'"
        Dim myDT As DataTable
        Dim UserXZ As String
        Dim I As Integer
        myDT = New DataTable
        myDT = Me.SkyDataCreateDT(Sql, TName)
        If myDT.Rows.Count = 0 Then
        Else
            Me.TxtAddNum.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("UserID"))
            ' Storing the row ID in the ToolTip is what switches BtnOk_Click to the update path on
            ' the next postback.
            Me.TxtAddNum.ToolTip = Me.SkyToolDBNull(myDT.Rows(0).Item("ID"))
            ' The teacher number and department are locked while editing an existing record.
            Me.TxtAddNum.ReadOnly = True
            Me.DrpSearch.Enabled = False
            Me.TextBox1.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("UserPwd"))
            Me.TextBox2.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("UserName"))
            UserXZ = Me.SkyToolDBNull(myDT.Rows(0).Item("SkyDepart"))
            ' The selection is cleared first so that only the matched item ends up selected. If no
            ' value matches, a DropDownList falls back to its first item, which is the "0"
            ' placeholder.
            Me.DrpSearch.ClearSelection()
            For I = 0 To Me.DrpSearch.Items.Count - 1
                If Me.DrpSearch.Items(I).Value = UserXZ Then
                    Me.DrpSearch.Items(I).Selected = True
                    Exit For
                End If
            Next
            Me.TxtXZ.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("UserXZ"))

            Me.TxtByxx.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("SkyClass"))
            Me.TxtXL.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("UserCs"))
            Me.TxtMZ.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("UserMZ"))
            Me.TxtInDate.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("UserIn"))
            ' TextBox3 carries the UserInD column, which BtnOk_Click writes back as UserInd.
            Me.TextBox3.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("UserInD"))
            Me.TextBox4.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("UserSex"))
            ' TextBox5 holds UserAge. It is also the box wired to the calendar popup in Page_Load.
            Me.TextBox5.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("UserAge"))
            Me.TextBox6.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("UserTel"))
            Me.TextBox7.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("UserEmail"))
            Me.TextBox8.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("WorkDw"))
            Me.TextBox9.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("WorkZw"))
            Me.TextBox10.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("WorkAddr"))
            Me.TextBox11.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("WorkTel"))
            Me.TextBox12.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("FamilyAddr"))
            Me.TextBox13.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("FamilyTel"))
            Me.TextBox14.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("UserZZMM"))
            Me.TextBox15.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("UserPic"))
            Me.TextBox16.Text = Me.SkyToolDBNull(myDT.Rows(0).Item("WorkPost"))
        End If
    End Function


    ''' <summary>
    ''' Fills the department list ordered by ShowID. TName and SQL here are not locals; this method
    ''' assigns the inherited members of those names.
    ''' </summary>
    Private Sub SkyInitDepart()
        Dim myDS As DataSet
        Dim I As Integer
        TName = "SkyDepartMent"
        SQL = "Select * From " & TName & "  Order by ShowID Asc"
        myDS = New DataSet
        myDS = SkyDataCreateDs(SQL, TName)
        ' With no department rows, the list is left as it was.
        If myDS.Tables(TName).Rows.Count = 0 Then
        Else
            Me.DrpSearch.Items.Clear()
            ' The placeholder value "0" is the one that DrpSearch_SelectedIndexChanged ignores.
            Dim Listitem As New ListItem()
            Listitem.Text = "请选择院系"
            Listitem.Value = "0"
            Me.DrpSearch.Items.Add(Listitem)
            For I = 0 To myDS.Tables(TName).Rows.Count - 1
                Listitem = New ListItem()
                Listitem.Text = myDS.Tables(TName).Rows(I).Item("SkyDepart")
                Listitem.Value = myDS.Tables(TName).Rows(I).Item("SkyDID")

                Me.DrpSearch.Items.Add(Listitem)
            Next
        End If
    End Sub

    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        ' Picking a real department copies its SkyDID into the teacher number box as the starting
        ' value. Choosing the placeholder leaves the box as it is.
        Dim WorkDePartId As String = Me.DrpSearch.Items(Me.DrpSearch.SelectedIndex).Value.Trim
        '生成教师编号
        If WorkDePartId <> "0" Then
            Me.TxtAddNum.Text = WorkDePartId
        End If
    End Sub

    ''' <summary>
    ''' Collects the form into two arrays: SC for the department, class and short fields, and TC for
    ''' the password, name and TextBox3 to TextBox16. It then updates the row by ID when the ToolTip
    ''' holds one, or inserts a new row otherwise. Finally it shows the outcome in a script alert.
    ''' </summary>
    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Dim SC(20) As String
        ' A single quote in a value is doubled so it stays inside the quoted SQL literal. For
        ' example, O'Neil becomes O''Neil.
        SC(1) = Me.DrpSearch.Items(Me.DrpSearch.SelectedIndex).Value.Replace("'", "''")
        SC(2) = Me.TxtByxx.Text.Trim.Replace("'", "''")
        SC(3) = Me.TxtAddNum.Text.ToString.Trim("").Replace("'", "''")
        ' Any teacher number shorter than seven characters stops the save here. For example,
        ' "123456" is rejected and "1234567" passes.
        If SC(3).Length < 7 Then
            LiteralScript.Text = SkyToolAlertMessage("教师编号必须是8位")
            Exit Sub
        End If
        SC(6) = Me.TxtXZ.Text.ToString.Trim("").Replace("'", "''")
        SC(7) = Me.TxtXL.Text.ToString.Trim("").Replace("'", "''")
        SC(8) = Me.TxtMZ.Text.ToString.Trim("").Replace("'", "''")
        SC(9) = Me.TxtInDate.Text.ToString.Trim("").Replace("'", "''")
        SC(11) = Me.DrpSearch.Items(Me.DrpSearch.SelectedIndex).Text
        SC(12) = Me.TxtByxx.Text.Trim
        Dim TC(20) As String
        Dim TB As TextBox
        TB = New TextBox
        TC(1) = Me.TextBox1.Text.ToString.Replace("'", "''")
        TC(2) = Me.TextBox2.Text.ToString.Replace("'", "''")
        ' A blank password or name defaults to the teacher number. For example, teacher 20230015
        ' with an empty password gets "20230015".
        If TC(1) = "" Then TC(1) = SC(3)
        If TC(2) = "" Then TC(2) = SC(3)
        For J As Integer = 3 To 16
            TB = Me.FindControl("TextBox" & J.ToString)
            ' Unlike the fields above, these values have single quotes removed entirely and only
            ' spaces trimmed. FindControl returns Nothing if a box is missing, which would fail on
            ' .Text.
            TC(J) = TB.Text.ToString.Trim(" ").Replace("'", "")
            ' A blank optional field is stored as the placeholder text 未添, not as an empty string.
            If TC(J) = "" Then TC(J) = "未添"
        Next
        ' TC(17) is the client address. Only the insert path writes it, into SkyIP.
        TC(17) = Me.SkyToolReplaceBadR(Request.UserHostAddress.ToString)
        Dim TName, SQL, Info, ID, UserID As String
        Dim Status As Single
        TName = "SkyTeacher"
        SQL = ""
        Info = ""
        UserID = SC(3)
        ID = TxtAddNum.ToolTip.ToString
        If ID <> "" Then
            ' NumberStyles.None accepts digits only. "42" parses, but " 42" or "-1" throws a
            ' FormatException, which is not caught here. The ID is appended unquoted, so only
            ' digits reach the SQL.
            ID = Long.Parse(ID, System.Globalization.NumberStyles.None).ToString
            SQL = "Update " & TName & " Set "
            SQL = SQL & " SkyDepart='" & SC(1) & "'"
            SQL = SQL & ",SkyClass='" & SC(2) & "'"
            SQL = SQL & ",UserID='" & SC(3) & "'"
            SQL = SQL & ",UserPwd='" & TC(1) & "'"
            SQL = SQL & ",UserName='" & TC(2) & "'"
            SQL = SQL & ",UserInd='" & TC(3) & "'"
            SQL = SQL & ",UserXZ='" & SC(6) & "'"
            SQL = SQL & ",UserCS='" & SC(7) & "'"
            SQL = SQL & ",UserMz='" & SC(8) & "'"
            SQL = SQL & ",UserIn='" & SC(9) & "'"
            SQL = SQL & ",UserSex='" & TC(4) & "'"
            SQL = SQL & ",UserAge='" & TC(5) & "'"
            SQL = SQL & ",UserTel='" & TC(6) & "'"
            SQL = SQL & ",UserEMail='" & TC(7) & "'"
            SQL = SQL & ",WorkDw='" & TC(8) & "'"
            SQL = SQL & ",WorkZw='" & TC(9) & "'"
            SQL = SQL & ",WorkAddr='" & TC(10) & "'"
            SQL = SQL & ",WorkTel='" & TC(11) & "'"
            SQL = SQL & ",FamilyAddr='" & TC(12) & "'"
            SQL = SQL & ",FamilyTel='" & TC(13) & "'"
            SQL = SQL & ",UserZZmm='" & TC(14) & "'"
            SQL = SQL & ",UserPic='" & TC(15) & "'"
            SQL = SQL & ",WorkPost='" & TC(16) & "'"
            SQL = SQL & " Where ID=" & ID & ""
            ' A status of 0 from SkyDataSQLOpr counts as success. Any other value is reported as
            ' failure.
            Status = Me.SkyDataSQLOpr(SQL)
            If Status = 0 Then
                Info = "系统提示 修改" & SC(3) & "成功"
            Else
                Info = "系统提示 修改" & SC(3) & "失败"
            End If
        Else
            '新用户
            SQL = "Insert Into " & TName & "(SkyDepart,SkyClass,UserID,UserPwd,UserName,UserInd"
            SQL = SQL & ",UserXZ,UserCS,UserMz,UserIn,UserSex,"
            ' The 24 column names and the 24 values must stay in the same order. Values go SC(1),
            ' SC(2), UserID, TC(1) to TC(3), SC(6) to SC(9), TC(4) to TC(16), then TC(17) for
            ' SkyIP.
            SQL = SQL & "UserAge,UserTel,UserEMail,WorkDw,WorkZw,WorkAddr,WorkTel,FamilyAddr,FamilyTel,UserZZmm,UserPic,WorkPost,SkyIP) Values('" & SC(1) & "','" & SC(2) & "','" & UserID & "','" & TC(1) & "','" & TC(2) & "','" & TC(3) & "','" & SC(6) & "','" & SC(7) & "','" & SC(8) & "','" & SC(9) & "','" & TC(4) & "','" & TC(5) & "','" & TC(6) & "','" & TC(7) & "','" & TC(8) & "','" & TC(9) & "','" & TC(10) & "','" & TC(11) & "','" & TC(12) & "','" & TC(13) & "','" & TC(14) & "','" & TC(15) & "','" & TC(16) & "','" & TC(17) & "')"
            Status = Me.SkyDataSQLOpr(SQL)
            If Status = 0 Then
                Info = "系统提示 增加" & SC(3) & "成功"
            Else
                Info = "系统提示 增加" & SC(3) & "失败"
            End If
        End If
        ' The application-wide SkyTeacher entry is cleared after every save attempt, whether it
        ' succeeded or failed.
        Application("SkyTeacher") = Nothing
        Call SkyLogInfo("教师信息修改", "info=" & Info.ToString)
        ' The alert shows the result and then sends the browser back to the current URL.
        LiteralScript.Text = Me.SkyToolAlertShowMess(Info, SkyToolCurrentUrl())
    End Sub
    ''' <summary>
    ''' Left-pads a number to four digits. For example, 7 gives "0007" and 42 gives "0042". A value
    ''' with five or more digits matches no Case and comes back unchanged.
    ''' </summary>
    Private Function NumTostr(ByVal I As Integer) As String
        Dim TSTR As String
        TSTR = I.ToString
        Select Case TSTR.Length
            Case 1
                TSTR = "000" & TSTR
            Case 2
                TSTR = "00" & TSTR
            Case 3
                TSTR = "0" & TSTR
            Case 4
                TSTR = TSTR
        End Select
        Return TSTR
    End Function
End Class
