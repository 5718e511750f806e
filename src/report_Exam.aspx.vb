Imports System.Web.UI.WebControls

Partial Public Class report_Exam
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 该方法调用是 Web 窗体设计器所必需的
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' SkySQLErrorInit runs once, before the login checks. Both login checks then run on every
    ''' request, in this order. On first load the grid is filled before the default info and the
    ''' department list.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Not Page.IsPostBack Then
            Call ShowFpage()
            SkyShowDefaultInfo()
            SkyInitDepart()
        End If
    End Sub
    ''' <summary>
    ''' This fills DrpSearch from SkyDepartMent, ordered by ShowID, with a "0" placeholder first. If
    ''' the table is empty it exits before Clear, so the dropdown keeps whatever items it had. It
    ''' also sets the inherited TName and SQL fields.
    ''' </summary>
    Private Sub SkyInitDepart()
        TName = "SkyDepartMent"
        SQL = "Select * From " + TName + "  Order by ShowID Asc"
        Dim DsTmp As New DataSet
        DsTmp = SkyDataCreateDs(SQL, TName)
        If DsTmp.Tables(TName).Rows.Count = 0 Then Exit Sub
        DrpSearch.Items.Clear()
        Dim i As Integer
        Dim ListItemTmp As New ListItem
        ListItemTmp.Text = "请选择院系"
        ListItemTmp.Value = "0"
        DrpSearch.Items.Add(ListItemTmp)
        For i = 0 To DsTmp.Tables(TName).Rows.Count - 1
            ListItemTmp = New ListItem
            ListItemTmp.Text = DsTmp.Tables(TName).Rows(i)("SkyDepart")
            ListItemTmp.Value = DsTmp.Tables(TName).Rows(i)("SkyDID")
            DrpSearch.Items.Add(ListItemTmp)
        Next
    End Sub
    ''' <summary>
    ''' Session keys are built from the current page URL. If URL+"A" holds a row query, that query
    ''' and the count query stored under URL+"B" replace the default listing of all SkyClass rows.
    ''' Only the "A" key is checked.
    ''' </summary>
    Private Function ShowFpage()

        Dim Sky_Url As String = SkyToolGetUrl()
        Const Tmp_TName = "SkyClass"
        Dim Tmp_Sql(4) As String
        If Session(Sky_Url + "A") Is Nothing Then
            Tmp_Sql(1) = ("Select Count(*) From " + Tmp_TName + "")
            Tmp_Sql(2) = "Select * From " + Tmp_TName + "  Order by ID Desc"
        Else
            Tmp_Sql(1) = Session(Sky_Url + "B")
            Tmp_Sql(2) = Session(Sky_Url + "A")
        End If
        Tmp_Sql(3) = Tmp_TName
        Tmp_Sql(4) = "id"
        Dim Tmp_fPage As String = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, Tmp_Sql, LiteralFY, CInt(Tmp_fPage))
    End Function
    ''' <summary>
    ''' This adds a confirm dialog to the link button in cell 7 of item, alternating and edit rows.
    ''' Returning false from confirm cancels the click. Controls(0) must be a LinkButton, or the
    ''' CType throws.
    ''' </summary>
    Private Sub DataArtList_ItemCreated(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        If Not (e.Item.ItemType = ListItemType.Item Or _
           e.Item.ItemType = ListItemType.EditItem Or _
           e.Item.ItemType = ListItemType.AlternatingItem) Then
            Exit Sub
        End If
        Dim ButtonDel As LinkButton
        Dim Msg As String = "您确实要进入准考证打印页面吗？"
        ButtonDel = CType(CType(e.Item, DataGridItem).Cells(7).Controls(0), LinkButton)
        ButtonDel.Attributes.Add("onclick", "return confirm('" + Msg + "');")
    End Sub
    ''' <summary>
    ''' When the placeholder "0" is selected, TxtSql is cleared and both query strings are still
    ''' Nothing when passed to SkyToolGoSession.
    ''' </summary>
    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        Dim SkyDepart As String = DrpSearch.Items.Item(DrpSearch.SelectedIndex).Value.Trim
        Dim Tmp_Sql, Tmp_Sqlsum As String

        If SkyDepart = "0" Then
            TxtSql.Text = ""
        Else
            Const Tmp_TName = "SkyClass"
            ' The selected department value filters classes on SkyDiD, and the count query uses
            ' the same condition.
            Tmp_Sql = ("Select * From " + Tmp_TName + " Where SkyDiD='" + SkyDepart.Trim + "' Order by ID Desc")
            Tmp_Sqlsum = ("Select Count(*) From " + Tmp_TName + " Where SkyDiD='" + SkyDepart.Trim + "'")
        End If

        SkyToolGoSession(Tmp_Sql, Tmp_Sqlsum)
    End Sub

    ''' <summary>
    ''' An empty keyword does nothing. Single quotes are doubled for the SQL literal, for example
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Private Sub BtnSearchxx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchxx.Click
        Dim SkyType As String = DrpType.Items.Item(DrpType.SelectedIndex).Value.Trim
        Dim SkyKeyWord As String = TxtKeyWord.Text.Trim
        Const Tmp_TName = "SkyClass"
        If SkyKeyWord = "" Then
            Exit Sub
        End If
        SkyKeyWord = SkyKeyWord.Replace("'", "''")
        Dim Tmp_Sql, Tmp_Sqlsum As String
        If SkyType = "ID" Then
            Dim Tmp_ID As Long
            ' For an "ID" search the keyword must parse as a Long. Input such as "12a" exits with
            ' no change to the stored queries.
            If Not Long.TryParse(SkyKeyWord, Tmp_ID) Then Exit Sub
            Tmp_Sql = ("Select * From " + Tmp_TName + " Where iD=" + SkyKeyWord.Trim + " Order by ID Desc")
            Tmp_Sqlsum = ("Select Count(*) From " + Tmp_TName + " Where iD=" + SkyKeyWord.Trim + "")
        Else
            ' Any type other than "ID" is used as the column name in a LIKE '%keyword%' match.
            Tmp_Sql = ("Select * From " + Tmp_TName + " Where " + SkyType + " Like '%" + SkyKeyWord.Trim + "%' Order by ID Desc")
            Tmp_Sqlsum = ("Select Count(*) From " + Tmp_TName + " Where " + SkyType + " Like '%" + SkyKeyWord.Trim + "%'")

        End If

        SkyToolGoSession(Tmp_Sql, Tmp_Sqlsum)
    End Sub
    ''' <summary>
    ''' The class key is read from the text of cell 2. Only a "modify" command, compared
    ''' case-insensitively, redirects to the exam-ticket page; other commands are ignored.
    ''' </summary>
    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim SkyID As String = CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(2).Text.ToString()
        If e.CommandName.ToLower = "modify" Then
            Response.Redirect("report_ExamInfo.aspx?classID=" + SkyID.ToString)
        End If
    End Sub

End Class
