''' <summary>
''' Builds a read-only results page from query-string values and database lookups. On first load it
''' copies parameters "a" through "g" into literals, looks up a teacher name by parameter "c", and
''' passes "a" as the course key to ShowUserInfo. ShowUserInfo totals the SkyCorseInt scores for two
''' groups of rows, InUserType 1 and InUserType 2. For each group it shows the total, the row count
''' and the average, and maps the rounded average to a SkyGrade band. The order matters: error setup
''' runs on first load only, the login check runs on every request, and the display fill runs only
''' after that check.
''' </summary>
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
            SkySQLErrorInit()
        End If
        ' This runs on every request, postbacks included, so the login check always comes before
        ' GoUrlInfo fills the page.
        SkyUserJWCLogin()
        If Page.IsPostBack = False Then
            GoUrlInfo()
        End If
    End Sub
#Region "自定义子程"
    Private Sub GoUrlInfo()
        Literal1.Text = SkyToolReplaceBadR(Request.QueryString("a"))
        Literal2.Text = SkyToolReplaceBadR(Request.QueryString("b"))
        Literal3.Text = SkyToolReplaceBadR(Request.QueryString("c"))
        ' Parameter "c" is used twice: it is shown in Literal3 and it is the UserID for the
        ' teacher-name lookup.
        Dim myID As String = SkyToolReplaceBadR(Request.QueryString("c"))
        Dim CSQL As String = "Select UserName From SkyTeacher Where UserID='" & myID & "'"
        Literal8.Text = SkyDataSQLExecuteScalar(CSQL)

        Literal4.Text = SkyToolReplaceBadR(Request.QueryString("d"))
        Literal5.Text = SkyToolReplaceBadR(Request.QueryString("e"))
        Literal6.Text = SkyToolReplaceBadR(Request.QueryString("f"))
        Literal7.Text = SkyToolReplaceBadR(Request.QueryString("g"))

        ' The array has eleven slots, 0 through 10, and only slots 1, 2, 7 and 10 are assigned
        ' here.
        Dim RaldanoUserName(10) As String
        RaldanoUserName(1) = SkyToolReplaceBadR(Request.QueryString("a"))
        ' The link back to the list page carries the same "a" value that becomes the course key
        ' below.
        HyperLink1.NavigateUrl = "TeacherCxjgList.aspx?a=" & RaldanoUserName(1)
        ShowUserInfo(RaldanoUserName(1))

        RaldanoUserName(2) = SkyToolReplaceBadR(Request.QueryString("b"))
        RaldanoUserName(7) = CType(Session(SkyUserID), String)
        RaldanoUserName(10) = CType(Session(SkyUserType), String)
        Dim ID As String = SkyToolReplaceBadR(Request.QueryString("ID"))
    End Sub
    ''' <summary>
    ''' No value is returned; the function's results are written straight into Literal9 through
    ''' Literal21.
    ''' </summary>
    Private Function ShowUserInfo(ByVal RaldanoCID As String)
        Dim RaldanoUserTotal As Integer = 0
        Dim RaldanoUserCount As Integer
        Dim RaldanoTeacherCorse As String = "SkyTeacherCorse"
        ' SQL is not declared in this class and is reused for all three queries in this function.
        SQL = "Select SkyCorseInt,InUserType From " & RaldanoTeacherCorse & " Where SkyCID='" & RaldanoCID & "'"
        Dim myDTCP As DataTable = SkyDataCreateDT(SQL, RaldanoTeacherCorse)
        Dim rowCP() As DataRow
        Dim RaldanoXSX As String
        Dim RaldanoPjfs As String
        '学生学习信息
        RaldanoUserTotal = 0
        ' Both groups are filtered in memory from the single table loaded above, so the course
        ' rows are read only once.
        rowCP = myDTCP.Select("InUserType=1")
        RaldanoUserCount = rowCP.Length
        Dim xi As Integer
        For xi = 0 To RaldanoUserCount - 1
            RaldanoUserTotal = RaldanoUserTotal + rowCP(xi)("SkycorseInt")
        Next
        Literal9.Text = RaldanoUserTotal.ToString
        Literal10.Text = RaldanoUserCount.ToString
        ' This runs after the real count is shown, so with no rows Literal10 shows 0 and the
        ' average becomes 0 instead of dividing by zero.
        If RaldanoUserCount = 0 Then RaldanoUserCount = 1
        RaldanoXSX = FormatNumber(CStr(RaldanoUserTotal / RaldanoUserCount), 2)
        ' CInt rounds half to even, so a total of 9 over 2 rows shows "4.50" but picks a grade
        ' with 4; a total of 11 over 2 rows shows "5.50" and uses 6.
        RaldanoPjfs = CStr(CInt(RaldanoUserTotal / RaldanoUserCount))
        '=======================
        '评价学生分数线
        Literal11.Text = RaldanoXSX
        RaldanoTeacherCorse = "SkyGrade"
        ' Sorting descending makes the first row the highest band whose SkyNum does not exceed the
        ' rounded average; for an average of 4 with bands at 0, 3 and 6, the band at 3 is chosen.
        SQL = "Select * From " & RaldanoTeacherCorse & " Where SkyNum<=" & RaldanoPjfs.ToString & " Order By SkyNum Desc"
        Dim myDT As DataTable = SkyDataCreateDT(SQL, RaldanoTeacherCorse)
        ' If no band is at or below the average, Literal12 to Literal14 keep their markup values.
        If myDT.Rows.Count <> 0 Then
            Literal12.Text = SkyToolDBNull(myDT.Rows(0)("SkyGrade")) & " 分数线:" & SkyToolDBNull(myDT.Rows(0)("SkyNum"))

            Literal13.Text = SkyToolDBNull(myDT.Rows(0)("SkyInfo"))
            Literal14.Text = "<Img Src='" & SkyToolDBNull(myDT.Rows(0)("SkyIMG")) & "'>"
        End If

        ' The total is reset and rowCP reused, so the second group's sums start from zero.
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
        ' The second group goes through the same band lookup, with its results in Literal18 to
        ' Literal21.
        RaldanoTeacherCorse = "SkyGrade"
        SQL = "Select * From " & RaldanoTeacherCorse & " Where SkyNum<=" & RaldanoPjfs.ToString & " Order By SkyNum Desc"
        Dim ChildDT As DataTable = SkyDataCreateDT(SQL, RaldanoTeacherCorse)
        If ChildDT.Rows.Count <> 0 Then
            Literal19.Text = SkyToolDBNull(ChildDT.Rows(0)("SkyGrade")) & " 分数线:" & SkyToolDBNull(ChildDT.Rows(0)("SkyNum"))
            Literal20.Text = SkyToolDBNull(ChildDT.Rows(0)("SkyInfo"))
            Literal21.Text = "<Img Src='" & SkyToolDBNull(ChildDT.Rows(0)("SkyIMG")) & "'>"
        End If
    End Function
#End Region
End Class
