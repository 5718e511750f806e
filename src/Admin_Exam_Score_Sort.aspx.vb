' Lists the exam log records for one exam paper, chosen by the id query string, in a paged grid,
' with that paper's term, course, department, teacher, class and class size shown above it. On
' first load Page_Load fills the header through ShowInfo and the grid through ShowFpage.
' ItemDataBound turns raw code cells into display names and adds confirm prompts to the two link
' columns, escaping the name with ToJsString. The delete link calls SkyDeleteDataGrid, which
' deletes every checked row, reading each checkbox tooltip as a record ID.
Imports System.Data
Imports System.Web.UI.WebControls
Partial Public Class ExamScoreSort
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "
    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置使用 InitializeComponent 初始化页的用户代码
        InitializeComponent()
    End Sub
#End Region

    ''' <summary>
    ''' SkySQLErrorInit runs only on the first request, while SkyUserJWCLogin runs on every request,
    ''' including delete postbacks, and before any query is built.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        If Page.IsPostBack = False Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        If Me.Page.IsPostBack = False Then
            ShowFpage()
            SkyShowDefaultInfo()
        End If
    End Sub
    ''' <summary>
    ''' Fills the four used slots of SqlStr (index 0 stays empty) and passes them, with the pager
    ''' literal and current page, to SkyPageDataGrid.
    ''' </summary>
    Private Function ShowFpage()
        Dim SkyTableName As String = "SkyExamLog"
        Dim str, SqlStr(4) As String
        Dim ID As String = SkyToolIsInt(Request.QueryString("id"))
        ' A Nothing or empty id ends the response here, so neither the header nor the grid is
        ' produced without a paper.
        If ID Is Nothing Or ID = "" Then
            Response.End()
            SqlStr(1) = "Select Count(*) From " & SkyTableName & ""
            SqlStr(2) = "Select * From " & SkyTableName & "  Order by ID Desc"
        Else
            ' The header is filled before the grid queries, both keyed on the same paper ID, which
            ' is matched against pID in SkyExamLog.
            ShowInfo(ID)
            SqlStr(1) = "Select Count(*) From " & SkyTableName & " Where pID=" & ID
            SqlStr(2) = "Select * From " & SkyTableName & " Where pID=" & ID & "  Order by ID Desc"
        End If
        ' Slot 1 is the count query, slot 2 the data query, slot 3 the table name and slot 4 the
        ' key column name.
        SqlStr(3) = SkyTableName
        SqlStr(4) = "id"
        ' The current page number arrives as a string and is converted with CInt, which throws if
        ' it is not numeric.
        str = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, SqlStr, LiteralFY, CInt(str))
    End Function
    Private Function ShowInfo(ByVal id As String)
        Dim SkyTableName As String = "SkyExamPapers"
        Dim dt As DataTable, SqlStr As String
        Dim Str As String
        SqlStr = "SELECT *"
        SqlStr += " FROM SkyExamPapers AS A, SkyCourse AS B"
        ' Joins the paper to its course on SkyCID so one row carries both the paper fields and the
        ' course name.
        SqlStr += " WHERE (((A.SkyCID)=[B].[SkyCID]) AND ((A.ID)=" & id.ToString & "))"
        dt = SkyDataCreateDT(SqlStr)
        ' With no matching paper the header literals keep their markup values and nothing else is
        ' queried.
        If dt.Rows.Count <> 0 Then
            LiteralTerm.Text = SkyGetTermName(SkyToolDBNull(dt.Rows(0).Item("SkyTerm")))
            LiteralCourse.Text = SkyToolDBNull(dt.Rows(0).Item("SkyCName"))
            Str = SkyToolDBNull(dt.Rows(0).Item("SkyDID"))
            LiteralDepartment.Text = SkyGetDepartMent(Str)
            Str = SkyToolDBNull(dt.Rows(0).Item("UserName"))
            LiteralTeacher.Text = Str
            Str = SkyToolDBNull(dt.Rows(0).Item("SkyClass"))
            '处理班级信息
            LiteralClass.Text = SkyGetClass(Str)
            ' Counts students whose SkyClass equals the paper's raw class value; quotes are
            ' doubled first, so A'1 is sent as A''1.
            Str = SkyDataSQLExecuteScalar("Select Count(*) From SkyStudent Where SkyClass='" & Replace(Str, "'", "''") & "'")
            LiteralNum.Text = Str
        End If
    End Function
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        Dim Str As String
        ' Only data rows are rewritten; header, footer and pager rows keep their text.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            ' Each code cell is replaced by its display name while the raw code moves into the
            ' title tooltip, so the value stays visible on hover.
            Str = CType(e.Item.Cells(2).Text.ToString(), String)
            e.Item.Cells(2).Text = SkyExamPapers(Str)
            e.Item.Cells(2).Attributes.Add("title", "试卷编号:" & Str)
            Str = e.Item.Cells(3).Text.ToString
            e.Item.Cells(3).Text = SkyExamType(Str)
            e.Item.Cells(3).Attributes.Add("title", "考试类型:" & Str)
            Str = e.Item.Cells(4).Text.ToString
            e.Item.Cells(4).Text = SkyGetUserName(Str)
            e.Item.Cells(4).Attributes.Add("title", "学生学号:" & Str)
        End If
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim Str1, Str2 As String
            Dim IL As TableCell
            Dim Lb As HyperLink
            ' Cell 4 was already rewritten above, so for normal and alternating rows the prompt
            ' shows the name from SkyGetUserName, not the student number.
            Str = e.Item.Cells(4).Text.ToString
            '---------------------------------------------
            Str1 = "您确实要进入学生〖" & ToJsString(Str) & "〗的成绩详细信息界面吗？"
            ' Cells 10 and 11 must hold a HyperLink as their first control; otherwise CType throws
            ' InvalidCastException.
            IL = e.Item.Cells(10)
            Lb = CType(IL.Controls(0), HyperLink)
            Lb.Attributes.Add("onclick", "return confirm('" & Str1 & "');")
            '------------------------------------------------
            Str2 = "您确实要进入学生〖" & ToJsString(Str) & "〗的成绩试卷回顾界面吗？"
            IL = e.Item.Cells(11)
            Lb = CType(IL.Controls(0), HyperLink)
            Lb.Attributes.Add("onclick", "return confirm('" & Str2 & "');")
        End If
    End Sub
    Private Function ToJsString(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder
        Dim c As Char
        For Each c In s
            Select Case c
                Case "\"c, "'"c, """"c, "<"c, ">"c, "&"c
                    sb.Append("\u" & Hex(AscW(c)).PadLeft(4, "0"c))
                Case Else
                    If AscW(c) < 32 Then
                        sb.Append("\u" & Hex(AscW(c)).PadLeft(4, "0"c))
                    Else
                        sb.Append(c)
                    End If
            End Select
        Next
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' Loads the whole SkyTerm table and scans it in ShowID order, returning the Skyterm of the
    ''' first row whose ID equals the argument, or Nothing when none matches.
    ''' </summary>
    Private Function SkyTerm(ByVal ID As String) As String
        Dim SkyTableName As String = "SkyTerm"
        Dim ds As New DataSet, sqlstr As String
        Dim i As Integer, myi As String
        sqlstr = "Select * From " & SkyTableName & " Order by ShowID Asc"
        ds = SkyDataCreateDs(sqlstr, SkyTableName)
        For i = 0 To ds.Tables(SkyTableName).Rows.Count - 1
            If ds.Tables(SkyTableName).Rows(i).Item("ID") = ID Then
                myi = ds.Tables(SkyTableName).Rows(i).Item("Skyterm")
                Exit For
            End If
        Next
        Return myi

    End Function
    ''' <summary>
    ''' Same linear scan over SkyDepartMent, matching SkyDID and returning SkyDepart, or Nothing
    ''' when none matches.
    ''' </summary>
    Private Function SkyDepart(ByVal ID As String) As String
        Dim SkyTableName As String = "SkyDepartMent"
        Dim ds As New DataSet, sqlstr As String
        Dim i As Integer, myi As String
        sqlstr = "Select * From " & SkyTableName & " Order by ShowID Asc"
        ds = SkyDataCreateDs(sqlstr, SkyTableName)
        For i = 0 To ds.Tables(SkyTableName).Rows.Count - 1
            If ds.Tables(SkyTableName).Rows(i).Item("SkyDID") = ID Then
                myi = ds.Tables(SkyTableName).Rows(i).Item("SkyDepart")
                Exit For
            End If
        Next
        Return myi
    End Function
    ''' <summary>
    ''' Same linear scan over SkyClass, newest ID first, matching SkyCID and returning SkyCName, or
    ''' Nothing when none matches.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String
        Dim SkyTableName As String = "SkyClass"
        Dim ds As New DataSet, sqlstr As String
        Dim i As Integer, myi As String
        sqlstr = "Select * From " & SkyTableName & " Order by ID Desc"
        ds = SkyDataCreateDs(sqlstr, SkyTableName)
        For i = 0 To ds.Tables(SkyTableName).Rows.Count - 1
            If ds.Tables(SkyTableName).Rows(i).Item("SkyCID") = ID Then
                myi = ds.Tables(SkyTableName).Rows(i).Item("SkyCName")
                Exit For
            End If
        Next
        Return myi

    End Function
    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim ID As String
        ' Cell 0 holds the row ID; the command name is compared in lower case, so Modify and
        ' MODIFY both redirect.
        ID = CType(e.Item.Cells(0).Text.ToString(), String)
        If e.CommandName.ToLower = "modify" Then
            Response.Redirect("Admin_CourseInfoM.aspx?ID=" & ID)
        End If
    End Sub
    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then

        End If
    End Sub
    Private Function SkyDeleteDataGrid()
        Dim SkyC As New CheckBox
        Dim SkyID As String
        Dim myItem As DataGridItem
        Dim ischeck As String
        Dim SkyLastA, SkyLastB() As String, SkySqlStr As String, i As Integer

        For Each myItem In Me.DataArtList.Items
            SkyC = CType(myItem.FindControl("ChkSelect"), CheckBox)
            If SkyC.Checked = True Then
                SkyID = CType(SkyC.ToolTip.ToString, String)
                ' Builds a star-terminated list; checked IDs 5 and 9 give 5*9*.
                ischeck = ischeck & SkyID & "*"
            End If
        Next
        ' ischeck starts as Nothing, which VB treats as equal to an empty string, so an empty
        ' selection lands here.
        If ischeck = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
        Else
            SkyLastA = ischeck

            ' The trailing star leaves an empty last element: 5*9* splits into 5, 9 and an empty
            ' string, so UBound is 2.
            SkyLastB = SkyLastA.Split("*")
            SkySqlStr = "Delete From SkyExamLog Where"

            ' Stopping at UBound minus one skips that empty element, giving Where ID=5 or ID=9 or.
            For i = 0 To UBound(SkyLastB) - 1
                SkySqlStr = SkySqlStr & " ID=" & SkyLastB(i).ToString & " or"
            Next
            ' Cuts the last three characters, the final space and "or", leaving Where ID=5 or
            ' ID=9.
            SkySqlStr = SkySqlStr.Substring(0, SkySqlStr.Length - 3)
            i = SkyDataSQLOpr(SkySqlStr)
            ' SkyDataSQLOpr returning 0 is treated as success, which shows the message and reloads
            ' the current URL; any other value only alerts, and both outcomes are logged with the
            ' SQL.
            If i = 0 Then
                SkyLog = "删除成绩信息成功!"
                LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl())
            Else
                SkyLog = "删除成绩信息失败！"
                LiteralScript.Text = SkyToolAlertMessage(SkyLog)
            End If
            SkyLogInfo(SkyLog, "str=" & SkySqlStr.ToString)
        End If

    End Function

    ''' <summary>
    ''' Deletion runs on postback after Page_Load, which skips the grid rebind on postbacks, so the
    ''' checkbox states come from the grid restored from view state.
    ''' </summary>
    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub
End Class
