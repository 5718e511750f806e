''' <summary>
''' Shows rows of the SkyCourse table in a paged grid, filtered by the session's user type, and
''' sends a user who picks a row to a detail page chosen by that same type. Page_Load runs the login
''' check on every request, but it builds the grid and the default info only on the first load.
''' While the grid binds, the term, department and class ID cells are swapped for names. Those names
''' come from tables cached in Application state, and each raw ID is kept as the cell's tooltip. The
''' row command then reads the displayed cells and passes them on in the query string.
''' </summary>
Public Class TeacherPjrk
    Inherits PriteTecSoft

#Region "Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        If Page.IsPostBack = False Then SkySQLErrorInit()
        SkyUserJWCLogin()
        If Page.IsPostBack = False Then
            ShowFpage()
            SkyShowDefaultInfo()
        End If
    End Sub

    Public Function ShowFpage()
        Dim strCurrent As String
        Dim I As Integer
        Dim SqlString(4) As String
        Dim tbname As String
        Dim SkyUID As String
        ' A missing session entry converts to 0 and so takes the third branch, as does any value
        ' other than 1 or 2.
        I = CType(Session(SkyUserType), Integer)
        If 1 = I Then
            LitType.Text = "学生评价"
        ElseIf I = 2 Then
            LitType.Text = "教师评价"
        Else
            LitType.Text = "管理评价"
        End If

        LiteralTerm.Text = CType(Session(SkyTermName), String)
        SkyUID = CType(Session(SkyUserID), String)

        LitUser.Text = CType(Session(SkyUserName), String)
        LiteralBH.Text = CType(Session(SkyUserID), String)

        tbname = "SkyCourse"
        If I = 1 Then
            ' Single quotes in the session value are doubled so that the value stays inside the
            ' SQL string literal; for example, O'Neil becomes O''Neil.
            SqlString(1) = "Select Count(*) From " & tbname & " Where SkyClass='" & Replace(CStr(Session(SkyClassID)), "'", "''") & "'"
            SqlString(2) = "Select * From " & tbname & " Where SkyClass='" & Replace(CStr(Session(SkyClassID)), "'", "''") & "'" & "  Order by ID Desc"
        ElseIf (I = 2) Then
            SqlString(1) = "Select Count(*) From " & tbname & " Where SkyTerm='" & Replace(CStr(Session(SkyTermIDInfo)), "'", "''") & "'"
            SqlString(2) = "Select * From " & tbname & " Where SkyTerm='" & Replace(CStr(Session(SkyTermIDInfo)), "'", "''") & "'  Order by ID Desc"
        Else
            ' With no Where clause, every course row is counted and listed.
            SqlString(1) = "Select Count(*) From " & tbname & ""
            SqlString(2) = "Select * From " & tbname & "  Order by ID Desc"
        End If

        ' Slots 1 to 4 carry the count query, the page query, the table name and the key column to
        ' SkyPageDataGrid; slot 0 is never set.
        SqlString(3) = tbname
        SqlString(4) = "id"
        strCurrent = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, SqlString, LiteralFY, strCurrent)

    End Function

    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        Dim TemStr As String
        Dim TemStrC As String
        ' Only data rows are changed; header, footer and pager items are left as they are.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            ' The row's current background is kept in a script variable so that onmouseout can
            ' restore it.
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")

            ' The raw text of cell 6 is kept and then put back as the title, so the ID stays
            ' visible on hover after the cell shows the name.
            TemStr = e.Item.Cells(6).Text.ToString ''SkyDepart
            TemStrC = SkyDepart(TemStr)
            e.Item.Cells(6).Text = TemStrC
            e.Item.Cells(6).Attributes.Add("title", TemStr)

            TemStr = e.Item.Cells(7).Text.ToString
            TemStrC = SkyClass(TemStr)
            e.Item.Cells(7).Text = TemStrC
            e.Item.Cells(7).Attributes.Add("title", TemStr)

            TemStr = e.Item.Cells(5).Text.ToString
            TemStrC = SkyTerm(TemStr)
            e.Item.Cells(5).Text = TemStrC
            e.Item.Cells(5).Attributes.Add("title", TemStr)

        End If
    End Sub

    ''' <summary>
    ''' Finds a term name by ID by scanning a cached DataSet. On the first call in the application
    ''' it loads the whole SkyTerm table, and every later call reuses that copy. The table is read
    ''' as Tables(DbsName), so the second argument to SkyDataCreateDs must name the table.
    ''' </summary>
    Private Function SkyTerm(ByVal ID As String) As String
        Dim NCount1 As Integer
        Dim TempDs As New DataSet
        Dim SkyTemp As String
        Dim TableName As String ''数据表名字
        Dim FirstUrl As String ''创建DATASET的URL
        Dim DbsName As String ''DataSET 名字，这样实现一次调用，整个用户体验效果好，服务器压力大大降低

        TableName = "SkyTerm"
        DbsName = "SkyTerm"
        If Application(DbsName) Is Nothing Then
            FirstUrl = "Select * From " & TableName & " Order by ShowID Asc"
            TempDs = SkyDataCreateDs(FirstUrl, DbsName)
            Application(DbsName) = TempDs
        Else
            TempDs = CType(Application(DbsName), DataSet)
        End If

        For NCount1 = 0 To TempDs.Tables(DbsName).Rows.Count - 1
            ' The scan stops at the first row whose ID equals the cell text. If no row matches,
            ' SkyTemp stays Nothing and the cell ends up empty.
            If TempDs.Tables(DbsName).Rows(NCount1).Item("ID") = ID Then
                SkyTemp = CType(TempDs.Tables(DbsName).Rows(NCount1).Item("Skyterm"), String)
                Exit For
            End If
        Next
        Return SkyTemp
    End Function

    ''' <summary>
    ''' Follows the same cached pattern as SkyTerm, but matches on SkyDID and returns the SkyDepart
    ''' column.
    ''' </summary>
    Private Function SkyDepart(ByVal ID As String) As String
        Dim NCount1 As Integer
        Dim TempDs As New DataSet
        Dim SkyTemp As String
        Dim TableName As String ''数据表名字
        Dim FirstUrl As String ''创建DATASET的URL
        Dim DbsName As String ''DataSET 名字，这样实现一次调用，整个用户体验效果好，服务器压力大大降低

        TableName = "SkyDepartMent"
        DbsName = "SkyDepartMent"
        If Application(DbsName) Is Nothing Then
            FirstUrl = "Select * From " & TableName & " Order by ShowID Asc"
            TempDs = SkyDataCreateDs(FirstUrl, DbsName)
            Application(DbsName) = TempDs
        Else
            TempDs = CType(Application(DbsName), DataSet)
        End If

        For NCount1 = 0 To TempDs.Tables(DbsName).Rows.Count - 1
            If TempDs.Tables(DbsName).Rows(NCount1).Item("SkyDID") = ID Then
                SkyTemp = CType(TempDs.Tables(DbsName).Rows(NCount1).Item("SkyDepart"), String)
                Exit For
            End If
        Next
        Return SkyTemp

    End Function

    ''' <summary>
    ''' Follows the same cached pattern, matching on SkyCID and returning SkyCName; this table is
    ''' loaded in descending ID order.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String
        Dim NCount1 As Integer
        Dim TempDs As New DataSet
        Dim SkyTemp As String
        Dim TableName As String ''数据表名字
        Dim FirstUrl As String ''创建DATASET的URL
        Dim DbsName As String ''DataSET 名字，这样实现一次调用，整个用户体验效果好，服务器压力大大降低

        TableName = "SkyClass"
        DbsName = "SkyClass"
        If Application(DbsName) Is Nothing Then
            FirstUrl = "Select * From " & TableName & " Order by ID Desc"
            TempDs = SkyDataCreateDs(FirstUrl, DbsName)
            Application(DbsName) = TempDs
        Else
            TempDs = CType(Application(DbsName), DataSet)
        End If

        For NCount1 = 0 To TempDs.Tables(DbsName).Rows.Count - 1
            If TempDs.Tables(DbsName).Rows(NCount1).Item("SkyCID") = ID Then
                SkyTemp = CType(TempDs.Tables(DbsName).Rows(NCount1).Item("SkyCName"), String)
                Exit For
            End If
        Next
        Return SkyTemp

    End Function

    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim SkyMess As String ''通知信息
        Dim SkyUrl As String
        Dim Skyvalues As String
        Dim Skyid As String
        Dim SkyUType As Integer
        ' Cell 0 holds the row ID, which goes first in the target URL as ID=.
        Skyid = e.Item.Cells(0).Text.ToString
        If e.CommandName.ToLower = "admin" Then
            ' The values a to g are taken from cells 2 to 8 as displayed, so d, e and f hold the
            ' names written in during binding, not the IDs.
            Skyvalues = "&a=" & Server.UrlEncode(e.Item.Cells(2).Text.ToString)
            Skyvalues = Skyvalues & "&b=" & Server.UrlEncode(e.Item.Cells(3).Text.ToString) ''得到传递值
            Skyvalues = Skyvalues & "&c=" & e.Item.Cells(4).Text.ToString
            Skyvalues = Skyvalues & "&d=" & Server.UrlEncode(e.Item.Cells(5).Text.ToString)
            Skyvalues = Skyvalues & "&e=" & Server.UrlEncode(e.Item.Cells(6).Text.ToString)
            Skyvalues = Skyvalues & "&f=" & Server.UrlEncode(e.Item.Cells(7).Text.ToString)
            Skyvalues = Skyvalues & "&g=" & e.Item.Cells(8).Text.ToString
            SkyUType = CType(Session(SkyUserType), Integer)
            ' Type 1 and type 2 users go to different detail pages, and both receive the same a to
            ' g values.
            If SkyUType = 1 Then ''判断用户身份
                SkyUrl = "TeacherPjrkInfo.aspx?ID=" & Skyid.ToString & Skyvalues
            ElseIf SkyUType = 2 Then '' 教师身份
                SkyUrl = "TeacherPjrkInfoT.aspx?ID=" & Skyid.ToString & Skyvalues
            Else
                ' Every other user type gets an alert, and Response.End stops the request before
                ' the redirect below.
                Response.Write(SkyToolAlertMessage("对不起，管理员不能参加评价"))
                Response.End()
            End If
            Response.Redirect(SkyUrl)

        End If
    End Sub

End Class
