' Lets the user pick a department, then a teacher in that department, and a term, and passes the
' chosen term and teacher to the embedded course-table control. The first request fills the
' department and term lists. Each department change rebuilds the teacher list through InitTeacher.
' BtnOk_Click checks that neither selection is the "0" placeholder, sets the control's captions
' and requests the teacher timetable. The "0" value is the shared marker for "nothing chosen"
' across these lists.
Imports System.Web.UI.WebControls
Public Class TsCouserTeacher
    Inherits PriteTecSoft
#Region "老师课表"

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents DropTeacher As System.Web.UI.WebControls.DropDownList
    Protected WithEvents DropTerm As System.Web.UI.WebControls.DropDownList
    Protected WithEvents BtnClose As System.Web.UI.WebControls.Button
    Protected WithEvents DrpYx As System.Web.UI.WebControls.DropDownList
    Protected WithEvents BtnOk As System.Web.UI.WebControls.Button
    Protected TsCourseControl1 As TsCourseControl

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '不要删除或移动下面这行。
        InitializeComponent()
    End Sub

#End Region

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        If Page.IsPostBack = False Then
            '初始化SQL语句
            SkySQLErrorInit()
        End If
        ' This call sits outside the first-load check, so it runs on postbacks as well.
        SkyUserJWCLogin()
        If Page.IsPostBack = False Then '是否第一次被加载
            SkyJudgeSoftUserOK()
            BtnClose.Attributes.Add("onclick", "return SkyClose();") '直接关闭和返回按钮
            SkyInitDepart()
        End If
    End Sub
#Region "数据列表"
    ''' <summary>
    ''' Loads departments ordered by ShowID into DrpYx behind a "0" prompt that InitTeacher treats
    ''' as no choice. SkyInitTerm fills DropTerm even when the department query returns no rows.
    ''' </summary>
    Private Sub SkyInitDepart()
        TName = "SkyDepartMent"
        SQL = "Select * From " & TName & "  Order by ShowID Asc"
        Dim ii As Integer
        Dim xx As New DataSet
        Dim Mitem As ListItem
        xx = SkyDataCreateDs(SQL, TName)
        ' If no department rows come back, DrpYx keeps its previous items and gets no prompt.
        If xx.Tables(TName).Rows.Count <> 0 Then
            DrpYx.Items.Clear()
            Mitem = New ListItem
            Mitem.Text = "请选择院系"
            Mitem.Value = "0"
            DrpYx.Items.Add(Mitem)
            For ii = 0 To xx.Tables(TName).Rows.Count - 1
                Mitem = New ListItem
                Mitem.Text = xx.Tables(TName).Rows(ii)("SkyDepart")
                Mitem.Value = xx.Tables(TName).Rows(ii)("SkyDID")
                DrpYx.Items.Add(Mitem)
            Next
        End If
        SkyInitTerm(DropTerm)
    End Sub
#End Region

#Region "院系改变教师改变"
    ''' <summary>
    ''' Clears DropTeacher, adds the "0" prompt, then lists the SkyTeacher rows whose SkyDepart
    ''' equals did, highest ID first, showing UserName and keeping UserID as the value. A did of "0"
    ''' leaves only the prompt, which clears any earlier teacher choice.
    ''' </summary>
    Private Function InitTeacher(ByVal did As String)
        Try
            Dim ii As Integer
            Dim xx As DataSet
            Dim sqlStr As String
            Dim tName As String
            DropTeacher.Items.Clear()
            Dim Mitem As New ListItem
            Mitem.Text = "请选择教师"
            Mitem.Value = "0"
            DropTeacher.Items.Add(Mitem)
            If did = "0" Then Exit Function
            tName = "SkyTeacher"
            ' Single quotes in did are doubled, so the value A'B is written as 'A''B' inside the
            ' quoted literal.
            sqlStr = "Select * From " & tName & " Where SkyDepart='" & Replace(did, "'", "''") & "' Order by ID Desc"
            xx = New DataSet
            xx = SkyDataCreateDs(sqlStr, tName)
            For ii = 0 To xx.Tables(tName).Rows.Count - 1
                Mitem = New ListItem
                Mitem.Text = xx.Tables(tName).Rows(ii)("UserName")
                Mitem.Value = xx.Tables(tName).Rows(ii)("UserID")
                DropTeacher.Items.Add(Mitem)
            Next
        Catch ex As Exception
            ' Items added before an exception remain, and the alert script is placed in
            ' LiteralScript.
            LiteralScript.Text = SkyToolAlertMessage("加载教师信息失败！")
        End Try
    End Function
    Private Sub DrpYx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpYx.SelectedIndexChanged
        ' The trimmed value of the selected department is the key used to filter teachers.
        Dim xsDepartMent As String = DrpYx.Items(DrpYx.SelectedIndex).Value.Trim
        InitTeacher(xsDepartMent)
    End Sub
#End Region

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        ' Slots 1 to 5 hold captions and slots 6 and 7 hold the term and teacher keys; the
        ' remaining slots are not used.
        Dim yy(10) As String
        yy(1) = Session.Item(SchoolName) + "课程表"
        yy(2) = "开课学期"
        yy(3) = DropTerm.Items(DropTerm.SelectedIndex).Text
        yy(4) = "开课教师"
        yy(5) = DropTeacher.Items(DropTeacher.SelectedIndex).Text
        yy(6) = DropTerm.Items(DropTerm.SelectedIndex).Value
        yy(7) = DropTeacher.Items(DropTeacher.SelectedIndex).Value
        ' If either list is still on its prompt, the check stops here. For example, a chosen
        ' teacher with the term still on "0" shows the alert and loads nothing.
        If yy(6) = "0" Or yy(7) = "0" Then
            LiteralScript.Text = SkyToolAlertMessage("请选择学期和教师，才能显示相应课程表！")
            Exit Sub
        Else
            TsCourseControl1.SchoolName = yy(1)
            TsCourseControl1.TermName = yy(2)
            TsCourseControl1.TermNameInfo = yy(3)
            TsCourseControl1.TsName = yy(4)
            TsCourseControl1.TsNameInfo = yy(5)
            ' The captions are assigned before this call, which receives the term value and the
            ' teacher's UserID.
            TsCourseControl1.GetTeacherCouser(yy(6), yy(7))
        End If
    End Sub
End Class
