Imports System.Web.UI.WebControls
Imports Sky.Education.Upload
Partial Public Class ExamPapersCourse
    Inherits PriteTecSoft
#Region " Web 窗体设计器生成的代码 "
    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' Drives a course list page: it shows courses in a paged grid limited by the signed-in user's
    ''' type, turns stored department, class and term IDs into names, and lets the user delete
    ''' checked rows, open a row for editing, or search by department, class, term and a keyword.
    ''' Page_Load signs the user in and, on first load only, builds the grid and the filter
    ''' drop-downs. The search button passes a select and count query to SkyToolGoSession, while
    ''' ShowFpage reads any stored query pair from the session keys made of the page URL plus "A"
    ''' and "B". Picking a department refills the class list through InitClass.
    ''' </summary>
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求此方法调用
        InitializeComponent()
    End Sub
#End Region

    ''' <summary>
    ''' SkyUserJWCLogin runs on every request, postbacks included, and it runs before the first-load
    ''' steps that read the user type and IDs from the session.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Me.Page.IsPostBack Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        If Not Me.Page.IsPostBack Then
            SkyJudgeSoftUserOK()
            Me.ShowFpage()
            SkyInitDepart()
            SkyShowDefaultInfo()
        End If
    End Sub
    ''' <summary>
    ''' Fills slots 1 to 4 of the array for SkyPageDataGrid; slot 0 is never set. Slot 1 is the
    ''' count query, slot 2 the row query, slot 3 the table and slot 4 the key column.
    ''' </summary>
    Private Function ShowFpage()
        Dim arrayfpage(4) As String
        Dim datalisttable As String = "SkyCourse"
        Dim url As String
        url = Me.SkyToolGetUrl
        ' User type 3 sees every course, type 2 only rows whose UserID matches its own, and any
        ' other type only rows for its class. In each branch a query pair stored under the URL key
        ' replaces the default pair.
        If Session(SkyUserType) = 3 Then


            If Session(url & "A") Is Nothing Then
                arrayfpage(1) = "Select Count(*) From " & datalisttable & ""
                arrayfpage(2) = "Select * From " & datalisttable & "  Order by ID Desc"
            Else
                arrayfpage(1) = Session(url & "B")
                arrayfpage(2) = Session(url & "A")
            End If
        ElseIf Session(SkyUserType) = 2 Then
            If Session(url & "A") Is Nothing Then
                arrayfpage(1) = "Select Count(*) From " & datalisttable & " Where UserID='" & Session(SkyUserID) & "'"
                arrayfpage(2) = "Select * From " & datalisttable & " Where UserID='" & Session(SkyUserID) & "'" & "  Order by ID Desc"
            Else
                arrayfpage(1) = Session(url & "B")
                arrayfpage(2) = Session(url & "A")

            End If

        Else

            If Session(url & "A") Is Nothing Then
                arrayfpage(1) = "Select Count(*) From " & datalisttable & " Where SkyClass='" & Session(SkyClassID) & "'"
                arrayfpage(2) = "Select * From " & datalisttable & " Where SkyClass='" & Session(SkyClassID) & "'" & "  Order by ID Desc"
            Else
                arrayfpage(1) = Session(url & "B")
                arrayfpage(2) = Session(url & "A")

            End If

        End If


        arrayfpage(3) = datalisttable
        arrayfpage(4) = "id"
        Dim currentpage As String = Me.SkyToolPageCurrent
        Me.SkyPageDataGrid(Me.DataArtList, arrayfpage, Me.LiteralFY, currentpage)
    End Function

    '初始化院系信息
    Private Sub SkyInitDepart()
        Dim SQLstr As String
        Dim StrTable As String = "SkyDepartMent"
        SQLstr = "Select * From " & StrTable & "  Order by ShowID Asc"
        Dim ds As DataSet = New DataSet
        ds = Me.SkyDataCreateDs(SQLstr, StrTable)
        ' When the department table is empty, the drop-down is not cleared and keeps its earlier
        ' items. The term list below is filled either way.
        If ds.Tables(StrTable).Rows.Count <> 0 Then
            Dim i As Integer
            Me.DrpSearch.Items.Clear()
            Dim itemSelect As ListItem = New ListItem
            itemSelect.Text = "请选择院系"
            ' Value "0" is the no-filter marker that BtnSearchyx_Click and InitClass test for.
            itemSelect.Value = "0"
            Me.DrpSearch.Items.Add(itemSelect)
            For i = 0 To ds.Tables(StrTable).Rows.Count - 1
                Dim itemx As ListItem = New ListItem
                itemx.Text = CStr(ds.Tables(StrTable).Rows(i).Item("SkyDepart"))
                itemx.Value = ds.Tables(StrTable).Rows(i).Item("SkyDID")
                Me.DrpSearch.Items.Add(itemx)
            Next
        End If
        Me.SkyInitTerm(Me.DropTerm)
    End Sub

    Private Sub DataArtList_ItemDataBound(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            Dim cell As System.Web.UI.WebControls.TableCell
            Dim IDtemp As String
            ' Cells 6, 7 and 5 come bound with department, class and term IDs. Each is replaced by
            ' its name, and the raw ID is kept as the cell's tooltip. Each lookup runs a full
            ' table query for every row.
            IDtemp = e.Item.Cells(6).Text.ToString
            e.Item.Cells(6).Text = Me.SkyDepart(IDtemp)
            e.Item.Cells(6).Attributes.Add("title", IDtemp)
            IDtemp = e.Item.Cells(7).Text.ToString
            e.Item.Cells(7).Text = Me.SkyClass(IDtemp)
            e.Item.Cells(7).Attributes.Add("title", IDtemp)

            IDtemp = e.Item.Cells(5).Text.ToString

            e.Item.Cells(5).Text = Me.SkyTerm(IDtemp)
            e.Item.Cells(5).Attributes.Add("title", IDtemp)

            Dim categ As String
            Dim id As String
            ' The course name in cell 3 is escaped for a JavaScript string so that quotes in it
            ' cannot break the confirm call.
            categ = HttpUtility.JavaScriptStringEncode(e.Item.Cells(3).Text.ToString)
            id = "您确实要进入课程〖" & categ & "〗关联的试卷信息界面吗？"
            cell = e.Item.Cells(9)
            ' Cell 9 must hold a HyperLink as its first control, or CType throws. When confirm
            ' returns false, the onclick handler cancels the navigation.
            Dim c As System.Web.UI.WebControls.HyperLink = CType(cell.Controls(0), System.Web.UI.WebControls.HyperLink)

            c.Attributes.Add("onclick", "return confirm('" & id & "');")


        End If
    End Sub

    ''' <summary>
    ''' Scans every term row for an ID equal to the given one, using VB's late-bound comparison. It
    ''' returns the Skyterm text of the first match, or Nothing when no row matches.
    ''' </summary>
    Private Function SkyTerm(ByVal ID As String) As String
        Dim ds As DataSet = New DataSet
        Dim strtable As String = "SkyTerm"
        Dim sqlstr As String = "Select * From " & strtable & " Order by ShowID Asc"
        ds = Me.SkyDataCreateDs(sqlstr, strtable)
        Dim i As Integer
        Dim returnstr As String
        For i = 0 To ds.Tables(strtable).Rows.Count - 1
            If ds.Tables(strtable).Rows(i).Item("ID") = ID Then
                returnstr = CType(ds.Tables(strtable).Rows(i).Item("Skyterm"), String)
                Exit For
            End If
        Next
        Return returnstr
    End Function

    ''' <summary>
    ''' Same lookup as SkyTerm, matching SkyDID and returning SkyDepart.
    ''' </summary>
    Private Function SkyDepart(ByVal ID As String) As String
        Dim ds As DataSet = New DataSet
        Dim strtable As String = "SkyDepartMent"
        Dim sqlstr As String = "Select * From " & strtable & " Order by ShowID Asc"
        ds = Me.SkyDataCreateDs(sqlstr, strtable)
        Dim i As Integer
        Dim returnstr As String
        For i = 0 To ds.Tables(strtable).Rows.Count - 1
            If ds.Tables(strtable).Rows(i).Item("SkyDID") = ID Then
                returnstr = CType(ds.Tables(strtable).Rows(i).Item("SkyDepart"), String)
                Exit For
            End If
        Next
        Return returnstr
    End Function

    ''' <summary>
    ''' Same lookup as SkyTerm, matching SkyCID and returning SkyCName.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String
        Dim ds As DataSet = New DataSet
        Dim strtable As String = "SkyClass"
        Dim sqlstr As String = "Select * From " & strtable & " Order by ID Desc"
        ds = Me.SkyDataCreateDs(sqlstr, strtable)
        Dim i As Integer
        Dim returnstr As String
        For i = 0 To ds.Tables(strtable).Rows.Count - 1
            If ds.Tables(strtable).Rows(i).Item("SkyCID") = ID Then
                returnstr = CType(ds.Tables(strtable).Rows(i).Item("SkyCName"), String)
                Exit For
            End If
        Next
        Return returnstr
    End Function


    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim articlenumber As String  '声明变量
        ' Cell 0 is taken to hold the course ID. Only a "modify" command, compared in lower case,
        ' causes a redirect.
        articlenumber = CStr(e.Item.Cells(0).Text.ToString)
        If e.CommandName.ToLower = "modify" Then
            Response.Redirect("Admin_CourseInfoM.aspx?ID=" & articlenumber)
        End If
    End Sub

    Private Function SkyDeleteDataGrid()
        Dim rowscheckbox As System.Web.UI.WebControls.CheckBox = New CheckBox
        Dim idtemp As String
        Dim item As DataGridItem
        Dim DeleteAll As String
        ' The tooltip of each checked ChkSelect box holds that row's course ID. IDs are joined
        ' with a trailing "*", so IDs 5 and 9 give "5*9*".
        For Each item In Me.DataArtList.Items
            rowscheckbox = CType(item.FindControl("ChkSelect"), System.Web.UI.WebControls.CheckBox)
            If rowscheckbox.Checked Then
                idtemp = rowscheckbox.ToolTip.ToString
                DeleteAll = DeleteAll & idtemp & "*"
            End If
        Next
        '执行删除操作
        If DeleteAll = "" Then
            Response.Write(Me.SkyToolAlertMessage("请选择要删除的记录"))
        Else
            Dim colid() As String
            Dim str As String
            colid = DeleteAll.Split("*"c)
            str = "Delete From SkyCourse Where"
            Dim i As Integer
            ' Splitting "5*9*" gives {"5","9",""} with UBound 2, so the loop runs over indexes 0
            ' and 1 and skips the empty last piece. That builds "Delete From SkyCourse Where ID=5
            ' or ID=9 or".
            For i = 0 To UBound(colid) - 1
                str = str & " ID=" & colid(i).ToString & " or"
            Next
            ' Cuts the last three characters, " or", so the statement ends at "ID=9".
            str = str.Substring(0, str.Length - 3)
            Dim cmd As Integer = Me.SkyDataSQLOpr(str)
            ' A result of 0 from SkyDataSQLOpr is treated as success. Only the success path passes
            ' the current URL to SkyToolAlertShowMess.
            If cmd = 0 Then
                SkyLog = "删除课程信息成功!"
                Me.LiteralScript.Text = Me.SkyToolAlertShowMess(SkyLog, Me.SkyToolCurrentUrl)
            Else
                SkyLog = "删除课程信息失败！"
                Me.LiteralScript.Text = Me.SkyToolAlertMessage(SkyLog)
            End If
            ' The log entry holds the outcome message plus the exact DELETE statement.
            Me.SkyLogInfo(SkyLog, "str=" & str.ToString)
        End If
    End Function

    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub

    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        ' Indexes 1 to 5 are used and 0 is left empty. Index 3 is the field chosen in DrpType and
        ' index 4 the keyword.
        Dim searchvalue(5) As String
        searchvalue(1) = Me.DrpSearch.Items(Me.DrpSearch.SelectedIndex).Value.Trim
        searchvalue(2) = Me.DrpBj.Items(Me.DrpBj.SelectedIndex).Value.Trim
        searchvalue(5) = Me.DropTerm.Items(Me.DropTerm.SelectedIndex).Value.Trim
        searchvalue(3) = Me.DrpType.Items(Me.DrpType.SelectedIndex).Value.Trim
        searchvalue(4) = Me.TxtKeyWord.Text.Trim
        Dim searchstr As String
        Dim searchnumber As String
        Dim strTable As String = "SkyCourse"
        If Session(SkyUserType) = 3 Then
            ' SkyCID<>'' is an always-present first condition, so every later filter can be added
            ' with " And". The same user-type scoping as ShowFpage is applied to both statements.
            searchstr = "Select * From " & strTable & " Where SkyCID<>''"
            searchnumber = "Select Count(*) From " & strTable & " Where SkyCID<>''"
        ElseIf Session(SkyUserType) = 2 Then
            searchstr = "Select * From " & strTable & " Where SkyCID<>''" & " And UserID='" & Session(SkyUserID) & "'"
            searchnumber = "Select Count(*) From " & strTable & " Where SkyCID<>''" & " And UserID='" & Session(SkyUserID) & "'"
        Else
            searchstr = "Select * From " & strTable & " Where SkyCID<>''" & " And SkyClass='" & Session(SkyClassID) & "'"
            searchnumber = "Select Count(*) From " & strTable & " Where SkyCID<>''" & " And SkyClass='" & Session(SkyClassID) & "'"

        End If
        ' A drop-down value of "0" means no filter. A non-numeric value would make CDbl throw.
        ' Each filter is added to both the select and the count statement so the two stay matched.
        If CDbl(searchvalue(1)) <> 0 Then
            searchstr = searchstr & " And SkyDID='" & searchvalue(1) & "'"
            searchnumber = searchnumber & " And SkyDID='" & searchvalue(1) & "'"
        End If
        If CDbl(searchvalue(2)) <> 0 Then
            searchstr = searchstr & " And SkyClass='" & searchvalue(2) & "'"
            searchnumber = searchnumber & " And SkyClass='" & searchvalue(2) & "'"
        End If
        If CDbl(searchvalue(5)) <> 0 Then
            searchstr = searchstr & " And SkyTerm='" & searchvalue(5) & "'"
            searchnumber = searchnumber & " And SkyTerm='" & searchvalue(5) & "'"
        End If


        ' Order By is added only to the select statement and never to the count.
        If searchvalue(4) = "" Then
            searchstr = searchstr & " Order By ID Desc"
        Else

            ' For the "id" field the keyword goes through Val, so "12abc" becomes 12 and text with
            ' no leading digits becomes 0.
            If searchvalue(3).ToLower = "id" Then
                searchstr = searchstr & " And Id=" & Val(searchvalue(4))
                searchnumber = searchnumber & " And Id=" & Val(searchvalue(4))
            Else
                ' Single quotes are doubled for the LIKE literal, so O'Brien becomes O''Brien. The
                ' column name comes straight from the DrpType value.
                Dim keyword As String = searchvalue(4).Replace("'", "''")
                searchstr = searchstr & " And " & searchvalue(3) & " Like '%" & keyword & "%'"
                searchnumber = searchnumber & " And " & searchvalue(3) & " Like '%" & keyword & "%'"
            End If
            searchstr = searchstr & " Order By ID Desc"
        End If

        Me.SkyToolGoSession(searchstr, searchnumber)


    End Sub

    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        ' Every department change rebuilds the class list. Picking the "0" placeholder leaves only
        ' the class placeholder.
        Dim did As String = Me.DrpSearch.Items(Me.DrpSearch.SelectedIndex).Value.Trim
        InitClass(did)

    End Sub

    Private Function InitClass(ByVal did As String)
        Try
            ' The list is always cleared and given the "0" placeholder first, so an early exit or
            ' a failed query still leaves a usable drop-down.
            Me.DrpBj.Items.Clear()
            Dim itemSelect As ListItem = New ListItem
            itemSelect.Text = "请选择班级"
            itemSelect.Value = "0"
            Me.DrpBj.Items.Add(itemSelect)
            If did = "0" Then
                Exit Function
            End If
            Dim v1 As String = "SkyClass"
            Dim SqlCStr As String = "Select * From " & v1 & " Where SkyDID='" & did & "' Order by ID Desc"
            Dim ds As DataSet = New DataSet
            ds = Me.SkyDataCreateDs(SqlCStr, v1)
            Dim i As Integer
            For i = 0 To ds.Tables(v1).Rows.Count - 1
                itemSelect = New ListItem
                itemSelect.Text = CStr(ds.Tables(v1).Rows(i).Item("SkyCName"))
                itemSelect.Value = CStr(ds.Tables(v1).Rows(i).Item("SkyCID"))
                Me.DrpBj.Items.Add(itemSelect)
            Next
        Catch exp As Exception
            ' Any failure in loading the classes shows one alert through LiteralScript and leaves
            ' whatever items were already added.
            LiteralScript.Text = SkyToolAlertMessage("加载班级信息失败！")
        End Try
    End Function
End Class
