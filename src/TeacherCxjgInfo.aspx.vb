Public Class TeacherCxjgInfo
    Inherits PriteTecSoft

    Protected WithEvents LitTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents LitFc As System.Web.UI.WebControls.Literal
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnSearch As System.Web.UI.WebControls.Button
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal1 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal2 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal3 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal4 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal5 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal6 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal7 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal8 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal9 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal10 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal11 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal12 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal13 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal14 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal16 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal17 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal18 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal19 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal20 As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal21 As System.Web.UI.WebControls.Literal
    Protected WithEvents HyperLink1 As System.Web.UI.WebControls.HyperLink

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 该方法调用是 ASP.NET Web 窗体设计器所必需的
        '不要使用代码编辑器修改它
        InitializeComponent()
    End Sub

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        If Page.IsPostBack = False Then
            RaldanoSQLErrorInit()
        End If
        If Page.IsPostBack = False Then
            RaldanoUserJWCLogin()
            GoUrlInfo()
        End If
    End Sub
#Region "自定义子程"
    Private Sub GoUrlInfo()
        Literal1.Text = RaldanoToolReplaceBadR(Request.QueryString("a"))
        Literal2.Text = RaldanoToolReplaceBadR(Request.QueryString("b"))
        Literal3.Text = RaldanoToolReplaceBadR(Request.QueryString("c"))
        Dim myID As String = RaldanoToolReplaceBadR(Request.QueryString("c"))
        Dim CSQL As String = "Select UserName From raldanoTeacher Where UserID='" & myID & "'"
        Literal8.Text = RaldanoDataSQLExecuteScalar(CSQL)

        Literal4.Text = RaldanoToolReplaceBadR(Request.QueryString("d"))
        Literal5.Text = RaldanoToolReplaceBadR(Request.QueryString("e"))
        Literal6.Text = RaldanoToolReplaceBadR(Request.QueryString("f"))
        Literal7.Text = RaldanoToolReplaceBadR(Request.QueryString("g"))

        Dim RaldanoUserName(10) As String
        RaldanoUserName(1) = RaldanoToolReplaceBadR(Request.QueryString("a"))
        HyperLink1.NavigateUrl = "TeacherCxjgList.aspx?a=" & RaldanoUserName(1)
        ShowUserInfo(RaldanoUserName(1))

        RaldanoUserName(2) = RaldanoToolReplaceBadR(Request.QueryString("b"))
        RaldanoUserName(7) = CType(Session(RaldanoUserID), String)
        RaldanoUserName(10) = CType(Session(RaldanoUserType), String)
        Dim ID As String = RaldanoToolReplaceBadR(Request.QueryString("ID"))
    End Sub
    Private Function ShowUserInfo(ByVal RaldanoCID As String)
        Dim RaldanoUserTotal As Integer = 0
        Dim RaldanoUserCount As Integer
        Dim RaldanoTeacherCorse As String = "RaldanoTeacherCorse"
        SQL = "Select RaldanoCorseInt,InUserType From " & RaldanoTeacherCorse & " Where RaldanoCID='" & RaldanoCID & "'"
        Dim myDTCP As DataTable = RaldanoDataCreateDT(SQL, RaldanoTeacherCorse)
        Dim rowCP() As DataRow
        Dim RaldanoXSX As String
        Dim RaldanoPjfs As String
        '学生学习信息
        RaldanoUserTotal = 0
        rowCP = myDTCP.Select("InUserType=1")
        RaldanoUserCount = rowCP.Length
        Dim xi As Integer
        For xi = 0 To RaldanoUserCount - 1
            RaldanoUserTotal = RaldanoUserTotal + rowCP(xi)("SkycorseInt")
        Next
        Literal9.Text = RaldanoUserTotal.ToString
        Literal10.Text = RaldanoUserCount.ToString
        If RaldanoUserCount = 0 Then RaldanoUserCount = 1
        RaldanoXSX = FormatNumber(CStr(RaldanoUserTotal / RaldanoUserCount), 2)
        RaldanoPjfs = CStr(CInt(RaldanoUserTotal / RaldanoUserCount))
        '=======================
        '评价学生分数线
        Literal11.Text = RaldanoXSX
        RaldanoTeacherCorse = "RaldanoGrade"
        SQL = "Select * From " & RaldanoTeacherCorse & " Where RaldanoNum<=" & RaldanoPjfs.ToString & " Order By RaldanoNum Desc"
        Dim myDT As DataTable = RaldanoDataCreateDT(SQL, RaldanoTeacherCorse)
        If myDT.Rows.Count <> 0 Then
            Literal12.Text = RaldanoToolDBNull(myDT.Rows(0)("RaldanoGrade")) & " 分数线:" & RaldanoToolDBNull(myDT.Rows(0)("RaldanoNum"))

            Literal13.Text = RaldanoToolDBNull(myDT.Rows(0)("RaldanoInfo"))
            Literal14.Text = "<Img Src='" & RaldanoToolDBNull(myDT.Rows(0)("RaldanoIMG")) & "'>"
        End If

        RaldanoUserTotal = 0
        '评价学生结果
        rowCP = myDTCP.Select("InUserType=2")
        RaldanoUserCount = rowCP.Length
        For xi = 0 To RaldanoUserCount - 1
            RaldanoUserTotal = RaldanoUserTotal + rowCP(xi)("SkycorseInt")
        Next
        Literal16.Text = RaldanoUserTotal.ToString
        Literal17.Text = RaldanoUserCount.ToString
        If RaldanoUserCount = 0 Then RaldanoUserCount = 1
        RaldanoXSX = FormatNumber(CStr(RaldanoUserTotal / RaldanoUserCount), 2)
        RaldanoPjfs = CStr(CInt(RaldanoUserTotal / RaldanoUserCount))
        '=======================
        '评价家长分数线
        Literal18.Text = RaldanoXSX
        RaldanoTeacherCorse = "RaldanoGrade"
        SQL = "Select * From " & RaldanoTeacherCorse & " Where RaldanoNum<=" & RaldanoPjfs.ToString & " Order By RaldanoNum Desc"
        Dim ChildDT As DataTable = RaldanoDataCreateDT(SQL, RaldanoTeacherCorse)
        If ChildDT.Rows.Count <> 0 Then
            Literal19.Text = RaldanoToolDBNull(ChildDT.Rows(0)("RaldanoGrade")) & " 分数线:" & RaldanoToolDBNull(ChildDT.Rows(0)("RaldanoNum"))
            Literal20.Text = RaldanoToolDBNull(ChildDT.Rows(0)("RaldanoInfo"))
            Literal21.Text = "<Img Src='" & RaldanoToolDBNull(ChildDT.Rows(0)("RaldanoIMG")) & "'>"
        End If
    End Function
#End Region
End Class
