Imports System.Web
Imports System.Web.UI.WebControls
Imports Sky.Education.Data

''' <summary>
''' Lets an administrator create a run of student accounts for one class in a single submit. On
''' first load the department list is filled from SkyDepartMent. Choosing a department refills the
''' class list from SkyClass, and choosing a class copies its ID into the prefix box. On submit the
''' page checks SkyClass.SkyAutoNum for that prefix, then inserts one SkyStudent row for each number
''' from the start box to the end box. It then stores the success count in SkyAutoNum, so a later
''' submit for that class is refused, and logs and shows the result as a script alert in
''' LiteralScript.
''' </summary>
Public Class Admin_StudentAuto
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents DrpBj As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DrpSearch As System.Web.UI.WebControls.DropDownList
    ''' <summary>
    ''' Holds the student-number prefix. The class dropdown fills it with the chosen class ID, and
    ''' on submit it is both the prefix of every generated number and the SkyCID looked up in
    ''' SkyClass.
    ''' </summary>
    Protected WithEvents TxtAddNum As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Start of the inclusive number range, with TxtENum as its end. Both go through CInt on
    ''' submit, so a non-numeric value raises an exception there.
    ''' </summary>
    Protected WithEvents TxtSNum As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtENum As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtXZ As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtXL As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtMZ As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtInDate As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnOk As System.Web.UI.WebControls.Button
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '此编辑器不支持使用代码编辑器修改用户代码。
        InitializeComponent()
    End Sub

