Imports System.Web.UI.WebControls
''' <summary>
''' After the login check on first load, fills the course-table control with the school, term and
''' class stored in session and asks it to load that class's timetable. When either the term ID or
''' the class ID in session is "0", an alert asks the user to choose both, and the control is left
''' untouched.
''' </summary>
Public Class StudentKB
    Inherits PriteTecSoft


#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '对此节点一开始的代码使用下列代码进行初始化 WEB 窗体设计器。
        InitializeComponent()
    End Sub

#End Region


    '承载控件
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
        End If
        If Not Page.IsPostBack Then
            Call Me.SkyUserJWCLogin()
            Call GOO()
        End If
    End Sub

    '取值
    Private Sub GOO()
        ' Slots 1 to 5 are display labels and values. Slots 6 and 7 are the term ID and class ID
        ' passed to GetClassCouser. Slots 5 and 7 both hold the class ID.
        Dim aryRead(10) As String
        aryRead(1) = Session(SchoolName) + "课程表"
        aryRead(2) = "开课学期"
        aryRead(3) = Session(SkyTermName)
        aryRead(6) = Session(SkyTermIDInfo)

        aryRead(4) = "开课班级"
        aryRead(5) = Session(SkyClassID)
        aryRead(7) = Session(SkyClassID)
        ' Stops at the alert when either ID is "0", so GetClassCouser is only called with two
        ' non-zero IDs.
        If aryRead(6) = "0" Or aryRead(7) = "0" Then
            LiteralScript.Text = Me.SkyToolAlertMessage("请选择学期和班级，才能显示相应课程表！")
            Exit Sub
        End If
        '调用控件
        TsCourseControl1.SchoolName = aryRead(1)
        TsCourseControl1.TermName = aryRead(2)
        TsCourseControl1.TermNameInfo = aryRead(3)
        TsCourseControl1.TsName = aryRead(4)
        TsCourseControl1.TsNameInfo = aryRead(5)
        TsCourseControl1.GetClassCouser(aryRead(6), aryRead(7))
    End Sub


End Class
