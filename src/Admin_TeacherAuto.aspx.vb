Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Partial Public Class Admin_TeacherAuto
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Batch-creates teacher accounts. On first load the page wires its client scripts and fills
    ''' the department list. Choosing a department copies its ID into the number-prefix box.
    ''' Clicking OK inserts one SkyTeacher row for each number from the start box to the end box;
    ''' each ID is the prefix plus a zero-padded number and also serves as password, name and
    ''' UserInd. The results are counted, logged and shown in an alert that redirects to
    ''' Admin_Teacher.aspx.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '如果使用代码隐藏，请将以下代码行放入 Page 的构造函数中
        '设计的 ASP.NET Web 窗体
        InitializeComponent()
    End Sub

#End Region
    '=============================================================================
    '页面初始化  
    '============================================================================= 
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' All setup runs only on the first request, so postbacks keep the user's dropdown choice
        ' and typed values.
        If Not Page.IsPostBack Then
            If Not Page.IsPostBack Then '初始化
                SkySQLErrorInit()
            End If
            If Not Page.IsPostBack Then '初始化
                '对控件的属性设置
                TxtInDate.Attributes.Add("onclick", "ShowCalendar(this.id);")  '---打开选择时间
                ' The button posts back only if the client function SkyTeacher() does not return
                ' false.
                BtnOk.Attributes.Add("onclick", "return SkyTeacher()") '---验证输入合法性
                SkyInitDepart()
            End If
        End If
    End Sub
    '=============================================================================
    '初始化系别号码
    '============================================================================= 
    Private Sub SkyInitDepart()
        TName = "SkyDepartMent"
        SQL = "Select * From " & TName & " " & _
              " Order by ShowID Asc"

        Dim DsT As New DataSet
        DsT = SkyDataCreateDs(SQL, TName)
        Dim I As Integer
        ' When the department table has no rows, the dropdown is left as it was rather than
        ' cleared.
        If DsT.Tables(TName).Rows.Count <> 0 Then
            DrpSearch.Items.Clear()
            Dim LstNew As New ListItem
            ' The placeholder's value "0" is the one the selection handler skips.
            LstNew.Text = "请选择院系"
            LstNew.Value = "0"
            DrpSearch.Items.Add(LstNew)
            For I = 0 To DsT.Tables(TName).Rows.Count - 1
                LstNew = New ListItem
                LstNew.Text = DsT.Tables(TName).Rows(I)("SkyDepart")
                LstNew.Value = DsT.Tables(TName).Rows(I)("SkyDID")
                DrpSearch.Items.Add(LstNew)
            Next
        End If

    End Sub
    '=============================================================================
    '系别改变
    '============================================================================= 
    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        Dim DType As String
        DType = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim()
        ' Picking the placeholder leaves the prefix box unchanged.
        If DType <> "0" Then
            TxtAddNum.Text = DType
        End If
        Dim Xname, Inum, Pwd As String

    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Dim SkyUserAdd(20) As String
        SkyUserAdd(1) = DrpSearch.Items(DrpSearch.SelectedIndex).Value
        SkyUserAdd(2) = TxtByxx.Text.Trim()
        ' Trim(Chr(0)) strips only NUL characters, so surrounding spaces stay in the prefix and
        ' numbers.
        SkyUserAdd(3) = TxtAddNum.Text.ToString.Trim(Chr(0))
        SkyUserAdd(4) = TxtSNum.Text.ToString.Trim(Chr(0))
        SkyUserAdd(5) = TxtENum.Text.ToString.Trim(Chr(0))
        SkyUserAdd(6) = TxtXZ.Text.ToString.Trim(Chr(0))
        SkyUserAdd(7) = TxtXL.Text.ToString.Trim(Chr(0))
        SkyUserAdd(8) = TxtMZ.Text.ToString.Trim(Chr(0))
        SkyUserAdd(9) = TxtInDate.Text.ToString.Trim(Chr(0))

        SkyUserAdd(11) = DrpSearch.Items(DrpSearch.SelectedIndex).Text
        SkyUserAdd(12) = TxtByxx.Text.Trim()
        Dim TName, SQL, InNum, MessAll As String '教师信息添加   
        TName = "SkyTeacher"
        SQL = ""
        MessAll = ""
        Dim SuccNum, ErrNum As Integer
        Dim I, J As Single
        SuccNum = 0 : ErrNum = 0
        ' The arrays are indexed directly by J, so they hold at least 1000 slots or up to the end
        ' number, whichever is larger; CInt throws if the end box is not numeric.
        Dim SkyLIDUser(Math.Max(1000, CInt(SkyUserAdd(5)))), SkyLInfo(Math.Max(1000, CInt(SkyUserAdd(5)))) As String
        ' Example: prefix "12", start 5 and end 7 insert IDs 120005, 120006 and 120007; a start
        ' above the end inserts nothing.
        For J = CInt(SkyUserAdd(4)) To CInt(SkyUserAdd(5))
            InNum = SkyUserAdd(3) & NumTostr(J)
            SQL = "Insert Into " + TName + "(SkyDepart,SkyClass,UserID,UserPwd,UserName,UserInd"
            SQL = SQL & ",UserXZ,UserCS,UserMz,UserIn) Values('"
            SQL = SQL & SqlStr(SkyUserAdd(1)) & "','" & SqlStr(SkyUserAdd(2)) & "','" & SqlStr(InNum) & "','" & SqlStr(InNum) & "','" & SqlStr(InNum) & "','" & SqlStr(InNum)
            SQL = SQL + "','" & SqlStr(SkyUserAdd(6)) & "','" & SqlStr(SkyUserAdd(7)) & "','" & SqlStr(SkyUserAdd(8)) & "','" & SqlStr(SkyUserAdd(9)) & "')"
            I = SkyDataSQLOpr(SQL)
            SkyLIDUser(J) = InNum
            ' A return value of 0 from SkyDataSQLOpr counts as success; any other value counts as
            ' failure.
            If I = 0 Then
                SuccNum = SuccNum + 1
                SkyLInfo(J) = "成功"
            Else
                ErrNum = ErrNum + 1
                SkyLInfo(J) = "失败"
            End If
            MessAll = MessAll & SkyLIDUser(J) & SkyLInfo(J) & " "
        Next
        ' This entry is cleared after every batch, even when all inserts failed.
        Application("SkyTeacher") = Nothing

        ' The \n sequences stay as literal text in the VB string and are passed on to the alert
        ' builder; MessAll lists each ID followed by its outcome.
        Dim SkyMess As String = "系统提示 增加" & (SuccNum + ErrNum).ToString & "个教师信息!\n成功数量:" & SuccNum.ToString & _
                    "人 失败数量:" & ErrNum.ToString & "人\n学号分别是:\n" & MessAll & ""
        SkyLog = "批量增加教师"
        SkyLogInfo(SkyLog, SkyMess)
        LiteralScript.Text = SkyToolAlertShowMess(SkyMess, "Admin_Teacher.aspx")
    End Sub
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal; Nothing is
    ''' returned as is.
    ''' </summary>
    Private Function SqlStr(ByVal S As String) As String
        If S Is Nothing Then
            Return S
        End If
        Return S.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Left-pads to four digits: 7 gives "0007" and 42 gives "0042"; five or more characters are
    ''' returned unchanged.
    ''' </summary>
    Private Function NumTostr(ByVal I As Integer) As String
        Dim S As String
        S = I.ToString
        Select Case S.Length
            Case 1
                S = "000" & S
            Case 2
                S = "00" & S
            Case 3
                S = "0" & S
            Case 4
                S = "" & S
        End Select
        Return S
    End Function
End Class
