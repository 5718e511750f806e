Imports System.Data
Imports System.Web.UI.WebControls

''' <summary>
''' Shows one score row, picked by the ID query value, with its course, student, term, department,
''' class and teacher, plus five score bars.
''' </summary>
Public Class studentScoreInfo
	Inherits PriteTecSoft

	Protected WithEvents Literals1 As System.Web.UI.WebControls.Literal
	Protected WithEvents Literals2 As System.Web.UI.WebControls.Literal
	Protected WithEvents Literals3 As System.Web.UI.WebControls.Literal
	Protected WithEvents Literals4 As System.Web.UI.WebControls.Literal
	Protected WithEvents Literals5 As System.Web.UI.WebControls.Literal
	Protected WithEvents Literalc1 As System.Web.UI.WebControls.Literal
	Protected WithEvents Literalc2 As System.Web.UI.WebControls.Literal
	Protected WithEvents LiteralStudent1 As System.Web.UI.WebControls.Literal
	Protected WithEvents LiteralStudent2 As System.Web.UI.WebControls.Literal
	Protected WithEvents LiteralTerm As System.Web.UI.WebControls.Literal
	Protected WithEvents Literalyx As System.Web.UI.WebControls.Literal
	Protected WithEvents LiteralTeacher As System.Web.UI.WebControls.Literal
	Protected WithEvents LiteralClass As System.Web.UI.WebControls.Literal

	Private designerPlaceholderDeclaration As System.Object

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub

	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'此调用是 Web 窗体设计器所必需的。
		'不要删除或移动它。
		InitializeComponent()
	End Sub

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		'在此处放置用于初始化页面的用户代码
		If Not Page.IsPostBack Then
			SkySQLErrorInit()
		End If
		' Login is checked on every request, and the detail fill runs only on the first load.
		SkyUserJWCLogin()
		If Not Page.IsPostBack Then
			ShowStudentScoreInfo()
		End If
	End Sub

	Private Sub ShowStudentScoreInfo()
		Dim id As String
		id = SkyToolChkIsInt(Request.QueryString("ID"))
		' Both "" and "error" from SkyToolChkIsInt are treated as rejected input, and the page
		' then stays unfilled.
		If id <> "" And id <> "error" Then
			Dim dt As DataTable
			Dim strSql As String
			Dim TableName As String = "SkyScore"
			' User type 1 may open only rows whose UserID matches the session. Every other type
			' can open any row by ID.
			If Session(SkyUserType) = 1 Then
				strSql = "Select * From " + TableName + " Where ID=" + id.ToString + " And UserID='" + Session(SkyUserID) + "'"
			Else
				strSql = "Select * From " & TableName & " Where ID=" & id.ToString
			End If
			dt = SkyDataCreateDT(strSql)
			' With no matching row, all literals keep their markup defaults.
			If dt.Rows.Count = 0 Then
				Exit Sub
			End If
			Literalc1.Text = SkyToolDBNull(dt.Rows(0)("SkyCID"))
			Literalc2.Text = SkyToolDBNull(dt.Rows(0)("SkyCName"))
			LiteralStudent1.Text = SkyToolDBNull(dt.Rows(0)("UserID"))
			LiteralStudent2.Text = SkyGetUserName(LiteralStudent1.Text.ToString)
			Dim str As String
			' Each of the five score parts is drawn through SkyGetPInfo with 100 as the first
			' argument and its own colour.
			str = SkyGetPInfo(100, CInt(SkyToolDBNull(dt.Rows(0)("ScorePs"))), "#999999")
			Literals1.Text = str
			str = SkyGetPInfo(100, CInt(SkyToolDBNull(dt.Rows(0)("ScoreZy"))), "#6699FF")
			Literals2.Text = str
			str = SkyGetPInfo(100, CInt(SkyToolDBNull(dt.Rows(0)("ScoreQz"))), "#006666")
			Literals3.Text = str
			str = SkyGetPInfo(100, CInt(SkyToolDBNull(dt.Rows(0)("ScoreQm"))), "#FFCC00")
			Literals4.Text = str
			str = SkyGetPInfo(100, CInt(SkyToolDBNull(dt.Rows(0)("ScoreZH"))), "#FF0000")
			Literals5.Text = str
			LiteralTerm.Text = SkyGetTermName(SkyToolDBNull(dt.Rows(0)("SkyTerm")))
			Literalyx.Text = SkyGetDepartMent(SkyToolDBNull(dt.Rows(0)("SkyDID")))
			' The teacher is read as a single value from SkyCourse by the row's course ID.
			str = "Select UserName From SkyCourse Where SkyCID='" & SkyToolDBNull(dt.Rows(0)("SkyCID")) & "'"
			str = SkyDataSQLExecuteScalar(str)
			LiteralTeacher.Text = str
			LiteralClass.Text = SkyGetClass(SkyToolDBNull(dt.Rows(0)("SkyClass")))
		End If
	End Sub
End Class
