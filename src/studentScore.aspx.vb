Imports System.Data
Imports System.Web.UI.WebControls

''' <summary>
''' Lists the courses of the session's class for the term picked in DrpTerm, one page at a time. Raw
''' ID cells are swapped for names, and each row's score cell becomes a link or a placeholder.
''' </summary>
Public Class StudentScore
	Inherits PriteTecSoft

	Protected WithEvents LitTitle As System.Web.UI.WebControls.Literal
	Protected WithEvents BtnGo As System.Web.UI.WebControls.Button
	Protected WithEvents TxtPage As System.Web.UI.WebControls.TextBox
	Protected WithEvents LiteralFY As System.Web.UI.WebControls.Literal
	Protected WithEvents BtnLast As System.Web.UI.WebControls.LinkButton
	Protected WithEvents BtnNext As System.Web.UI.WebControls.LinkButton
	Protected WithEvents BtnPre As System.Web.UI.WebControls.LinkButton
	Protected WithEvents BtnFirst As System.Web.UI.WebControls.LinkButton
	Protected WithEvents DataArtList As System.Web.UI.WebControls.DataGrid
	Protected WithEvents LitFc As System.Web.UI.WebControls.Literal
	Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
	Protected WithEvents BtnSearch As System.Web.UI.WebControls.Button
	Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
	Protected WithEvents TxtSql As System.Web.UI.WebControls.TextBox
	Protected WithEvents DrpTerm As System.Web.UI.WebControls.DropDownList
	Protected WithEvents BtnSearchScore As System.Web.UI.WebControls.Button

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
		' The login check runs on every request, postbacks included. Error setup and the first
		' grid fill run only on the first load.
		SkyUserJWCLogin()
		If Not Page.IsPostBack Then
			' This must run before ShowFpage, which reads DrpTerm.Items(DrpTerm.SelectedIndex) and
			' so needs the term list filled first.
			InitDrpInfo()
			ShowFpage()
		End If
	End Sub
	Private Sub InitDrpInfo()
		SkyInitTerm(DrpTerm)
	End Sub
	''' <summary>
	''' Index 0 of strSql is left unused. Slot 1 counts the rows, slot 2 fetches them newest ID
	''' first, slot 3 names the table and slot 4 the key column. All four go to SkyPageDataGrid with
	''' the current page number.
	''' </summary>
	Private Function ShowFpage()
		Dim strSql(4), strUrl, FPage, TableName, Term As String
		TableName = "SkyCourse"
		strUrl = SkyToolGetUrl()
		Term = DrpTerm.Items(DrpTerm.SelectedIndex).Value.ToString
		' The class comes from Session(SkyClassID) and the term from the dropdown's value, and
		' both are placed inside quotes in the SQL text.
		strSql(1) = "Select Count(*) From " + TableName + " Where SkyClass='" + Session(SkyClassID) + "' And SkyTerm='" + Term.ToString + "'"
		strSql(2) = "Select * From " + TableName + " Where SkyClass='" + Session(SkyClassID) + "'" + " And SkyTerm='" + Term.ToString + "'" + "  Order by ID Desc"
		strSql(3) = TableName
		strSql(4) = "id"
		FPage = SkyToolPageCurrent()
		SkyPageDataGrid(DataArtList, strSql, LiteralFY, CInt(FPage))
	End Function

	''' <summary>
	''' Only data rows are rewritten, so header and footer are skipped. The cell indexes follow the
	''' grid's column layout: 2 holds the course ID, 5 the term, 6 the department, 7 the class and 9
	''' the score. Reordering the columns breaks this.
	''' </summary>
	Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
		If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
			' The row's old background is kept in the page-global script variable currentcolor so
			' that onmouseout can put it back.
			e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
			e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
			Dim IDi, ID, arr As String
			ID = e.Item.Cells(6).Text.ToString
			arr = SkyDepart(ID)
			e.Item.Cells(6).Text = arr
			' The raw ID is kept as the cell's tooltip once its text is replaced by the name.
			e.Item.Cells(6).Attributes.Add("title", ID)
			ID = e.Item.Cells(7).Text.ToString
			arr = SkyClass(ID)
			e.Item.Cells(7).Text = arr
			e.Item.Cells(7).Attributes.Add("title", ID)
			ID = e.Item.Cells(5).Text.ToString
			arr = SkyTerm(ID)
			e.Item.Cells(5).Text = arr
			e.Item.Cells(5).Attributes.Add("title", ID)
			IDi = e.Item.Cells(2).Text.ToString
			e.Item.Cells(9).Text = InitScore(IDi)
		End If
	End Sub
	''' <summary>
	''' Looks up the signed-in user's score for one course and uses the first row if there are
	''' several. For example, ScoreZH 85 with row ID 12 gives the link text "85分" opening
	''' studentScoreInfo.aspx?ID=12, and no row gives "暂未输入". It runs one query per grid row.
	''' </summary>
	Private Function InitScore(ByVal SkyCID As String) As String
		Dim dt As DataTable
		Dim strSql, TableName As String
		Dim str, ID As String
		TableName = "SkyScore"
		strSql = "Select ID,ScoreZH From " + TableName + " Where SkyCID='" + SkyCID + "' And UserID='" + Session(SkyUserID) + "'"
		dt = New DataTable
		dt = SkyDataCreateDT(strSql, TableName)
		If dt.Rows.Count <> 0 Then
			str = SkyToolDBNull(dt.Rows(0)("ScoreZH")) & "分"
			ID = SkyToolDBNull(dt.Rows(0)("ID"))
			Dim HTML As String = "<a href=""javascript:openwebinfo('studentScoreInfo.aspx?ID={0}');"" title='详细信息'>{1}</a>"
			str = String.Format(HTML, ID, str)
		Else
			str = "暂未输入"
		End If
		dt.Dispose()
		Return str
	End Function
	''' <summary>
	''' The whole SkyTerm table is loaded once into Application state and shared by all users and
	''' requests. Nothing here refreshes it, so later table edits don't show while that entry
	''' exists. A linear scan returns Nothing when no ID matches.
	''' </summary>
	Private Function SkyTerm(ByVal ID As String) As String
		Dim i As Integer
		Dim ds As New DataSet
		Dim strSql, arr, TableName As String
		TableName = "SkyTerm"
		If Application(TableName) Is Nothing Then
			strSql = "Select * From " & TableName & " Order by ShowID Asc"
			ds = SkyDataCreateDs(strSql, TableName)
			Application(TableName) = ds
		Else
			ds = DirectCast(Application(TableName), DataSet)
		End If
		For i = 0 To ds.Tables(TableName).Rows.Count - 1
			If ds.Tables(TableName).Rows(i).Item("ID") = ID Then
				arr = ds.Tables(TableName).Rows(i).Item("Skyterm")
				Exit For
			End If
		Next
		Return arr
	End Function
	''' <summary>
	''' Works like SkyTerm, but keys on SkyDID in SkyDepartMent and returns SkyDepart from the same
	''' kind of Application-wide cache.
	''' </summary>
	Private Function SkyDepart(ByVal ID As String) As String
		Dim i As Integer
		Dim ds As New DataSet
		Dim strSql, arr, TableName As String
		TableName = "SkyDepartMent"
		If Application(TableName) Is Nothing Then
			strSql = "Select * From " & TableName & " Order by ShowID Asc"
			ds = SkyDataCreateDs(strSql, TableName)
			Application(TableName) = ds
		Else
			ds = DirectCast(Application(TableName), DataSet)
		End If
		For i = 0 To ds.Tables(TableName).Rows.Count - 1
			If ds.Tables(TableName).Rows(i).Item("SkyDID") = ID Then
				arr = ds.Tables(TableName).Rows(i).Item("SkyDepart")
				Exit For
			End If
		Next
		Return arr
	End Function

	''' <summary>
	''' Works like SkyTerm, but matches SkyCID and returns SkyCName. The ID Desc order only decides
	''' which row wins when IDs repeat.
	''' </summary>
	Private Function SkyClass(ByVal ID As String) As String
		Dim i As Integer
		Dim ds As New DataSet
		Dim strSql, arr, TableName As String
		TableName = "SkyClass"
		If Application(TableName) Is Nothing Then
			strSql = "Select * From " & TableName & " Order by ID Desc"
			ds = SkyDataCreateDs(strSql, TableName)
			Application(TableName) = ds
		Else
			ds = DirectCast(Application(TableName), DataSet)
		End If
		For i = 0 To ds.Tables(TableName).Rows.Count - 1
			If ds.Tables(TableName).Rows(i).Item("SkyCID") = ID Then
				arr = ds.Tables(TableName).Rows(i).Item("SkyCName")
				Exit For
			End If
		Next
		Return arr
	End Function
	Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
	End Sub

	''' <summary>
	''' Rebuilds the grid for the term now selected.
	''' </summary>
	Private Sub BtnSearchScore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchScore.Click
		ShowFpage()
	End Sub

End Class
