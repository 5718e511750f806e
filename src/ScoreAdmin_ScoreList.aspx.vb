Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Math
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
''' <summary>
''' Lists SkyCourse records in a paged grid scoped by the session user type, with department, class
''' and term dropdowns and a keyword box that build filtered query pairs. Grid rows show names
''' looked up from cached tables, and their commands redirect to the detail, image or sort pages.
''' </summary>
Public Class ScoreAdmin_ScoreList
    Inherits PriteTecSoft
#Region " Web 窗体设计器生成的代码 "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 该方法调用是 Web 窗体设计器所必需的
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' SkySQLErrorInit runs only on the first request, while SkyUserJWCLogin runs on every request,
    ''' postbacks included. Only after that do first requests fill the grid and the dropdowns.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
        End If
        '在此处放置用户代码以初始化页面
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then
            ShowFpage()
            SkyShowDefaultInfo()
            SkyInitDepart()
        End If
    End Sub
    ''' <summary>
    ''' Fills strArry with the count query at index 1, the page query at index 2, the table name at
    ''' 3 and the key column at 4; index 0 is never set. User type 3 sees every row, type 2 only
    ''' rows whose UserID matches the session user, and any other type only rows matching the
    ''' session class. When Session(mUrl &amp; "A") is set, the stored pair replaces these defaults,
    ''' with "B" as the count query and "A" as the page query.
    ''' </summary>
    Private Function ShowFpage()
        Dim mUrl As String
        Dim strArry(4) As String
        Dim tbname As String = "SkyCourse"
        mUrl = SkyToolGetUrl()
        If Session(SkyUserType) = 3 Then
            If Session(mUrl & "A") Is Nothing Then
                strArry(1) = "Select Count(*) From " & tbname & ""
                strArry(2) = "Select * From " & tbname & "  Order by ID Desc"
            Else
                strArry(1) = Session(mUrl & "B")
                strArry(2) = Session(mUrl & "A")
            End If
        ElseIf Session(SkyUserType) = 2 Then
            If Session(mUrl & "A") Is Nothing Then
                strArry(1) = "Select Count(*) From " & tbname & " Where UserID='" & Session(SkyUserID) & "'"
                strArry(2) = "Select * From " & tbname & " Where UserID='" & Session(SkyUserID) & "'" & "  Order by ID Desc"
            Else
                strArry(1) = Session(mUrl & "B")
                strArry(2) = Session(mUrl & "A")
            End If
        Else
            If Session(mUrl & "A") Is Nothing Then
                strArry(1) = "Select Count(*) From " & tbname & " Where SkyClass='" & Session(SkyClassID) & "'"
                strArry(2) = "Select * From " & tbname & " Where SkyClass='" & Session(SkyClassID) & "'" & "  Order by ID Desc"
            Else
                strArry(1) = Session(mUrl & "B")
                strArry(2) = Session(mUrl & "A")
            End If
        End If
        strArry(3) = tbname
        strArry(4) = "id"
        ' CType to Integer throws InvalidCastException if the page text is not numeric.
        Dim strPage As String = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, strArry, LiteralFY, CType(strPage, Integer))
    End Function

    ''' <summary>
    ''' Puts a placeholder with value "0" first, then the departments in ShowID order, with
    ''' SkyDepart as text and SkyDID as value. The search handler reads "0" as no department filter.
    ''' When the table has no rows, the old items are left as they are.
    ''' </summary>
    Private Sub SkyInitDepart()
        Dim ds As DataSet
        Dim sql, tbname As String
        tbname = "SkyDepartMent"
        sql = "Select * From " & tbname & "  Order by ShowID Asc"
        ds = New DataSet
        ds = SkyDataCreateDs(sql, tbname)
        If ds.Tables(tbname).Rows.Count <> 0 Then
            Dim i As Integer
            DrpSearch.Items.Clear()
            Dim item As ListItem
            item = New ListItem
            item.Text = "请选择院系"
            item.Value = "0"
            DrpSearch.Items.Add(item)
            For i = 0 To ds.Tables(tbname).Rows.Count - 1
                item = New ListItem
                item.Text = ds.Tables(tbname).Rows(i).Item("SkyDepart")
                item.Value = ds.Tables(tbname).Rows(i).Item("SkyDID")
                DrpSearch.Items.Add(item)
            Next
        End If
        ' The term dropdown is filled whether or not any department rows came back.
        SkyInitTerm(DropTerm)
    End Sub

    ''' <summary>
    ''' Acts only on data rows, so header and footer are left alone. The hover script keeps the old
    ''' background in a page-wide JavaScript variable, currentcolor. Cells 5, 6 and 7 arrive holding
    ''' raw term, department and class ids. Each is swapped for its name, and the raw id is kept as
    ''' the cell's title. For example, a cell 6 value of "3" shows the department whose SkyDID is 3,
    ''' with a tooltip of "3".
    ''' </summary>
    Private Sub DataArtList_ItemDataBound(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        Dim DgTempItem As DataGridItem
        DgTempItem = e.Item
        Dim CName As String
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            DgTempItem.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            DgTempItem.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            CName = DgTempItem.Cells(6).Text.ToString
            DgTempItem.Cells(6).Text = SkyDepart(CName)
            DgTempItem.Cells(6).Attributes.Add("title", CName)
            CName = DgTempItem.Cells(7).Text.ToString
            DgTempItem.Cells(7).Text = SkyClass(CName)
            DgTempItem.Cells(7).Attributes.Add("title", CName)
            CName = DgTempItem.Cells(5).Text.ToString
            DgTempItem.Cells(5).Text = SkyTerm(CName)
            DgTempItem.Cells(5).Attributes.Add("title", CName)
        End If
    End Sub
    ''' <summary>
    ''' On the first call the whole SkyTerm table is loaded and stored in Application state. Later
    ''' calls from any session reuse it, so table changes are not seen while that entry exists. The
    ''' rows are scanned in order and the first Skyterm whose ID matches is returned; with no match
    ''' the function returns Nothing.
    ''' </summary>
    Private Function SkyTerm(ByVal ID As String) As String
        Dim ds As New DataSet
        Dim sql, Val, tbname As String
        Dim i As Integer
        tbname = "SkyTerm"
        If Application(tbname) Is Nothing Then
            sql = "Select * From " & tbname & " Order by ShowID Asc"
            ds = SkyDataCreateDs(sql, tbname)
            Application(tbname) = ds
        Else
            ds = Application(tbname)
        End If
        For i = 0 To ds.Tables(tbname).Rows.Count - 1
            If ds.Tables(tbname).Rows(i).Item("ID") = ID Then
                Val = ds.Tables(tbname).Rows(i).Item("Skyterm")
                Exit For
            End If
        Next
        Return Val
    End Function

    ''' <summary>
    ''' Follows the same Application-cache pattern as SkyTerm, keyed by "SkyDepartMent", and matches
    ''' on SkyDID. SkyInitDepart reads this table directly and does not go through the cache.
    ''' </summary>
    Private Function SkyDepart(ByVal ID As String) As String
        Dim ds As New DataSet
        Dim sql, Val, tbname As String
        Dim i As Integer
        tbname = "SkyDepartMent"
        If Application(tbname) Is Nothing Then
            sql = "Select * From " & tbname & " Order by ShowID Asc"
            ds = SkyDataCreateDs(sql, tbname)
            Application(tbname) = ds
        Else
            ds = Application(tbname)
        End If
        For i = 0 To ds.Tables(tbname).Rows.Count - 1
            If ds.Tables(tbname).Rows(i).Item("SkyDID") = ID Then
                Val = ds.Tables(tbname).Rows(i).Item("SkyDepart")
                Exit For
            End If
        Next
        Return Val
    End Function
    ''' <summary>
    ''' Caches every class under "SkyClass" and matches SkyCID to SkyCName. InitClass, by contrast,
    ''' queries the classes of one department fresh on each call.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String
        Dim ds As New DataSet
        Dim sql, Val, tbname As String
        Dim i As Integer
        tbname = "SkyClass"
        If Application(tbname) Is Nothing Then
            sql = "Select * From " & tbname & " Order by ID Desc"
            ds = SkyDataCreateDs(sql, tbname)
            Application(tbname) = ds
        Else
            ds = Application(tbname)
        End If
        For i = 0 To ds.Tables(tbname).Rows.Count - 1
            If ds.Tables(tbname).Rows(i).Item("SkyCID") = ID Then
                Val = ds.Tables(tbname).Rows(i).Item("SkyCName")
                Exit For
            End If
        Next
        Return Val
    End Function
    ''' <summary>
    ''' Every row command redirects, carrying the row ID from cell 0. Cells 2 to 7 go out as
    ''' URL-encoded parameters a to f, and cell 10 as g. The command name is compared in lower case,
    ''' so "Admin" and "admin" both go to ScoreInfo. "pic" goes to ScoreImages, and any other name
    ''' falls through to ScoreSort.
    ''' </summary>
    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim ID, strx As String

        ID = e.Item.Cells(0).Text.ToString
        strx = "&a=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(2))) & "&b=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(3))) & "&c=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(4))) & "&d=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(5))) & "&e=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(6)))
        strx = strx & "&f=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(7))) & "&g=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(10)))
        If e.CommandName.ToLower = "admin" Then

            Response.Redirect("ScoreAdmin_ScoreInfo.aspx?ID=" & ID.ToString & strx)
        ElseIf e.CommandName.ToLower = "pic" Then
            Response.Redirect("ScoreAdmin_ScoreImages.aspx?ID=" & ID.ToString & strx)
        Else
            Response.Redirect("ScoreAdmin_ScoreSort.aspx?ID=" & ID.ToString & strx)
        End If
    End Sub

    ''' <summary>
    ''' Adds a confirm prompt to the link buttons in cells 9 and 11. When the user cancels, the
    ''' prompt returns false and the postback does not fire. The first control in each of those
    ''' cells must be a LinkButton, or CType throws.
    ''' </summary>
    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim SkyLinkButton As LinkButton
            Dim SkyLinkMessage As String
            SkyLinkMessage = "您输入选择的课程的成绩吗？"
            SkyLinkButton = CType(e.Item.Cells(9).Controls.Item(0), LinkButton)
            SkyLinkButton.Attributes.Add("onclick", "return confirm('" & SkyLinkMessage & "');")
            SkyLinkMessage = "您输入查看的课程的成绩排序吗？"
            SkyLinkButton = CType(e.Item.Cells(11).Controls.Item(0), LinkButton)
            SkyLinkButton.Attributes.Add("onclick", "return confirm('" & SkyLinkMessage & "');")
        End If
    End Sub

    ''' <summary>
    ''' Each checked row's ID is read from its checkbox ToolTip and joined with a trailing "*". For
    ''' example, IDs 4 and 9 give "4*9*", which splits into {"4","9",""}. The loop stops at
    ''' UBound-1, so it skips the empty last part and builds "Delete From SkyCourse Where ID=4 or
    ''' ID=9 or". The Substring then removes the final " or".
    ''' </summary>
    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ChkSelect As New CheckBox
        Dim ID, delall As String
        Dim tmp_Item As DataGridItem
        For Each tmp_Item In DataArtList.Items
            ChkSelect = CType(tmp_Item.FindControl("ChkSelect"), CheckBox)
            If ChkSelect.Checked Then
                ID = ChkSelect.ToolTip.ToString
                delall = delall & ID & "*"
            End If
        Next
        ' delall starts as Nothing, and VB treats Nothing = "" as True, so the alert shows when no
        ' box is checked.
        If delall = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
        Else
            Dim myid As String()
            Dim i, Num As Integer
            myid = delall.Split(CType("*", Char))
            delall = "Delete From SkyCourse Where"
            For i = 0 To UBound(myid) - 1
                delall = delall & " ID=" & myid(i).ToString & " or"
            Next
            delall = delall.Substring(0, delall.Length - 3)
            Num = SkyDataSQLOpr(delall)
            ' A return value of 0 from SkyDataSQLOpr is taken as success; any other value shows
            ' the failure alert and writes the statement to the response.
            If Num = 0 Then
                LiteralScript.Text = SkyToolAlertMessage("删除成功!")
            Else
                LiteralScript.Text = SkyToolAlertMessage("删除失败!")
                Response.Write(delall)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a matching page query and count query, starting from the same three user-type scopes
    ''' as ShowFpage. The always-present SkyCID&lt;&gt;'' condition lets every added filter begin
    ''' with " And". strUrl index 0 is unused, and the term value sits at index 5.
    ''' </summary>
    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        Dim strUrl(5) As String
        Dim Sql_Word_Page, Sql_Word_Count, tablename As String
        strUrl(1) = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim()
        strUrl(2) = DrpBj.Items(DrpBj.SelectedIndex).Value.Trim()
        strUrl(5) = DropTerm.Items(DropTerm.SelectedIndex).Value.Trim()
        strUrl(3) = DrpType.Items(DrpType.SelectedIndex).Value.Trim()
        strUrl(4) = TxtKeyWord.Text.Trim()
        tablename = "SkyCourse"
        If Session(SkyUserType) = 3 Then
            Sql_Word_Page = "Select * From " & tablename & " Where SkyCID<>''"
            Sql_Word_Count = "Select Count(*) From " & tablename & " Where SkyCID<>''"
        ElseIf Session(SkyUserType) = 2 Then
            Sql_Word_Page = "Select * From " & tablename & " Where SkyCID<>''" & " And UserID='" & Session(SkyUserID) & "'"
            Sql_Word_Count = "Select Count(*) From " & tablename & " Where SkyCID<>''" & " And UserID='" & Session(SkyUserID) & "'"
        Else
            Sql_Word_Page = "Select * From " & tablename & " Where SkyCID<>''" & " And SkyClass='" & Session(SkyClassID) & "'"
            Sql_Word_Count = "Select Count(*) From " & tablename & " Where SkyCID<>''" & " And SkyClass='" & Session(SkyClassID) & "'"
        End If
        ' A dropdown value of "0" means no filter. CDbl throws if a value is not numeric.
        If CDbl(strUrl(1)) <> 0 Then
            Sql_Word_Page = Sql_Word_Page & " And SkyDID='" & strUrl(1) & "'"
            Sql_Word_Count = Sql_Word_Count & " And SkyDID='" & strUrl(1) & "'"
        End If
        If CDbl(strUrl(2)) <> 0 Then
            Sql_Word_Page = Sql_Word_Page & " And SkyClass='" & strUrl(2) & "'"
            Sql_Word_Count = Sql_Word_Count & " And SkyClass='" & strUrl(2) & "'"
        End If
        If CDbl(strUrl(5)) <> 0 Then
            Sql_Word_Page = Sql_Word_Page & " And SkyTerm='" & strUrl(5) & "'"
            Sql_Word_Count = Sql_Word_Count & " And SkyTerm='" & strUrl(5) & "'"
        End If
        ' Only the page query gets Order By, so the count query stays a plain aggregate.
        If strUrl(4) = "" Then
            Sql_Word_Page = Sql_Word_Page & " Order By ID Desc"
        Else
            ' For the "id" type, Val keeps only the leading number, so "12abc" becomes 12 and text
            ' with no leading digits becomes 0. Other types search with LIKE, doubling single
            ' quotes in the keyword and wrapping the column name in brackets.
            If strUrl(3).ToLower = "id" Then
                Sql_Word_Page = Sql_Word_Page & " And Id=" & Val(strUrl(4))
                Sql_Word_Count = Sql_Word_Count & " And Id=" & Val(strUrl(4))
            Else
                Sql_Word_Page = Sql_Word_Page & " And " & SqlColumnName(strUrl(3)) & " Like '%" & strUrl(4).Replace("'", "''") & "%'"
                Sql_Word_Count = Sql_Word_Count & " And " & SqlColumnName(strUrl(3)) & " Like '%" & strUrl(4).Replace("'", "''") & "%'"
            End If
            Sql_Word_Page = Sql_Word_Page & " Order By ID Desc"
        End If
        SkyToolGoSession(Sql_Word_Page, Sql_Word_Count)
    End Sub

    ''' <summary>
    ''' Writes a single unscoped select into TxtSql, or clears TxtSql when the keyword is empty. It
    ''' builds no count query and uses none of the dropdown filters.
    ''' </summary>
    Private Sub BtnSearchxx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sky_type, sky_str, tablename, strword As String
        sky_type = DrpType.Items(DrpType.SelectedIndex).Value.Trim()
        sky_str = TxtKeyWord.Text.Trim()
        tablename = "SkyCourse"
        If sky_str = "" Then
            TxtSql.Text = ""
        Else
            If sky_type.ToLower = "id" Then
                strword = "Select * From " & tablename & " Where iD=" & Val(sky_str.Trim()) & " Order by ID Desc"
            Else
                strword = "Select * From " & tablename & " Where " & SqlColumnName(sky_type) & " Like " & "'%" & sky_str.Trim().Replace("'", "''") & "%' Order by ID Desc"
            End If
            TxtSql.Text = strword
        End If
    End Sub

    ''' <summary>
    ''' Doubles any closing bracket inside the name so that it cannot end the bracketed identifier
    ''' early. For example, "a]b" becomes "[a]]b]".
    ''' </summary>
    Private Function SqlColumnName(ByVal name As String) As String
        Return "[" & name.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Refills the class dropdown to match the department just chosen.
    ''' </summary>
    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        Dim sky_type As String
        sky_type = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim()
        InitClass(sky_type)
    End Sub
    ''' <summary>
    ''' DrpBj is always reset to a placeholder with value "0". Department "0" leaves only that
    ''' placeholder; any other value loads the classes whose SkyDID matches. If an error occurs, an
    ''' alert is set in LiteralScript, and the dropdown keeps whatever items were added before the
    ''' failure.
    ''' </summary>
    Private Function InitClass(ByVal did As String)
        Try
            Dim strSql, tbname As String
            Dim Ds As DataSet
            Dim item As ListItem
            Dim i As Integer
            DrpBj.Items.Clear()
            item = New ListItem
            item.Text = "请选择班级"
            item.Value = "0"
            DrpBj.Items.Add(item)
            If did = "0" Then

            Else
                tbname = "SkyClass"
                strSql = "Select * From " & tbname & " Where SkyDID='" & did & "' Order by ID Desc"
                Ds = New DataSet
                Ds = SkyDataCreateDs(strSql, tbname)
                For i = 0 To Ds.Tables(tbname).Rows.Count - 1
                    item = New ListItem
                    item.Text = Ds.Tables(tbname).Rows(i).Item("SkyCName")
                    item.Value = Ds.Tables(tbname).Rows(i).Item("SkyCID")
                    DrpBj.Items.Add(item)
                Next
            End If
        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage("加载班级失败!")
        End Try
    End Function
End Class
