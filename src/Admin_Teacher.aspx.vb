Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
''' <summary>
''' Admin_Teacher shows teachers in a paged DataGrid. It can filter them by department and keyword,
''' delete the checked rows, and save inline edits for every row at once.
''' </summary>
Public Class Admin_Teacher
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "
    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object
#End Region

#Region "教师信息"
#Region "ShowInfo"
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '
        ' CODEGEN: 该方法调用是 ASP.NET Web 窗体设计器所必需的。
        ' 不要使用代码编辑器修改它。
        '
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Error setup runs only on the first request. The login and admin checks run on every request,
    ''' postbacks included, and always before any data is bound.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.Page.IsPostBack = False Then
            '初始化错误
            SkySQLErrorInit()

        End If
        '判断登录
        SkyUserJWCLogin()
        '判断权限
        SkyUserJWCLoginAdmin()
        ' The grid and the department list are bound only on the first request. Rebinding on
        ' postback would replace the user's dropdown choice and typed textbox values before
        ' BtnSave_Click reads them.
        If Me.Page.IsPostBack = False Then
            ShowFpage()
            SkyShowDefaultInfo()
            SkyInitDepart()
        End If
    End Sub
    ''' <summary>
    ''' 分页显示
    ''' </summary>
    ''' <remarks></remarks>
    Private Function ShowFpage()
        Dim pagecurrent As String
        ' Only indexes 1 to 4 are filled; index 0 stays unused.
        Dim pagesql(4) As String
        Dim tblname As String = "SkyTeacher"
        '绑定列表
        Dim SkyUrl As String
        SkyUrl = SkyToolGetUrl() '获取Url
        ' The session keys are the current URL plus "A" for the list query and plus "B" for the
        ' count query. Only "A" is checked, so the two must be stored together. When "A" is
        ' absent, the whole table is listed, newest ID first.
        If Session(SkyUrl & "A") Is Nothing Then
            '创建查询语句(总数量和分页显示)
            pagesql(1) = "Select Count(*) From " & tblname & ""
            pagesql(2) = "Select * From " & tblname & "  Order by ID Desc"
        Else
            pagesql(1) = CType(Session(SkyUrl & "B"), String)
            pagesql(2) = CType(Session(SkyUrl & "A"), String)
        End If
        pagesql(3) = tblname
        pagesql(4) = "id"
        ' The page number arrives as a string and is converted to Integer. A non-numeric value
        ' would throw InvalidCastException.
        pagecurrent = SkyToolPageCurrent()
        Me.SkyPageDataGrid(DataArtList, pagesql, LiteralFY, CType(pagecurrent, Integer))
    End Function

    ''' <summary>
    ''' 院系选择
    ''' </summary>
    ''' <remarks></remarks>
    ''' 
    Private Sub SkyInitDepart()

        ' TName and SQL are inherited members, not locals, so other code on the page can see these
        ' values.
        TName = "SkyDepartMent"
        SQL = "Select * From " & TName & "  Order by ShowID Asc"
        Dim sda As New DataSet
        sda = SkyDataCreateDs(SQL, TName)
        ' With no department rows, the dropdown keeps whatever items it already had.
        If sda.Tables(TName).Rows.Count <> 0 Then
            DrpSearch.Items.Clear()
            Dim i As Integer
            Dim s As New ListItem
            s.Text = "请选择院系"
            ' "0" is the "no department" value. BtnSearchyx_Click and InitClass both test for it.
            s.Value = "0"
            DrpSearch.Items.Add(s)
            For i = 0 To sda.Tables(TName).Rows.Count - 1
                ' A new ListItem is needed for each row. Re-adding the same object would put one
                ' shared item in the list several times.
                s = New ListItem
                s.Text = CType(sda.Tables(TName).Rows(i).Item("SkyDepart"), String)
                s.Value = CType(sda.Tables(TName).Rows(i).Item("SkyDID"), String)
                DrpSearch.Items.Add(s)
            Next
        End If

    End Sub

    ''' <summary>
    ''' 教师列表
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DataList()

    End Sub
    Private Sub DataArtList_ItemDataBound(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound

        ' Only data rows are rewritten; header, footer and pager rows are left alone.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            ' Column 6 is bound to the department ID. It is replaced by the department name, and
            ' the ID moves to the cell's title tooltip. For example, a cell showing "12" ends up
            ' showing that department's name with title="12".
            Dim did As String = e.Item.Cells(6).Text.ToString
            Dim dname As String
            ' SkyDepart queries the department table once for every data row bound.
            dname = SkyDepart(did)
            e.Item.Cells(6).Text = dname
            e.Item.Cells(6).Attributes.Add("title", did)
        End If
    End Sub
    '返回院系的名称
    Private Function SkyDepart(ByVal ID As String) As String
        Dim i As Integer
        Dim sda As New DataSet
        Dim SkyName As String
        Dim tblname As String = "SkyDepartMent"
        Dim Sql As String
        Sql = "Select * From " & tblname & " Order by ShowID Asc"
        sda = SkyDataCreateDs(Sql, tblname)
        ' The department rows are scanned in ShowID order, and the first row whose SkyDID equals
        ' ID wins. If nothing matches, SkyName stays Nothing, and the cell shows empty text.
        For i = 0 To sda.Tables(tblname).Rows.Count - 1
            If sda.Tables(tblname).Rows(i).Item("SkyDID") = ID Then
                SkyName = CType(sda.Tables(tblname).Rows(i).Item("SkyDepart"), String)
                Exit For
            End If
        Next
        Return SkyName
    End Function
    '返回班级的名称
    Private Function SkyClass(ByVal ID As String) As String
        Dim i As Integer
        Dim sda As New DataSet
        Dim SkyName As String
        Dim tblname As String = "SkyClass"
        Dim Sql As String
        Sql = "Select * From " & tblname & " Order by ID Desc"

        sda = SkyDataCreateDs(Sql, tblname)
        ' Works like SkyDepart, but matches SkyCID and returns SkyCName, or Nothing when no class
        ' matches.
        For i = 0 To sda.Tables(tblname).Rows.Count - 1
            If sda.Tables(tblname).Rows(i).Item("SkyCID") = ID Then
                SkyName = CType(sda.Tables(tblname).Rows(i).Item("SkyCName"), String)
                Exit For
            End If
        Next
        Return SkyName
    End Function

    ''' <summary>
    ''' 控件操作
    ''' </summary>
    ''' <param name="source"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataArtList_ItemCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        ' Column 0 holds the record ID. It is lowercased and passed to the edit page in the query
        ' string, and the command name is compared case-insensitively.
        Dim id As String = e.Item.Cells(0).Text.ToString
        Select Case e.CommandName.ToLower
            Case "modify" '修改
                Response.Redirect("Admin_TeacherInfo.aspx?ID=" & id.ToLower & "&Action=Modify")
                Exit Select
        End Select
    End Sub

    ''' <summary>
    ''' Js询问框
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataArtList_ItemCreated(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        ' Column 9's first control is cast to LinkButton, so any other control type there throws
        ' InvalidCastException. Returning false from confirm cancels the postback.
        If (e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem) Then
            Dim lbtntext As String = "您确实要修改教师设置吗？"
            Dim lb As LinkButton
            Dim tc As TableCell
            tc = e.Item.Cells(9)
            lb = CType(tc.Controls(0), LinkButton)
            lb.Attributes.Add("onclick", "return confirm('" & lbtntext & "');")
        End If
    End Sub


    '删除列表
    Private Function SkyDeleteDataGrid()
        Dim box As New CheckBox
        Dim id As String
        Dim sty As String
        ' The record ID of each checked row comes from its checkbox ToolTip, and each ID is
        ' followed by "*". Checking IDs 3 and 7 gives "3*7*".
        For Each item As DataGridItem In Me.DataArtList.Items
            box = CType(item.FindControl("ChkSelect"), CheckBox)
            '检查是否选中
            If box.Checked = True Then

                '找到隐藏字段的内容
                id = box.ToolTip.ToString
                '组合新的字符串
                sty = sty & id & "*"
            End If
        Next
        '判断是否为空
        If sty = "" Then
            '提示用户
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
        Else
            '遍历删除
            Dim strArray As String() = sty.Split(CChar("*"))
            Dim n As Integer
            sty = "Delete From SkyTeacher Where"
            For n = 0 To UBound(strArray) - 1
                ' For IDs 3 and 7 this builds "Delete From SkyTeacher Where ID=3 or ID=7 or".
                sty = sty & " ID=" & strArray(n).ToString & " or"
            Next
            '去掉最后的or
            sty = sty.Substring(0, sty.Length - 3) : n = SkyDataSQLOpr(sty)
            n = SkyDataSQLOpr(sty)
            ' A return of 0 from SkyDataSQLOpr counts as success here and in BtnSave_Click. On
            ' success the application-level "SkyTeacher" entry is cleared.
            If n = 0 Then
                SkyLog = "删除教师信息成功!"
                Application("SkyTeacher") = Nothing
                ' Success reports with the current URL passed along; failure shows only an alert.
                LiteralScript.Text = CType(SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl()), String) '输出提示信息
            Else
                SkyLog = "删除教师信息失败！"
                LiteralScript.Text = SkyToolAlertMessage(SkyLog)
            End If
            ' The log entry records the exact statement that was executed.
            SkyLogInfo(SkyLog, "str=" & sty.ToString)
            DataList()
        End If
    End Function
    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub

    ''' <summary>
    ''' 高级查询
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        ' Only indexes 1, 3 and 4 are used: department, search column, and keyword.
        Dim sarray(4) As String
        sarray(1) = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim
        sarray(3) = DrpType.Items(DrpType.SelectedIndex).Value.Trim
        sarray(4) = TxtKeyWord.Text.Trim
        Dim tblname As String = "SkyTeacher"
        ' Both queries start with a condition that is always present. This lets every later filter
        ' be appended with " And ".
        Dim sql1 As String = "Select * From " & tblname & " Where UserID<>''"
        Dim sql As String = "Select Count(*) From " & tblname & " Where UserID<>''"


        '院系
        If CType(sarray(1), Double) <> 0 Then
            sql1 = sql1 & " And SkyDepart='" & sarray(1) & "'"
            sql = sql & " And SkyDepart='" & sarray(1) & "'"
        End If


        ' ORDER BY is added only to the list query. SQL Server rejects ORDER BY ID next to a bare
        ' Count(*).
        If sarray(4) = "" Then
            sql1 = sql1 & " Order By ID Desc"
        Else
            If sarray(3).ToLower = "id" Then
                ' For an ID search, a non-numeric keyword becomes 0 so the comparison stays
                ' numeric. For example, "abc" produces "And Id=0".
                If Not IsNumeric(sarray(4)) Then sarray(4) = "0"
                sql1 = sql1 & " And Id=" & sarray(4)
                sql = sql & " And Id=" & sarray(4)
            Else
                ' Doubling single quotes keeps the keyword inside the LIKE literal; O'Neil becomes
                ' O''Neil.
                sarray(4) = sarray(4).Replace("'", "''")
                sql1 = sql1 & " And " & sarray(3) & " Like '%" & sarray(4) & "%'"
                sql = sql & " And " & sarray(3) & " Like '%" & sarray(4) & "%'"
            End If
            sql1 = sql1 & " Order By ID Desc"
        End If
        ' The list query is passed first and the count query second.
        SkyToolGoSession(sql1, sql)
    End Sub
    ''' <summary>
    ''' This handler has no Handles clause. When the keyword is empty it clears TxtSql; otherwise it
    ''' writes the built query into TxtSql, using the same ID and LIKE rules as BtnSearchyx_Click.
    ''' </summary>
    Private Sub BtnSearchxx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim selecttype As String = DrpType.Items(DrpType.SelectedIndex).Value.Trim
        Dim keyword As String = TxtKeyWord.Text.Trim
        Dim tblname As String = "SkyTeacher"
        Dim Sql As String
        If keyword = "" Then
            TxtSql.Text = ""
            DataList()
        Else
            If selecttype.ToLower = "id" Then
                If Not IsNumeric(keyword) Then keyword = "0"
                Sql = "Select * From " & tblname & " Where iD=" & keyword.Trim & " Order by ID Desc"
            Else
                keyword = keyword.Replace("'", "''")
                Sql = "Select * From " & tblname & " Where " & selecttype & " Like '%" & keyword.Trim & "%' Order by ID Desc"
            End If
            TxtSql.Text = Sql
            DataList()
        End If
    End Sub

    ''' <summary>
    ''' 院系选择切换班级
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        ' Changing the selected department starts a class lookup for that department's ID.
        Dim did As String = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim
        InitClass(did)
    End Sub
    '院系选择切换班级
    Private Function InitClass(ByVal did As String)
        Try
            Dim s As New ListItem
            s.Text = "请选择班级"
            s.Value = "0"
            '班级选择
            If did = "0" Then
            Else
                Dim talbename As String = "SkyClass"
                Dim SqlClass As String
                Dim i As Integer
                ' Quotes in the department ID are doubled before it goes into the string literal.
                SqlClass = "Select * From " & talbename & " Where SkyDID='" & did.Replace("'", "''") & "' Order by ID Desc"
                Dim sda As New DataSet
                sda = SkyDataCreateDs(SqlClass, talbename)
                For i = 0 To sda.Tables(talbename).Rows.Count - 1
                    s = New ListItem
                    s.Text = CType(sda.Tables(talbename).Rows(i).Item("SkyCName"), String)
                    s.Value = CType(sda.Tables(talbename).Rows(i).Item("SkyCID"), String)
                Next
            End If
        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage("加载班级信息失败！")
        End Try
    End Function
#End Region

    '批量更新教师
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim TxtCell As New TextBox
        Dim uname(5) As String
        Dim ID As String
        '循环变量
        Dim i As Integer
        Dim SqlOK, SqlNo As Integer
        Dim Sql As String
        Dim str As String
        Dim strTmp As String = "SkyTeacher"
        SqlOK = 0 : SqlNo = 0
        '遍历Datagid
        For Each row As DataGridItem In DataArtList.Items
            '得到主键
            ID = CType(row.Cells(0).Text.ToString, String)
            ' Textbox1 to Textbox5 map in order to UserName, UserSex, UserMz, SkyClass and UserIn.
            ' If a row lacks one, FindControl returns Nothing and reading .Text throws
            ' NullReferenceException.
            For i = 1 To 5
                TxtCell = CType(row.FindControl("Textbox" & i.ToString), TextBox)
                '接受值
                uname(i) = TxtCell.Text.ToString.Replace("'", "''")
            Next
            '更新的SQL语句
            Sql = "Update " & strTmp & " Set "
            Sql = Sql & " UserName='" & uname(1) & "'"
            Sql = Sql & ",UserSex='" & uname(2) & "'"
            Sql = Sql & ",UserMz='" & uname(3) & "'"
            Sql = Sql & ",SkyClass='" & uname(4) & "'"
            Sql = Sql & ",UserIn='" & uname(5) & "'"
            Sql = Sql & " Where ID=" & ID.ToString

            '执行SQL语句
            i = SkyDataSQLOpr(Sql)
            If i = 0 Then
                SqlOK = SqlOK + 1
            Else
                SqlNo = SqlNo + 1
                ' The failing statement is written to the response HTML-encoded.
                Response.Write(Server.HtmlEncode(Sql))
            End If
        Next
        ' The application "SkyTeacher" entry is cleared once after all rows, whatever the outcome.
        Application("SkyTeacher") = Nothing
        '组合提示信息
        str = "更新教师信息提示\n"
        ' The total is SqlOK + SqlNo. For example, 10 rows with 2 failures report 10 total, 8
        ' succeeded and 2 failed. In VB, "\n" is a literal backslash and n, not a newline.
        str = str & "共更新教师信息〖" & CType(SqlOK + SqlNo, String) & "〗条\n"
        str = str & "成功更新〖" & SqlOK.ToString & "〗条\n失败更新〖" & SqlNo.ToString & "〗条"
        If SqlNo <> 0 Then
            str = str & "\n失败的原因可能是您输入的成绩不合法,或者可能不是数字,或者没有填写!"
        End If
        SkyLog = "批量更新教师"
        SkyLogInfo(SkyLog, str)
        LiteralScript.Text = SkyToolAlertMessage(str)
    End Sub
#End Region

End Class
