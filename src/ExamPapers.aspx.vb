Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Sky.Data.Sql
Imports Sky.Sms
Imports Sky.Education
Imports Sky.Education.UserOpr
''' <summary>
''' Lists exam papers in a paged grid, lets the user filter them by course, term and a chosen field
''' plus keyword, and deletes the rows that are checked. Page_Load runs the login checks on every
''' request but fills the grid and the dropdowns only on the first load. ShowFpage reads its list
''' and count queries from session entries keyed by the page URL with "A" or "B" appended, and falls
''' back to the whole table, newest first. Picking a department refills the class list, and picking
''' a class refills the course list; each list starts with a placeholder whose value "0" means no
''' choice.
''' </summary>
Public Class ExamPapers
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 该方法调用是 Web 窗体设计器所必需的
        '不要使用代码编辑器修改它
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' SkySQLErrorInit runs before the login checks, and only on first load. The two login calls
    ''' run on every request, including postbacks, so they always run before any control event
    ''' handler on the same request.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then SkySQLErrorInit()

        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Page.IsPostBack = False Then
            SkyJudgeSoftUserOK()
            ShowFpage()
            SkyInitDepart()
            SkyShowDefaultInfo()
        End If
    End Sub
    ''' <summary>
    ''' Slots 1 to 4 of SQLInpage carry the count query, the list query, the table name and the key
    ''' column, and slot 0 stays empty. These slots, the grid, the LiteralFY literal and the current
    ''' page from SkyToolPageCurrent all go to SkyPageDataGrid.
    ''' </summary>
    Private Function ShowFpage()
        Dim SQLInpage(4), ThisUrl, s As String, ReturnValue
        Dim Pagecountsql, SQLTable As String
        SQLTable = "SkyExamPapers"
        ThisUrl = SkyToolGetUrl()
        '如果Session不存在的话，进行相关的初始化
        If Session(ThisUrl & "A") Is Nothing Then
            SQLInpage(1) = "Select Count(*) From " & SQLTable & ""
            SQLInpage(2) = "Select * From " & SQLTable & "  Order by ID Desc"
        Else
            ' Slot 1 takes the count query stored under the "B" key and slot 2 takes the list
            ' query stored under "A". Swapping them would pass the list query where the count is
            ' expected.
            SQLInpage(1) = Session(ThisUrl & "B")
            SQLInpage(2) = Session(ThisUrl & "A")
        End If
        SQLInpage(3) = SQLTable
        SQLInpage(4) = "id"
        s = SkyToolPageCurrent()
        Me.SkyPageDataGrid(Me.DataArtList, SQLInpage, Me.LiteralFY, s)
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Fills DrpSearch with a placeholder valued "0", followed by the departments in ShowID order:
    ''' the text comes from SkyDepart and the value from SkyDID. If the table has no rows, the list
    ''' keeps its current items. The term list is filled in either case.
    ''' </summary>
    Private Sub SkyInitDepart()
        Dim sql, Cls, strBanCls As String
        Dim ds As DataSet
        Dim j As Integer
        Dim objItemNoLimit As ListItem

        Cls = "SkyDepartMent"
        sql = "Select * From " & Cls & "  Order by ShowID Asc"
        ds = New DataSet
        ds = SkyDataCreateDs(sql, Cls)
        If ds.Tables(Cls).Rows.Count <> 0 Then
            Me.DrpSearch.Items.Clear()
            objItemNoLimit = New ListItem
            objItemNoLimit.Text = "请选择院系"
            objItemNoLimit.Value = "0"
            Me.DrpSearch.Items.Add(objItemNoLimit)
            For j = 0 To ds.Tables(Cls).Rows.Count - 1
                objItemNoLimit = New ListItem
                objItemNoLimit.Text = CStr(ds.Tables(Cls).Rows(j).Item("SkyDepart"))
                objItemNoLimit.Value = ds.Tables(Cls).Rows(j).Item("SkyDID")
                Me.DrpSearch.Items.Add(objItemNoLimit)
            Next
        End If

        SkyInitTerm(Me.DropTerm)
    End Sub

    ''' <summary>
    ''' Cells 3, 4 and 5 arrive holding codes. Each code is replaced by the name its lookup function
    ''' returns, and the raw code moves into the cell's title tooltip, so the user sees the name and
    ''' gets the code on hover. The hover colour script stores the previous background in a
    ''' page-level variable so that mouseout can restore it.
    ''' </summary>
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            Dim Tmp, CName As String
            Dim De As System.Web.UI.WebControls.TableCell
            Tmp = e.Item.Cells(3).Text.ToString
            CName = SkyCourseName(Tmp)
            e.Item.Cells(3).Text = CName
            e.Item.Cells(3).Attributes.Add("title", "课程编号:" & Tmp)

            Tmp = e.Item.Cells(4).Text.ToString
            CName = SkyExamSortName(Tmp)
            e.Item.Cells(4).Text = CName
            e.Item.Cells(4).Attributes.Add("title", "题库编号:" & Tmp)

            Tmp = e.Item.Cells(5).Text.ToString
            CName = SkyExamType(Tmp)
            e.Item.Cells(5).Text = CName
            e.Item.Cells(5).Attributes.Add("title", "试题类型:" & Tmp)
        End If

        ' Cells 10 and 11 must hold a HyperLink as their first control, or the CType casts throw.
        ' The paper name from cell 2 passes through JavaScriptStringEncode so that a quote in it
        ' cannot close the single-quoted confirm text. Returning the confirm result cancels the
        ' navigation when the user declines.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim lb As HyperLink
            Dim UserName As String
            Dim Confirm As String
            Dim th As System.Web.UI.WebControls.TableCell
            UserName = HttpUtility.JavaScriptStringEncode(e.Item.Cells(2).Text.ToString)
            Confirm = "您确实要进入修改试卷〖" & UserName & "〗信息界面吗？"
            th = CType(e.Item.Cells(10), TableCell)
            lb = CType(th.Controls(0), HyperLink)
            CType(lb, System.Web.UI.WebControls.WebControl).Attributes.Add("onclick", "return confirm('" & Confirm & "');")

            Confirm = "您确实要查看试卷〖" & UserName & "〗吗？请注意，学生查看试卷则自动进入考试环节，教师和管理员可以正常查看！"
            th = CType(e.Item.Cells(11), TableCell)
            lb = CType(th.Controls(0), HyperLink)
            CType(lb, System.Web.UI.WebControls.WebControl).Attributes.Add("onclick", "return confirm('" & Confirm & "');")
        End If
    End Sub
    ''' <summary>
    ''' Loads the whole SkyTerm table and returns the Skyterm text of the first row whose ID equals
    ''' the argument. If no row matches, Str is never assigned and Nothing is returned.
    ''' </summary>
    Private Function SkyTerm(ByVal ID As String) As String
        Dim Sql, Cls, Str As String
        Dim Ds As DataSet
        Dim i As Integer
        Ds = New DataSet
        Cls = "SkyTerm"
        Sql = "Select * From " & Cls & " Order by ShowID Asc"
        Ds = SkyDataCreateDs(Sql, Cls)
        For i = 0 To Ds.Tables(Cls).Rows.Count - 1
            If Ds.Tables(Cls).Rows(i).Item("ID") = ID Then
                Str = Ds.Tables(Cls).Rows(i).Item("Skyterm")
                Exit For
            End If
        Next
        Return Str
    End Function
    ''' <summary>
    ''' Same scan as SkyTerm, over SkyDepartMent: it matches on SkyDID and returns SkyDepart, or
    ''' Nothing when nothing matches.
    ''' </summary>
    Private Function SkyDepart(ByVal ID As String) As String
        Dim Sql, Cls, Str As String
        Dim Ds As DataSet
        Dim i As Integer
        Ds = New DataSet
        Cls = "SkyDepartMent"
        Sql = "Select * From " & Cls & " Order by ShowID Asc"
        Ds = SkyDataCreateDs(Sql, Cls)
        For i = 0 To Ds.Tables(Cls).Rows.Count - 1
            If Ds.Tables(Cls).Rows(i).Item("SkyDID") = ID Then
                Str = Ds.Tables(Cls).Rows(i).Item("SkyDepart")
                Exit For
            End If
        Next
        Return Str
    End Function
    ''' <summary>
    ''' Same scan over SkyClass: it matches on SkyCID and returns SkyCName, or Nothing when nothing
    ''' matches.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String
        Dim Sql, Cls, Str As String
        Dim Ds As DataSet
        Dim i As Integer
        Ds = New DataSet
        Cls = "SkyClass"
        Sql = "Select * From " & Cls & " Order by ID Desc"
        Ds = SkyDataCreateDs(Sql, Cls)
        For i = 0 To Ds.Tables(Cls).Rows.Count - 1
            If Ds.Tables(Cls).Rows(i).Item("SkyCID") = ID Then
                Str = Ds.Tables(Cls).Rows(i).Item("SkyCName")
                Exit For
            End If
        Next
        Return Str
    End Function
    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
    End Sub
    ''' <summary>
    ''' The ToolTip of each checked ChkSelect carries the row ID, and the IDs are joined with a
    ''' trailing "*" after each one.
    ''' </summary>
    Private Function SkyDeleteDataGrid()
        Dim ChkSelect As New CheckBox
        Dim Ss As String
        Dim MyDatagriditem As DataGridItem
        Dim ReturnValue As Object, Str As String
        Dim tmpss() As String, i As Integer

        For Each MyDatagriditem In DataArtList.Items
            ChkSelect = CType(MyDatagriditem.FindControl("ChkSelect"), CheckBox)
            '选择判断
            If ChkSelect.Checked = True Then
                Ss = CType(ChkSelect, WebControls.WebControl).ToolTip.ToString()
                Str = Str & Ss & "*"
            End If
        Next
        ' With nothing checked, the method alerts and returns before any SQL is built.
        If Str = "" Then
            '错误警报
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
            Exit Function
        End If
        ' Example: IDs 3 and 7 give "3*7*", which splits into "3", "7" and "". The loop stops at
        ' UBound - 1 to skip that empty last element and builds "... Where ID=3 or ID=7 or".
        tmpss = Str.Split("*")
        Str = "Delete From SkyExamPapers Where"
        For i = 0 To UBound(tmpss) - 1
            Str = Str & " ID=" & tmpss(i).ToString() & " or"
        Next
        ' Removes the trailing " or" (three characters), leaving "... Where ID=3 or ID=7".
        Str = Str.Substring(0, Str.Length - 3)
        i = SkyDataSQLOpr(Str)
        ' A result of 0 from SkyDataSQLOpr is treated as success and reloads the current URL after
        ' the alert; any other result only alerts. Both outcomes are logged together with the
        ' statement.
        If i = 0 Then
            SkyLog = "删除试卷信息成功!"
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl)
        Else
            SkyLog = "删除试卷信息失败！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        SkyLogInfo(SkyLog, "str=" & Str.ToString)


        Return ReturnValue
    End Function

    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub

    ''' <summary>
    ''' Builds a list query and a count query with the same filters. Both start from
    ''' SkyCID&lt;&gt;'' so that every later clause can begin with "And".
    ''' </summary>
    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        Dim SkySearch(6), Skyinpage, SkyinpageSum As String
        SkySearch(1) = Me.DrpSearch.Items(Me.DrpSearch.SelectedIndex).Value.Trim
        SkySearch(2) = Me.DrpBj.Items(Me.DrpBj.SelectedIndex).Value.Trim
        SkySearch(6) = Me.DrpSkyCourse.Items(Me.DrpSkyCourse.SelectedIndex).Value.ToString.Replace("'", "''")
        SkySearch(5) = Me.DropTerm.Items(Me.DropTerm.SelectedIndex).Value.Trim.Replace("'", "''")
        SkySearch(3) = Me.DrpType.Items(Me.DrpType.SelectedIndex).Value.Trim
        SkySearch(4) = Me.TxtKeyWord.Text.Trim.Replace("'", "''")
        'limit out:不同文章列表中一般有不同的表名字，需要在相关的代码中修改
        Dim SkyTable As String
        SkyTable = "SkyExamPapers"
        Skyinpage = "Select * From " & SkyTable & " Where SkyCID<>''"
        SkyinpageSum = "Select Count(*) From " & SkyTable & " Where SkyCID<>''"
        ' The course and term filters are added only when the selection is not the "0"
        ' placeholder.
        If SkySearch(6) <> 0 Then
            Skyinpage = Skyinpage & " And SkyCID='" & SkySearch(6) & "'"
            SkyinpageSum = SkyinpageSum & " And SkyCID='" & SkySearch(6) & "'"
        End If
        If SkySearch(5) <> 0 Then
            Skyinpage = Skyinpage & " And SkyTerm='" & SkySearch(5) & "'"
            SkyinpageSum = SkyinpageSum & " And SkyTerm='" & SkySearch(5) & "'"
        End If

        ' With an empty keyword, the field chosen in DrpType is ignored and only the ordering is
        ' appended.
        If SkySearch(4) = "" Then
            'limit out:检出搜索的时候可以设置排序方式，这里时设置了按照ID降序排列
            Skyinpage = Skyinpage & " Order By ID Desc"
        Else
            Dim SkyColumn As String
            ' Puts the chosen field name in brackets and doubles any "]", so "a]b" becomes
            ' "[a]]b]".
            SkyColumn = "[" & SkySearch(3).Replace("]", "]]") & "]"
            ' The pname and skycid fields (matched case-insensitively) are searched by substring
            ' with LIKE; every other field needs an exact match.
            If SkySearch(3).ToLower = "pname" Or SkySearch(3).ToLower = "skycid" Then
                Skyinpage = Skyinpage & " And " & SkyColumn & " Like '%" & SkySearch(4) & "%'"
                SkyinpageSum = SkyinpageSum & " And " & SkyColumn & " Like '%" & SkySearch(4) & "%'"
            Else
                Skyinpage = Skyinpage & " And " & SkyColumn & "='" & SkySearch(4) & "'"
                SkyinpageSum = SkyinpageSum & " And " & SkyColumn & "='" & SkySearch(4) & "'"
            End If
            ' Only the list query gets ORDER BY; the count query stays unordered.
            Skyinpage = Skyinpage & " Order By ID Desc"
        End If

        ' Both queries go to SkyToolGoSession, with the list query first and the count query
        ' second.
        SkyToolGoSession(Skyinpage, SkyinpageSum)


    End Sub

    ''' <summary>
    ''' Changing the department refills DrpBj with that department's classes.
    ''' </summary>
    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        Dim SkyStr As String
        SkyStr = Me.DrpSearch.Items(Me.DrpSearch.SelectedIndex).Value.Trim()
        InitClass(SkyStr)
    End Sub

    ''' <summary>
    ''' Clears DrpBj and adds the "0" placeholder first, so choosing the department placeholder
    ''' leaves only that placeholder. Classes are then listed newest ID first, with SkyCID as the
    ''' value. Any exception shows an alert instead of failing the page.
    ''' </summary>
    Private Function InitClass(ByVal did As String)
        Try
            Dim Sql, Cls As String
            Dim ds As DataSet
            Dim j As Integer
            Dim objItemNoLimit As ListItem
            Me.DrpBj.Items.Clear()
            objItemNoLimit = New ListItem
            objItemNoLimit.Text = "请选择班级"
            objItemNoLimit.Value = "0"
            Me.DrpBj.Items.Add(objItemNoLimit)
            If did = "0" Then Exit Function
            Cls = "SkyClass"
            Sql = "Select * From " & Cls & " Where SkyDID='" & did.Replace("'", "''") & "' Order by ID Desc"
            ds = New DataSet
            ds = SkyDataCreateDs(Sql, Cls)
            For j = 0 To ds.Tables(Cls).Rows.Count - 1
                objItemNoLimit = New ListItem
                objItemNoLimit.Text = CStr(ds.Tables(Cls).Rows(j).Item("SkyCName"))
                objItemNoLimit.Value = ds.Tables(Cls).Rows(j).Item("SkyCID")
                Me.DrpBj.Items.Add(objItemNoLimit)
            Next
        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage("加载班级信息失败！")
        End Try
    End Function

    ''' <summary>
    ''' Changing the class refills DrpSkyCourse with courses whose SkyClass equals the chosen class
    ''' ID.
    ''' </summary>
    Private Sub DrpBj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpBj.SelectedIndexChanged
        Dim SkyStr As String
        SkyStr = Me.DrpBj.Items(Me.DrpBj.SelectedIndex).Value.Trim()
        InitCourse(SkyStr)
    End Sub

    ''' <summary>
    ''' Mirrors InitClass: it clears DrpSkyCourse, adds the "0" placeholder, stops there for "0",
    ''' and otherwise lists courses by descending ID. Any exception shows an alert.
    ''' </summary>
    Private Function InitCourse(ByVal did As String)
        Try
            Dim Sql, Cls As String
            Dim ds As DataSet
            Dim j As Integer
            Dim objItemNoLimit As ListItem
            Me.DrpSkyCourse.Items.Clear()
            objItemNoLimit = New ListItem
            objItemNoLimit.Text = "请选择课程"
            objItemNoLimit.Value = "0"
            Me.DrpSkyCourse.Items.Add(objItemNoLimit)
            If did = "0" Then Exit Function
            Cls = "SkyCourse"
            Sql = "Select * From " & Cls & " Where SkyClass='" & did.Replace("'", "''") & "' Order by ID Desc"
            ds = New DataSet
            ds = SkyDataCreateDs(Sql, Cls)
            For j = 0 To ds.Tables(Cls).Rows.Count - 1
                objItemNoLimit = New ListItem
                objItemNoLimit.Text = CStr(ds.Tables(Cls).Rows(j).Item("SkyCName"))
                objItemNoLimit.Value = ds.Tables(Cls).Rows(j).Item("SkyCID")
                Me.DrpSkyCourse.Items.Add(objItemNoLimit)
            Next
        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage("加载课程信息失败！")
        End Try
    End Function

    ''' <summary>
    ''' Adding a paper moves to ExamPapersInfo.aspx without passing any ID.
    ''' </summary>
    Private Sub LnkBAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBAdd.Click
        Response.Redirect("ExamPapersInfo.aspx")
    End Sub
End Class
