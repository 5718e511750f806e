''' <summary>
''' Lets a signed-in user add a new student record or edit the one tied to the session user ID,
''' using a department list, a dependent class list and a set of text fields. On the first request
''' Page_Load checks the user, wires client-side handlers and fills the departments. If the session
''' holds an ID, InitTeacherInfo loads that row into the form and stores the original ID in
''' TxtAddNum.ToolTip. Picking a department rebuilds the class list through InitClass. BtnOk_Click
''' then issues an UPDATE keyed on that ToolTip, or an INSERT when the ToolTip is empty.
''' </summary>
Public Class StudentMInfo
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SkySQLErrorInit runs once, on the initial request, before the user check and the list
        ' setup below.
        If Page.IsPostBack = False Then SkySQLErrorInit()
        If Page.IsPostBack = False Then
            SkyJudgeSoftUserOK()
            ' Both date-like boxes open the page's ShowCalendar script on click; TextBox5 is the
            ' one read and written as the UserAge column.
            TxtInDate.Attributes.Add("onclick", "ShowCalendar(this.id);")
            TextBox5.Attributes.Add("onclick", "ShowCalendar(this.id);")
            ' The click handler returns SkyStudent()'s result, so a false from that client check
            ' cancels the postback and BtnOk_Click never runs.
            BtnOk.Attributes.Add("onclick", "return SkyStudent();")
            SkyInitDepart()
            ' CStr of a missing session entry yields "", which keeps the page in add mode.
            Dim ID = CStr(Session(SkyUserID))
            If ID <> "" Then
                InitTeacherInfo(ID)
                ' Only the caption changes here; BtnOk_Click chooses update or insert from
                ' TxtAddNum.ToolTip, not from this text.
                BtnOk.Text = "确认修改"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal, e.g. O'Neil becomes
    ''' O''Neil; Nothing becomes "".
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' 加载信息
    ''' </summary>
    ''' <param name="ID"></param>
    ''' <remarks></remarks>
    Private Function InitTeacherInfo(ByVal ID As String)
        Dim SQL As String
        Dim TName As String = "SkyStudent"
        Dim TxtClass As String
        ' The ID is lowercased for the lookup, and that same lowercased value is stored in the
        ' ToolTip as the later WHERE key.
        SQL = "Select * from " & TName & " Where UserID='" & SqlText(ID.ToLower) & "'"
        Dim Dt As New DataTable
        Dt = SkyDataCreateDT(SQL, TName)
        ' With no matching row the form stays blank and the ToolTip stays empty, so a later save
        ' inserts instead of updating.
        If Dt.Rows.Count = 0 Then Exit Function
        TxtAddNum.Text = SkyToolDBNull(Dt.Rows(0).Item("UserID"))
        ' The original ID is kept apart from the editable text box, so changing TxtAddNum on save
        ' rewrites UserID on the same row rather than adding one.
        TxtAddNum.ToolTip = ID.ToLower
        DrpSearch.Enabled = False
        TextBox1.Text = SkyToolDBNull(Dt.Rows(0).Item("UserPwd"))
        TextBox2.Text = SkyToolDBNull(Dt.Rows(0).Item("UserName"))
        TxtClass = SkyToolDBNull(Dt.Rows(0).Item("SkyDepart"))
        DrpSearch.ClearSelection()
        ' Selects the first item whose value equals the stored department ID; if none matches,
        ' nothing is selected after ClearSelection.
        For i = 0 To DrpSearch.Items.Count - 1                  ''选中指定owner
            If DrpSearch.Items(i).Value = TxtClass Then
                DrpSearch.Items(i).Selected = True
                Exit For
            End If
        Next
        ' The class list must be rebuilt for this department before the class is selected, because
        ' InitClass clears DrpBj.
        InitClass(TxtClass)
        ' TxtClass is reused, now holding the stored class ID.
        TxtClass = SkyToolDBNull(Dt.Rows(0).Item("SkyClass"))
        DrpBj.ClearSelection()
        For i = 0 To DrpBj.Items.Count - 1                  ''选中指定owner
            If DrpBj.Items(i).Value = TxtClass Then
                DrpBj.Items(i).Selected = True
                Exit For
            End If
        Next
        DrpBj.Enabled = False
        TxtXZ.Text = SkyToolDBNull(Dt.Rows(0).Item("UserXZ"))
        ' TxtByxx shows the SkyClass column; BtnOk_Click copies it into StrArray(12), which
        ' neither SQL statement reads.
        TxtByxx.Text = SkyToolDBNull(Dt.Rows(0).Item("SkyClass"))
        TxtXL.Text = SkyToolDBNull(Dt.Rows(0).Item("UserCs"))
        TxtMZ.Text = SkyToolDBNull(Dt.Rows(0).Item("UserMZ"))
        TxtInDate.Text = SkyToolDBNull(Dt.Rows(0).Item("UserIn"))
        ' TextBox3 to TextBox16 map in order to the columns BtnOk_Click reads back by number
        ' through FindControl, so their numbering must stay aligned with StrExtArray(3) to (16).
        TextBox3.Text = SkyToolDBNull(Dt.Rows(0).Item("UserInD"))
        TextBox4.Text = SkyToolDBNull(Dt.Rows(0).Item("UserSex"))
        TextBox5.Text = SkyToolDBNull(Dt.Rows(0).Item("UserAge"))
        TextBox6.Text = SkyToolDBNull(Dt.Rows(0).Item("UserTel"))
        TextBox7.Text = SkyToolDBNull(Dt.Rows(0).Item("UserEmail"))
        TextBox8.Text = SkyToolDBNull(Dt.Rows(0).Item("WorkDw"))
        TextBox9.Text = SkyToolDBNull(Dt.Rows(0).Item("WorkZw"))
        TextBox10.Text = SkyToolDBNull(Dt.Rows(0).Item("WorkAddr"))
        TextBox11.Text = SkyToolDBNull(Dt.Rows(0).Item("WorkTel"))
        TextBox12.Text = SkyToolDBNull(Dt.Rows(0).Item("FamilyAddr"))
        TextBox13.Text = SkyToolDBNull(Dt.Rows(0).Item("FamilyTel"))
        TextBox14.Text = SkyToolDBNull(Dt.Rows(0).Item("UserZZMM"))
        TextBox15.Text = SkyToolDBNull(Dt.Rows(0).Item("UserPic"))
        TextBox16.Text = SkyToolDBNull(Dt.Rows(0).Item("WorkPost"))
    End Function

    Private Sub SkyInitDepart()
        TName = "SkyDepartMent"
        SQL = "Select * From " & TName & "  Order by ShowID Asc"
        Dim Ds As New DataSet
        Ds = SkyDataCreateDs(SQL, TName)
        ' An empty department table returns before Clear, leaving whatever items the list already
        ' had.
        If Ds.Tables(TName).Rows.Count = 0 Then Exit Sub
        DrpSearch.Items.Clear()
        Dim i As Integer
        Dim newi As New ListItem
        newi.Text = "请选择院系"
        ' The "0" value marks the placeholder; InitClass and BtnOk_Click both treat "0" as no
        ' department chosen.
        newi.Value = "0"
        DrpSearch.Items.Add(newi)
        For i = 0 To Ds.Tables(TName).Rows.Count - 1
            newi = New ListItem
            newi.Text = CStr(Ds.Tables(TName).Rows(i).Item("SkyDepart"))
            newi.Value = CStr(Ds.Tables(TName).Rows(i).Item("SkyDID"))
            DrpSearch.Items.Add(newi)
        Next
    End Sub

    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        Dim TxtSearch As String = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim()                 ''部门编号
        ' Choosing the placeholder leaves only the class placeholder, because InitClass stops at
        ' "0".
        InitClass(TxtSearch)
    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        ' Both arrays run 0 to 20 and are used from index 1; several slots are never filled and
        ' stay Nothing.
        Dim StrArray(20), StrExtArray(20) As String
        StrArray(1) = DrpSearch.Items(DrpSearch.SelectedIndex).Value                    ''院系编号
        StrArray(2) = DrpBj.Items(DrpBj.SelectedIndex).Value                            ''班级编号
        StrArray(3) = TxtAddNum.Text.ToString.Trim(Chr(0))                                    ''学号用户名
        ' Either list left on its "0" placeholder blocks the save with an alert.
        If StrArray(1) = "0" Or StrArray(2) = 0 Then
            LiteralScript.Text = SkyToolAlertMessage("必须选择学生班级等信息")
            Exit Sub
        End If
        ' IDs shorter than 7 characters are refused.
        If StrArray(3).Length < 7 Then
            LiteralScript.Text = SkyToolAlertMessage("学生编号必须是8位")
            Exit Sub
        End If
        StrArray(6) = TxtXZ.Text.ToString.Trim(Chr(0))                            ''学制
        StrArray(7) = TxtXL.Text.ToString.Trim(Chr(0))                            ''学历
        StrArray(8) = TxtMZ.Text.ToString.Trim(Chr(0))                            ''名族
        StrArray(9) = TxtInDate.Text.ToString.Trim(Chr(0))
        StrArray(11) = DrpSearch.Items(DrpSearch.SelectedIndex).Text            ''院系名称
        StrArray(12) = TxtByxx.Text.Trim                                        ''毕业学校
        Dim i As Integer                                                                ''用于循环
        Dim Txt As New TextBox
        StrExtArray(1) = TextBox1.Text.ToString                             ''用户密码
        StrExtArray(2) = TextBox2.Text.ToString                             ''用户名称
        ' A blank password or name falls back to the student ID.
        If StrExtArray(1) = "" Then StrExtArray(1) = StrArray(3)
        If StrExtArray(2) = "" Then StrExtArray(2) = StrArray(3)
        ' Finds TextBox3 to TextBox16 by ID, trims spaces, strips apostrophes, and stores "未添" for
        ' any blank entry.
        For i = 3 To 16
            Txt = CType(Me.FindControl("TextBox" & i.ToString()), TextBox)
            StrExtArray(i) = Txt.Text.ToString.Trim(" ").Replace("'", "")
            If StrExtArray(i) = "" Then StrExtArray(i) = "未添"
        Next
        ' The client IP is written only by the INSERT branch, into SkyIP.
        StrExtArray(17) = SkyToolReplaceBadR(Request.UserHostAddress.ToString) ''用户登录IP
        Dim SQLString, TmpString, TName, TxtID As String
        TName = "SkyStudent"
        SQLString = ""                                              ''清除SQL语句存储变量
        TmpString = ""
        Dim RSResult, IsOk As Single
        Dim ISExist As Integer = 0
        Dim Nos As Integer
        TxtID = StrArray(3)
        ' An empty ToolTip means no record was loaded, which selects the INSERT branch below.
        Dim FFF As String = TxtAddNum.ToolTip.ToString()
        ' Escaping runs after validation and over every slot; SqlText turns the unfilled Nothing
        ' slots into "".
        For i = 1 To 20
            StrArray(i) = SqlText(StrArray(i))
        Next
        For i = 1 To 17
            StrExtArray(i) = SqlText(StrExtArray(i))
        Next
        TxtID = SqlText(TxtID)
        Dim WhereID As String = SqlText(FFF)
        If FFF <> "" Then
            SQLString = "Update " & TName & " Set "
            ' The UPDATE sets neither SkyClass nor SkyIP, so those keep their stored values when
            ' editing.
            SQLString = SQLString & " SkyDepart='" & StrArray(1) & "'"
            SQLString = SQLString & ",UserID='" & StrArray(3) & "'"
            SQLString = SQLString & ",UserPwd='" & StrExtArray(1) & "'"
            SQLString = SQLString & ",UserName='" & StrExtArray(2) & "'"
            SQLString = SQLString & ",UserInd='" & StrExtArray(3) & "'"
            SQLString = SQLString & ",UserXZ='" & StrArray(6) & "'"
            SQLString = SQLString & ",UserCS='" & StrArray(7) & "'"
            SQLString = SQLString & ",UserMz='" & StrArray(8) & "'"
            SQLString = SQLString & ",UserIn='" & StrArray(9) & "'"
            SQLString = SQLString & ",UserSex='" & StrExtArray(4) & "'"
            SQLString = SQLString & ",UserAge='" & StrExtArray(5) & "'"
            SQLString = SQLString & ",UserTel='" & StrExtArray(6) & "'"
            SQLString = SQLString & ",UserEMail='" & StrExtArray(7) & "'"
            SQLString = SQLString & ",WorkDw='" & StrExtArray(8) & "'"
            SQLString = SQLString & ",WorkZw='" & StrExtArray(9) & "'"
            SQLString = SQLString & ",WorkAddr='" & StrExtArray(10) & "'"
            SQLString = SQLString & ",WorkTel='" & StrExtArray(11) & "'"
            SQLString = SQLString & ",FamilyAddr='" & StrExtArray(12) & "'"
            SQLString = SQLString & ",FamilyTel='" & StrExtArray(13) & "'"
            SQLString = SQLString & ",UserZZmm='" & StrExtArray(14) & "'"
            SQLString = SQLString & ",UserPic='" & StrExtArray(15) & "'"
            SQLString = SQLString & ",WorkPost='" & StrExtArray(16) & "'"
            ' Matches on the lowercased original ID from the ToolTip, not on the possibly edited
            ' TxtAddNum value.
            SQLString = SQLString & " Where UserID='" & WhereID & "'"
            IsOk = SkyDataSQLOpr(SQLString)
            ' SkyDataSQLOpr returning 0 counts as success here; any other value reports failure.
            If IsOk = 0 Then TmpString = "系统提示 修改" & StrArray(3) & "成功" Else TmpString = "系统提示 修改" & StrArray(3) & "失败"
        Else
            ' Columns and values are listed in the same order, 24 of each, ending with SkyClass
            ' and SkyIP taken from StrArray(2) and StrExtArray(17).
            SQLString = "Insert Into " & TName & "(SkyDepart,SkyClass,UserID,UserPwd,UserName,UserInd"     ''SQL语句
            SQLString = SQLString & ",UserXZ,UserCS,UserMz,UserIn,UserSex,"
            SQLString = SQLString & "UserAge,UserTel,UserEMail,WorkDw,WorkZw,WorkAddr,WorkTel,FamilyAddr,FamilyTel,UserZZmm,UserPic,WorkPost,SkyIP) Values('"
            SQLString = SQLString & StrArray(1) & "','" & StrArray(2) & "','" & TxtID & "','" & StrExtArray(1) & "','" & StrExtArray(2) & "','" & StrExtArray(3)
            SQLString = SQLString & "','" & StrArray(6) & "','" & StrArray(7) & "','" & StrArray(8) & "','" & StrArray(9)
            SQLString = SQLString & "','" & StrExtArray(4) & "','" & StrExtArray(5) & "','" & StrExtArray(6) & "','" & StrExtArray(7) & "','" & StrExtArray(8) & "','" & StrExtArray(9) & "','" & StrExtArray(10)
            SQLString = SQLString & "','" & StrExtArray(11) & "','" & StrExtArray(12) & "','" & StrExtArray(13) & "','" & StrExtArray(14) & "','" & StrExtArray(15) & "','" & StrExtArray(16) & "','" & StrExtArray(17) & "')"
            IsOk = SkyDataSQLOpr(SQLString)
            If IsOk = 0 Then TmpString = "系统提示 增加" & StrArray(3) & "成功" Else TmpString = "系统提示 增加" & StrArray(3) & "失败"
        End If
        ' The result message goes out as script together with the current URL from
        ' SkyToolCurrentUrl.
        LiteralScript.Text = CStr(SkyToolAlertShowMess(TmpString, SkyToolCurrentUrl()))
    End Sub

    ''' <summary>
    ''' Left-pads a number to four digits: 7 gives "0007" and 42 gives "0042", while five or more
    ''' digits come back unchanged.
    ''' </summary>
    Private Function NumTostr(ByVal I As Integer) As String
        NumTostr = I.ToString
        Select Case NumTostr.Length
            Case 1
                NumTostr = "000" & NumTostr
            Case 2
                NumTostr = "00" & NumTostr
            Case 3
                NumTostr = "0" & NumTostr
            Case 4
                NumTostr = "" & NumTostr
        End Select
    End Function

    ''' <summary>
    ''' Always resets DrpBj to its "0" placeholder first, then adds that department's classes with
    ''' the highest ID first.
    ''' </summary>
    Private Function InitClass(ByVal did As String)
        Try
            DrpBj.Items.Clear()
            Dim newi As New ListItem
            newi.Text = "请选择班级"
            newi.Value = "0"
            DrpBj.Items.Add(newi)
            If did = "0" Then Exit Function
            Dim tablename As String = "SkyClass"
            Dim strSql As String = "Select * From " & tablename & " Where SkyDID='" & SqlText(did) & "' Order by ID Desc"
            Dim ds As New DataSet
            ds = SkyDataCreateDs(strSql, tablename)
            Dim NumI As Integer
            For NumI = 0 To ds.Tables(tablename).Rows.Count - 1
                newi = New ListItem
                newi.Text = CStr(ds.Tables(tablename).Rows(NumI).Item("SkyCName"))
                newi.Value = CStr(ds.Tables(tablename).Rows(NumI).Item("SkyCID"))
                DrpBj.Items.Add(newi)
            Next
        Catch ex As Exception
            ' On any error the list keeps the placeholder plus whatever rows were added before the
            ' failure.
            LiteralScript.Text = SkyToolAlertMessage("加载班级列表失败")
        End Try
    End Function

    Private Sub DrpBj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpBj.SelectedIndexChanged
        Dim TxtSearch As String = DrpBj.Items(DrpBj.SelectedIndex).Value                   ''班级编号
        ' Picking a class writes its ID into the student ID box as a starting value for the new
        ' number.
        TxtAddNum.Text = TxtSearch
    End Sub
End Class
