' Lists course records in a paged grid for teachers and administrators, and links each row to a
' detail page. On first load the page checks the role held in session. It then builds a count
' query and a row query over the SkyCourse table, limited to the user's own rows for role 2 and
' covering all rows otherwise, and hands both to the shared paging routine. As rows bind, term,
' department and class IDs are swapped for names looked up in tables cached in Application state.
' A row command then carries the row's visible values to TeacherCxjgInfo.aspx in the query string.
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
REM Sky专用导入
Imports System.Data
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Partial Public Class TeacherCxjg
    Inherits PriteTecSoft

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        InitializeComponent()
    End Sub
    REM 模块头部
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
        End If
        ' The login check runs on every request, postbacks included, while the error setup and
        ' grid fill run only on first load; on postbacks the grid is not rebound here.
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then
            Call ShowFpage()
        End If

    End Sub
#Region "Sky鉴权"
    Public Function ShowFpage()
        ' Role 1 is turned away with a message, and Response.End stops the rest of the page, so no
        ' query is built for it; 2 is the teacher view, and any other value gets the management
        ' view.
        Dim UserType As Integer = Session(SkyUserType)
        Select Case UserType
            Case 1
                Response.Write(SkyToolAlertShowMess("成绩查询界面，只允许教师和管理员查看信息！", "TeacherPjrk.aspx"))
                Response.End()
            Case 2
                LitType.Text = "教师查询"
            Case Else
                LitType.Text = "管理查询"
        End Select
        LiteralTerm.Text = Session(SkyTermName)
        Dim UserID As String = Session(SkyUserID)
        LitUser.Text = Session(SkyUserName)
        LiteralBH.Text = Session(SkyUserID)
        ' Slots 1 to 4 are passed to SkyPageDataGrid: 1 the count query, 2 the row query, 3 the
        ' table name, 4 the key column.
        Dim SqlArt(4) As String
        Dim StrFile As String = "SkyCourse" REM 文件
        Select Case UserType
            Case 1
            Case 2
                ' Quotes in the session user ID are doubled so the value stays one SQL string
                ' literal, e.g. ab'c becomes ab''c.
                SqlArt(1) = "Select Count(*) From " + StrFile + " Where UserID='" + Replace(CStr(Session(SkyUserID)), "'", "''") + "'"
                SqlArt(2) = "Select * From " + StrFile + " Where UserID='" + Replace(CStr(Session(SkyUserID)), "'", "''") + "'  Order by ID Desc"
            Case Else
                SqlArt(1) = "Select Count(*) From " + StrFile + ""
                SqlArt(2) = "Select * From " + StrFile + "  Order by ID Desc"
        End Select
        SqlArt(3) = StrFile
        SqlArt(4) = "id"
        ' The current page value goes through CInt, so it must be a numeric string.
        Dim TotalAmount As String = SkyToolPageCurrent()
        Call SkyPageDataGrid(DataArtList, SqlArt, LiteralFY, CInt(TotalAmount))
    End Function

    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        ' Header, footer and pager rows are skipped; only data rows carry IDs to translate.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            Dim FType As String
            ' Cells 6, 7 and 5 hold department, class and term IDs; each is replaced by its name,
            ' while the raw ID is kept as the cell's title tooltip.
            Dim FText As String = CType(e.Item.Cells(6).Text, String)
            FType = SkyDepart(FText)
            e.Item.Cells(6).Text = FType
            CType(e.Item.Cells(6), System.Web.UI.WebControls.TableCell).Attributes.Add("title", FText)
            FText = CType(e.Item.Cells(7).Text, String)
            FType = SkyClass(FText)
            e.Item.Cells(7).Text = FType
            CType(e.Item.Cells(7), System.Web.UI.WebControls.TableCell).Attributes.Add("title", FText)
            FText = CType(e.Item.Cells(5).Text, String)
            FType = SkyTerm(FText)
            e.Item.Cells(5).Text = FType
            CType(e.Item.Cells(5), System.Web.UI.WebControls.TableCell).Attributes.Add("title", FText)
        End If
    End Sub
    ''' <summary>
    ''' Looks up a term name by ID in the SkyTerm table, which is loaded once and kept in
    ''' Application state for every later request; this code never reloads it. The first matching
    ''' row wins, and Nothing is returned when no row matches.
    ''' </summary>
    Private Function SkyTerm(ByVal ID As String) As String
        Dim dsClass As New DataSet
        Dim Str, mctable As String
        mctable = "SkyTerm"
        If Application(mctable) Is Nothing Then
            Str = "Select * From " + mctable + " Order by ShowID Asc"
            dsClass = SkyDataCreateDs(Str, mctable)
            Application(mctable) = dsClass
        Else
            dsClass = CType(Application(mctable), DataSet)
        End If
        For i As Integer = 0 To dsClass.Tables(mctable).Rows.Count - 1
            If dsClass.Tables(mctable).Rows(i).Item("ID") = ID Then
                SkyTerm = CType(dsClass.Tables(mctable).Rows(i).Item("Skyterm"), String)
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Same cached lookup as SkyTerm, over SkyDepartMent, matching SkyDID and returning SkyDepart.
    ''' </summary>
    Private Function SkyDepart(ByVal ID As String) As String
        Dim dsClass As New DataSet
        Dim Str, mctable As String
        mctable = "SkyDepartMent"
        If Application(mctable) Is Nothing Then
            Str = "Select * From " + mctable + " Order by ShowID Asc"
            dsClass = SkyDataCreateDs(Str, mctable)
            Application(mctable) = dsClass
        Else
            dsClass = CType(Application(mctable), DataSet)
        End If
        For i As Integer = 0 To dsClass.Tables(mctable).Rows.Count - 1
            If dsClass.Tables(mctable).Rows(i).Item("SkyDID") = ID Then
                SkyDepart = CType(dsClass.Tables(mctable).Rows(i).Item("SkyDepart"), String)
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Same cached lookup over SkyClass, matching SkyCID and returning SkyCName; rows are cached in
    ''' descending ID order rather than by ShowID.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String
        Dim dsClass As New DataSet
        Dim Str, mctable As String
        mctable = "SkyClass"
        If Application(mctable) Is Nothing Then
            Str = "Select * From " + mctable + " Order by ID Desc"
            dsClass = SkyDataCreateDs(Str, mctable)
            Application(mctable) = dsClass
        Else
            dsClass = CType(Application(mctable), DataSet)
        End If
        For i As Integer = 0 To dsClass.Tables(mctable).Rows.Count - 1
            If dsClass.Tables(mctable).Rows(i).Item("SkyCID") = ID Then
                SkyClass = CType(dsClass.Tables(mctable).Rows(i).Item("SkyCName"), String)
                Exit For
            End If
        Next
    End Function
    REM 命令区
    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        ' Cell 0 holds the row's record ID used for the detail link.
        Dim ID As String = CType(e.Item.Cells(0).Text, String)

        ' The command name is lowered first, so "Admin" and "ADMIN" both match.
        Select Case e.CommandName.ToLower
            Case "admin"
                ' The texts of cells 2 to 8 become parameters a to g, each URL-encoded so spaces,
                ' ampersands and non-ASCII text survive in the query string.
                Dim StrReadPage As String = "&a=" + Server.UrlEncode(SkyToolCellText(e.Item.Cells(2))) + "&b=" + Server.UrlEncode(SkyToolCellText(e.Item.Cells(3))) + "&c=" + Server.UrlEncode(SkyToolCellText(e.Item.Cells(4))) + "&d=" + Server.UrlEncode(SkyToolCellText(e.Item.Cells(5))) + "&e=" + Server.UrlEncode(SkyToolCellText(e.Item.Cells(6)))
                StrReadPage = StrReadPage + "&f=" + Server.UrlEncode(SkyToolCellText(e.Item.Cells(7))) + "&g=" + Server.UrlEncode(SkyToolCellText(e.Item.Cells(8)))
                Dim UserType As Integer = Session(SkyUserType)
                StrReadPage = "TeacherCxjgInfo.aspx?ID=" + ID.ToString + StrReadPage
                Response.Redirect(StrReadPage)
        End Select
    End Sub
#End Region

End Class