#End Region

  Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    If Not Page.IsPostBack Then
      SkySQLErrorInit()
    End If

    If Not Page.IsPostBack Then
      '######################以下只可在非回发中使用########################
      Me.TxtInDate.Attributes.Add("onclick", "ShowCalendar(this.id);") '加任意表单

      '######################以上只可在非回发中使用########################

      '绑定提交按钮,第一次加载绑定没有,第二加载绑定时就好不了,所以不能在选中时调用,选中时只会第一次运行

      Me.BtnOk.Attributes.Add("onclick", "return SkyStudent()")
      ' The department list is filled only on the first request; postbacks from the dropdowns do
      ' not rebuild it here.
      SkyInitDepart() '初始化院系

    End If
  End Sub
  '初始化院系---------------------------------------------------------------------------
  Private Sub SkyInitDepart()
    '思路:绑定数据源
    Dim skyi As Integer
    Dim skyitems As ListItem
    TName = "SkyDepartMent"
    SQL = "Select * From " & TName & "  Order by ShowID Asc"
    Dim skyds As New DataSet
    skyds = SkyDataCreateDs(SQL, TName)
    ' With no department rows the dropdown is left as it was, without even the placeholder.
    If skyds.Tables(TName).Rows.Count = 0 Then
    Else
      DrpSearch.Items.Clear()
      skyitems = New ListItem
      skyitems.Text = "请选择院系"
      ' InitClass treats the value "0" as no department selected.
      skyitems.Value = "0"
      DrpSearch.Items.Add(skyitems)
      For skyi = 0 To skyds.Tables(TName).Rows.Count - 1
        skyitems = New ListItem
        skyitems.Text = skyds.Tables(TName).Rows(skyi).Item("SkyDepart")
        skyitems.Value = skyds.Tables(TName).Rows(skyi).Item("SkyDID")
        DrpSearch.Items.Add(skyitems)
      Next
    End If
  End Sub
  '选中院系后学生类别和分数及录取类别所显示的内容--------------------------------------
  Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
    Dim did As String
    did = Trim(DrpSearch.Items(DrpSearch.SelectedIndex).Value)
    '提示一定是从后台写过来的,不如可以直接写
    InitClass(did)

  End Sub
  '初始化班级----------------------------------------------------------------------------
  Private Function InitClass(ByVal did As String)
    Dim skyi As Integer
    Dim skyds As DataSet
    Dim SQL As String
    Dim TName As String
    Dim skyitems As ListItem
    Try
      ' The class list is always reset to its placeholder first, so choosing the department
      ' placeholder leaves only "请选择班级".
      DrpBj.Items.Clear()
      skyitems = New ListItem
      skyitems.Text = "请选择班级"
      skyitems.Value = "0"
      DrpBj.Items.Add(skyitems)
      If did = "0" Then
      Else
        TName = "SkyClass"
        SQL = "Select * From " & TName & " Where SkyDID='" & SqlText(did) & "' Order by ID Desc"
        skyds = New DataSet
        skyds = SkyDataCreateDs(SQL, TName)

        For skyi = 0 To skyds.Tables(TName).Rows.Count - 1
          skyitems = New ListItem
          skyitems.Text = skyds.Tables(TName).Rows(skyi).Item("SkyCName")
          skyitems.Value = skyds.Tables(TName).Rows(skyi).Item("SkyCID")
          DrpBj.Items.Add(skyitems)
        Next
      End If
    Catch ex As Exception
      LiteralScript.Text = SkyToolAlertMessage("班级信息读取失败!")
    End Try

  End Function
  '选中班级时运行事件------------------------------------------------------
  Private Sub DrpBj_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrpBj.SelectedIndexChanged
    Dim SkyCID As String
    Dim Skycookie As HttpCookie
    Dim SkyStr As String
    ' The class ID becomes the prefix; choosing the placeholder puts "0" in the box.
    SkyCID = Trim(DrpBj.Items(DrpBj.SelectedIndex).Value)
    '插入文本框中
    TxtAddNum.Text = SkyCID
  End Sub
  '提交表单新增学生信息--------------------------------------------------------------
  Private Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOk.Click
    Dim SkyVal(20) As String
    Dim SQL As String
    Dim Skystr As String
    Dim TName As String
    Dim SkyClassNum As Integer
    Dim skyi As Integer
    SkyVal(1) = DrpSearch.Items(DrpSearch.SelectedIndex).Value
    SkyVal(2) = DrpBj.Items(DrpBj.SelectedIndex).Value
    SkyVal(3) = TxtAddNum.Text.ToString.Trim(Chr(0))
    SkyVal(4) = TxtSNum.Text.ToString.Trim(Chr(0))
    SkyVal(5) = TxtENum.Text.ToString.Trim(Chr(0))
    SkyVal(6) = TxtXZ.Text.ToString.Trim(Chr(0))
    SkyVal(7) = TxtXL.Text.ToString.Trim(Chr(0))
    SkyVal(8) = TxtMZ.Text.ToString.Trim(Chr(0))
    SkyVal(9) = TxtInDate.Text.ToString.Trim(Chr(0))
    SkyVal(11) = DrpSearch.Items(DrpSearch.SelectedIndex).Text
    SkyVal(12) = DrpBj.Items(DrpBj.SelectedIndex).Text
    '首先检索本班级是否曾经使用过此功能了
    TName = "SkyClass"
    ' SkyAutoNum holds how many students an earlier batch added for this class; a nonzero value
    ' blocks another batch.
    SQL = "Select SkyAutoNum From " & TName & " Where SkyCID='" & SqlText(SkyVal(3)) & "'"
    SkyClassNum = CInt(SkyDataSQLExecuteScalar(SQL))
    If SkyClassNum <> 0 Then
      '说明曾经存在有
      LiteralScript.Text = SkyToolAlertMessage("对不起,您已经使用过此功能增加班级〖" & SkyVal(2) & "〗学生" & SkyClassNum.ToString & "人了,不能在使用此功能增加本班级〖" & SkyVal(2) & "〗学生了!")
      Exit Sub
    End If
    TName = "SkyStudent"
    SQL = ""
    Dim IsOK As Integer = 0 '是否插入成功
    Dim SkySNum As String = ""
    Dim SkyMess As String = ""
    Dim SkySUC As Integer = 0
    Dim SkyERR As Integer = 0
    '显示成功的数量,增加实例化方法
    Dim SkyStuNum(Math.Max(100, CInt(SkyVal(5)))) As String '这是学生编号
    Dim SkyStuMess(Math.Max(100, CInt(SkyVal(5)))) As String '显示成功失败信息
    Dim SkyStuStr As String = ""
    ' Inclusive loop: a start of 1, an end of 3 and the prefix "A01" produce A0101, A0102 and
    ' A0103. If start exceeds end, no rows are inserted and SkyAutoNum is set to 0.
    For skyi = CInt(SkyVal(4)) To CInt(SkyVal(5))
      SkyStuStr = SkyVal(3) & NumTostr(skyi)
      SQL = "Insert Into " & TName & "(SkyDepart,SkyClass,UserID,UserPwd,UserName,UserInd"
      SQL = SQL & ",UserXZ,UserCS,UserMz,UserIn) Values('"
      ' The generated number is written as the user ID, password, name and UserInd alike.
      SQL = SQL & SqlText(SkyVal(1)) & "','" & SqlText(SkyVal(2)) & "','" & SqlText(SkyStuStr) & "','" & SqlText(SkyStuStr) & "','" & SqlText(SkyStuStr) & "','" & SqlText(SkyStuStr)
      SQL = SQL & "','" & SqlText(SkyVal(6)) & "','" & SqlText(SkyVal(7)) & "','" & SqlText(SkyVal(8)) & "','" & SqlText(SkyVal(9)) & "')"
      IsOK = SkyDataSQLOpr(SQL)
      SkyStuNum(skyi) = SkyStuStr
      ' A return of 0 from SkyDataSQLOpr counts as success and any other value as failure; the
      ' loop goes on either way.
      If IsOK = 0 Then
        SkySUC = SkySUC + 1
        SkyStuMess(skyi) = "成功"
      Else
        SkyERR = SkyERR + 1
        SkyStuMess(skyi) = "失败"
      End If
      SkyMess = SkyMess & SkyStuNum(skyi) & SkyStuMess(skyi) & " "
    Next
    '批量增加后,默认传入的班级将不允许再使用此功能
    TName = "SkyClass"
    ' Only the success count is stored, so a batch in which every insert failed leaves the class
    ' able to run again.
    SQL = "Update " & TName & " Set SkyAutoNum=" & SkySUC.ToString & " Where SkyCID='" & SqlText(SkyVal(3)) & "'"
    SkyDataSQLOpr(SQL)
    Skystr = "系统提示 增加" & (SkySUC + SkyERR).ToString & "个学生信息!\n成功数量:" & SkySUC.ToString & "人 失败数量:" & SkyERR.ToString & "人\n学号分别是:\n" & SkyMess & "\n请注意\n班级:" & SkyVal(11) & "-" & SkyVal(12) & "不能在使用批量增加学生功能了"
    SkyLog = "批量增加学生"
    SkyLogInfo(SkyLog, Skystr)
    ' The message uses \n escapes, and the alert then goes to Admin_Student.aspx.
    LiteralScript.Text = SkyToolAlertShowMess(Skystr, "Admin_Student.aspx")
  End Sub
  ''' <summary>
  ''' Pads a one-character result with a leading zero: 5 becomes "05", while 12 and 123 stay as they
  ''' are.
  ''' </summary>
  Private Function NumTostr(ByVal I As Integer) As String
    Dim SkyStr As String
    SkyStr = I.ToString
    If SkyStr.Length <= 1 Then
      SkyStr = "0" & SkyStr
    End If
    Return SkyStr
  End Function
  '转义SQL字符串中的单引号
  Private Function SqlText(ByVal s As String) As String
    ' Doubling each single quote keeps a value like O'Neil inside the quoted SQL literal as
    ' O''Neil.
    Return Replace(s, "'", "''")
  End Function

End Class
