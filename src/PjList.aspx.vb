' Shows a paged grid of course rows from SkyCourse for the logged-in user and lets students and
' teachers open one row on PjInfo.aspx. On first load, Page_Load runs error setup, the login check
' and then ShowFpage, which builds count and select queries for the inherited paging routine.
' While the grid binds, SkyTerm, SkyDepart and SkyClass turn the term, department and class IDs in
' cells 5, 6 and 7 into names. They read from tables cached in Application state, shared by every
' session. The admin row command then carries the row's cell texts to PjInfo.aspx in the query
' string.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Public Class PjList
    Inherits PriteTecSoft
    Protected WithEvents LitTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralFY As System.Web.UI.WebControls.Literal
    Protected WithEvents DataArtList As System.Web.UI.WebControls.DataGrid
    Protected WithEvents LitFc As System.Web.UI.WebControls.Literal
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnSearch As System.Web.UI.WebControls.Button
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents LitType As System.Web.UI.WebControls.Literal
    Protected WithEvents LitUser As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralTerm As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralBH As System.Web.UI.WebControls.Literal

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '不要删除或移动下面的代码行。
        '这一段代码为 ASP.NET Web 窗体设计器所必需。
        '可以使用 Web 窗体设计器修改该代码。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If (Not Page.IsPostBack) Then
            SkySQLErrorInit()
        End If

        ' Runs only on the first request, so paging and row commands on postback do not rebuild
        ' the grid here. The login check comes before ShowFpage because ShowFpage reads user data
        ' from Session.
        If (Not Page.IsPostBack) Then
            Call SkyUserJWCLogin()
            Call ShowFpage()
        End If
    End Sub
    ''' <summary>
    ''' Fills the header literals from Session, then fills slots 1 to 4 of sql_v for
    ''' SkyPageDataGrid: count query, select query, table name and key column. Slot 0 stays unused.
    ''' </summary>
    Function ShowFpage()
        Dim SkyUserType As Integer
        SkyUserType = Session(Me.SkyUserType)
        ' A missing user type converts to 0, so it falls to the last branch with the admin label
        ' and the unfiltered queries.
        If SkyUserType = 1 Then
            LitType.Text = "学生评价"
        ElseIf SkyUserType = 2 Then
            LitType.Text = "教师评价"
        Else
            LitType.Text = "管理评价"
        End If
        LiteralTerm.Text = Session(Me.SkyTermName)

        Dim SkyTableName As String
        Dim Sky_UserID As String
        Sky_UserID = Session(Me.SkyUserID)
        LitUser.Text = Session(Me.SkyUserName)
        LiteralBH.Text = Session(Me.SkyUserID)

        Dim sql_v(4) As String
        SkyTableName = "SkyCourse"
        If SkyUserType = 1 Then
            ' Students see only their class's courses. For a class ID of C01 the count query
            ' becomes Select Count(*) From SkyCourse Where SkyClass='C01'.
            sql_v(1) = "Select Count(*) From " + SkyTableName + " Where SkyClass='" + Session(Me.SkyClassID) + "'"
            sql_v(2) = "Select * From " + SkyTableName + " Where SkyClass='" + Session(Me.SkyClassID) + "'" + "  Order by ID Desc"
        ElseIf SkyUserType = 2 Then
            ' Teachers see every course in the current term, whatever the class.
            sql_v(1) = "Select Count(*) From " + SkyTableName + " Where SkyTerm='" + Session(Me.SkyTermIDInfo) + "'"
            sql_v(2) = "Select * From " + SkyTableName + " Where SkyTerm='" + Session(Me.SkyTermIDInfo) + "'  Order by ID Desc"
        Else
            sql_v(1) = "Select Count(*) From " + SkyTableName + ""
            sql_v(2) = "Select * From " + SkyTableName + "  Order by ID Desc"
        End If
        sql_v(3) = SkyTableName
        sql_v(4) = "id"
        Dim Sky_CurrentPage As String
        Sky_CurrentPage = SkyToolPageCurrent()
        Call SkyPageDataGrid(DataArtList, sql_v, LiteralFY, Sky_CurrentPage)
    End Function

    Private Sub DataArtList_ItemDataBound(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        Dim R_mess As String
        ' Header, footer and pager rows are skipped, so only data rows get hover colouring and
        ' name lookups.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            Dim SkyID As String
            ' The raw ID is read before the cell is overwritten so it can be kept as the tooltip.
            ' Cells are found by position, so reordering grid columns breaks the mapping.
            SkyID = CType(e.Item.Cells(6).Text.ToString, String)
            R_mess = SkyDepart(SkyID)
            e.Item.Cells(6).Text = R_mess
            CType(e.Item.Cells(6), WebControls.WebControl).Attributes.Add("title", SkyID)

            SkyID = CType(e.Item.Cells(7).Text.ToString, String)
            R_mess = SkyClass(SkyID)
            e.Item.Cells(7).Text = R_mess
            CType(e.Item.Cells(7), WebControls.WebControl).Attributes.Add("title", SkyID)

            SkyID = CType(e.Item.Cells(5).Text.ToString, String)
            R_mess = SkyTerm(SkyID)
            e.Item.Cells(5).Text = R_mess
            CType(e.Item.Cells(5), WebControls.WebControl).Attributes.Add("title", SkyID)
        End If
    End Sub
    ''' <summary>
    ''' Loads the whole SkyTerm table once into Application state, and every later call from any
    ''' user reuses it. Edits to the table are not seen until that entry is cleared. It scans rows
    ''' in order and returns Nothing when no ID matches, which leaves the cell empty.
    ''' </summary>
    Private Function SkyTerm(ByVal ID As String) As String
        Dim i As Integer
        Dim ds As New DataSet
        Dim sql, SkyTableName, R_Mess As String
        SkyTableName = "SkyTerm"
        If Application(SkyTableName) Is Nothing Then
            sql = "Select * From " + SkyTableName + " Order by ShowID Asc"
            ds = SkyDataCreateDs(sql, SkyTableName)
            Application(SkyTableName) = ds
        Else
            ds = Application(SkyTableName)
        End If
        For i = 0 To ds.Tables(SkyTableName).Rows.Count - 1
            If ds.Tables(SkyTableName).Rows(i)("ID") = ID Then
                R_Mess = ds.Tables(SkyTableName).Rows(i)("Skyterm")
                Exit For
            End If
        Next
        Return R_Mess
    End Function
    ''' <summary>
    ''' Same cached lookup as SkyTerm, but it matches on SkyDID and returns SkyDepart.
    ''' </summary>
    Private Function SkyDepart(ByVal ID As String) As String
        Dim i As Integer
        Dim ds As New DataSet
        Dim sql, SkyTableName, R_Mess As String
        SkyTableName = "SkyDepartMent"
        If Application(SkyTableName) Is Nothing Then
            sql = "Select * From " + SkyTableName + " Order by ShowID Asc"
            ds = SkyDataCreateDs(sql, SkyTableName)
            Application(SkyTableName) = ds
        Else
            ds = Application(SkyTableName)
        End If
        For i = 0 To ds.Tables(SkyTableName).Rows.Count - 1
            If ds.Tables(SkyTableName).Rows(i)("SkyDID") = ID Then
                R_Mess = ds.Tables(SkyTableName).Rows(i)("SkyDepart")
                Exit For
            End If
        Next
        Return R_Mess
    End Function
    ''' <summary>
    ''' Same cached lookup, matching on SkyCID and returning SkyCName. The cache is ordered by ID
    ''' descending, which only changes the scan order.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String
        Dim i As Integer
        Dim ds As New DataSet
        Dim sql, SkyTableName, R_Mess As String
        SkyTableName = "SkyClass"
        If Application(SkyTableName) Is Nothing Then
            sql = "Select * From " + SkyTableName + " Order by ID Desc"
            ds = SkyDataCreateDs(sql, SkyTableName)
            Application(SkyTableName) = ds
        Else
            ds = Application(SkyTableName)
        End If
        For i = 0 To ds.Tables(SkyTableName).Rows.Count - 1
            If ds.Tables(SkyTableName).Rows(i)("SkyCID") = ID Then
                R_Mess = ds.Tables(SkyTableName).Rows(i)("SkyCName")
                Exit For
            End If
        Next
        Return R_Mess
    End Function

    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim ID As String
        ' Cell 0 holds the row's ID and becomes the ID query parameter.
        ID = CType(e.Item.Cells(0).Text.ToString, String)

        If e.CommandName.ToLower = "admin" Then
            Dim R_XML As String
            Dim SkyUserType As Integer
            ' Builds the query string from the text of cells 2 through 8 as parameters a to g,
            ' each URL-encoded so spaces and ampersands in names survive.
            R_XML = "&a=" + Server.UrlEncode(SkyToolCellText(e.Item.Cells(2))) + "&b=" + Server.UrlEncode(SkyToolCellText(e.Item.Cells(3))) + "&c=" + Server.UrlEncode(SkyToolCellText(e.Item.Cells(4))) + "&d=" + Server.UrlEncode(SkyToolCellText(e.Item.Cells(5))) + "&e=" + Server.UrlEncode(SkyToolCellText(e.Item.Cells(6)))
            R_XML = R_XML + "&f=" + Server.UrlEncode(SkyToolCellText(e.Item.Cells(7))) + "&g=" + Server.UrlEncode(SkyToolCellText(e.Item.Cells(8)))
            SkyUserType = Session(Me.SkyUserType)
            ' Students and teachers get the same target URL.
            If SkyUserType = 1 Then

                R_XML = "PjInfo.aspx?ID=" + ID.ToString + R_XML
            ElseIf SkyUserType = 2 Then
                R_XML = "PjInfo.aspx?ID=" + ID.ToString + R_XML
            Else
                ' Response.End stops the request, so admins never reach the redirect below.
                Response.Write(SkyToolAlertMessage("对不起，管理员不能参加评价"))
                Response.End()
            End If
            Response.Redirect(R_XML)
        End If
    End Sub

End Class
