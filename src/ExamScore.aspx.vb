Imports System.Web.UI.WebControls

''' <summary>
''' Cells 0 and 2 to 4 and 10 to 11 of DataArtList are read and rewritten by position, so the grid's
''' column order must stay as these handlers expect.
''' </summary>
Public Class ExamScore

    Inherits PriteTecSoft

#Region "代码段该"
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '此调用是 Web 窗体设计器所必需的。
        InitializeComponent()
    End Sub

    '注意: 以下过程是 Web 窗体设计器所必需的。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Error setup runs only on the first request, while both login checks run on every request,
    ''' postbacks included. The grid is bound and the default info shown only on the first request.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then
            SkySQLErrorInit()
        End If

        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Page.IsPostBack = False Then
            SkyJudgeSoftUserOK()

            Me.ShowFpage()

            SkyShowDefaultInfo()

        End If

    End Sub

    ''' <summary>
    ''' Builds the spec for SkyPageDataGrid: slot 1 is the count query, slot 2 the data query, slot
    ''' 3 the table and slot 4 the key column. Slot 0 is unused.
    ''' </summary>
    Private Function ShowFpage()
        Dim tablename As String = "SkyExamLog"
        Dim Url As String = SkyToolGetUrl()
        Dim FpageC(4) As String

        ' With nothing saved in session under this page's URL plus "A", every SkyExamLog row is
        ' listed newest ID first. Otherwise the saved data query and the count query under URL
        ' plus "B" are used as a pair.
        If Session(Url & "A") Is Nothing Then
            FpageC(1) = "Select Count(*) From " & tablename & ""
            FpageC(2) = "Select * From " & tablename & "  Order by ID Desc"
        Else
            FpageC(1) = Session(Url & "B")
            FpageC(2) = Session(Url & "A")
        End If
        FpageC(3) = tablename
        FpageC(4) = "id"
        Dim current As String
        current = SkyToolPageCurrent()
        SkyPageDataGrid(Me.DataArtList, FpageC, Me.LiteralFY, current)
    End Function

    ''' <summary>
    ''' Only data rows, plus edit rows in the second block, are touched, so header, footer and pager
    ''' rows are left alone.
    ''' </summary>
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        Dim fstr As String
        Dim fcontent As String
        If (e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem) Then
            ' The previous background is kept in the page-global script variable currentcolor so
            ' mouseout can restore it.
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            ' Cells 2 to 4 arrive holding raw codes. Each is replaced by display text from a
            ' lookup, and the raw code is kept in the cell's tooltip.
            fstr = e.Item.Cells(2).Text.ToString ' 试卷编号
            fcontent = SkyExamPapers(fstr)
            e.Item.Cells(2).Text = fcontent
            CType(e.Item.Cells(2), System.Web.UI.WebControls.WebControl).Attributes.Add("title", "试卷编号:" & fstr)
            fstr = e.Item.Cells(3).Text.ToString ' 试卷类型
            fcontent = SkyExamType(fstr)
            e.Item.Cells(3).Text = fcontent
            CType(e.Item.Cells(3), System.Web.UI.WebControls.WebControl).Attributes.Add("title", "试卷编号:" & fstr)
            fstr = e.Item.Cells(4).Text.ToString ' 学生学号
            fcontent = SkyGetUserName(fstr)
            e.Item.Cells(4).Text = fcontent
            CType(e.Item.Cells(4), System.Web.UI.WebControls.WebControl).Attributes.Add("title", "学生学号:" & fstr)
        End If
        ' This runs after the replacement above, so for normal and alternating rows the confirm
        ' text shows the student's resolved name. Edit rows keep the raw cell text.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim lc As String
            Dim msg As String
            ' JavaScriptStringEncode escapes quotes and backslashes so the name fits inside the
            ' single-quoted confirm string.
            lc = HttpUtility.JavaScriptStringEncode(e.Item.Cells(4).Text.ToString)
            msg = "您确实要进入学生〖" & lc & "〗的成绩详细信息界面吗？"
            Dim lcheck As System.Web.UI.WebControls.HyperLink
            ' Cells 10 and 11 must hold a HyperLink as their first control; returning false from
            ' confirm stops navigation when the user cancels.
            lcheck = e.Item.Cells(10).Controls(0)
            lcheck.Attributes.Add("onclick", "return confirm('" + msg + "');")

            msg = "您确实要进入学生〖" & lc & "〗的成绩试卷回顾界面吗？"
            lcheck = e.Item.Cells(11).Controls(0)
            lcheck.Attributes.Add("onclick", "return confirm('" + msg + "');")
        End If
    End Sub

    ''' <summary>
    ''' Loads the whole table on each call and scans it in ShowID order, returning the first row
    ''' whose ID equals the argument. With no match the function ends without Return and yields
    ''' Nothing.
    ''' </summary>
    Private Function SkyTerm(ByVal ID As String) As String
        Dim ds As New DataSet
        Dim SQL As String
        Dim tablename As String = "SkyTerm"
        SQL = "Select * From " & tablename & " Order by ShowID Asc"
        ds = SkyDataCreateDs(SQL, tablename)
        Dim i As Integer
        For i = 0 To ds.Tables(tablename).Rows.Count - 1
            If ds.Tables(tablename).Rows(i).Item("ID") = ID Then
                Return ds.Tables(tablename).Rows(i).Item("Skyterm")
            End If
        Next
    End Function

    ''' <summary>
    ''' Same scan against SkyDepartMent, matching SkyDID.
    ''' </summary>
    Private Function SkyDepart(ByVal ID As String) As String
        Dim ds As New DataSet
        Dim SQL As String
        Dim tablename As String = "SkyDepartMent"
        SQL = "Select * From " & tablename & " Order by ShowID Asc"
        ds = SkyDataCreateDs(SQL, tablename)
        Dim i As Integer
        For i = 0 To ds.Tables(tablename).Rows.Count - 1
            If ds.Tables(tablename).Rows(i).Item("SkyDID") = ID Then
                Return ds.Tables(tablename).Rows(i).Item("SkyDepart")
            End If
        Next
    End Function

    ''' <summary>
    ''' Rows are scanned by ID descending, so if two rows share a SkyCID the one with the higher ID
    ''' is returned.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String
        Dim ds As New DataSet
        Dim SQL As String
        Dim tablename As String = "SkyClass"
        SQL = "Select * From " & tablename & " Order by ID Desc"
        ds = SkyDataCreateDs(SQL, tablename)
        Dim i As Integer
        For i = 0 To ds.Tables(tablename).Rows.Count - 1
            If ds.Tables(tablename).Rows(i).Item("SkyCID") = ID Then
                Return ds.Tables(tablename).Rows(i).Item("SkyCName")
            End If
        Next
    End Function

    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        ' Only the modify command, compared case-insensitively, acts; every other command is
        ' ignored.
        Dim workid As String = CType(e.Item.Cells(0), System.Web.UI.WebControls.TableCell).Text.ToString
        If e.CommandName.ToLower() = "modify" Then
            Response.Redirect("Admin_CourseInfoM.aspx?ID=" & workid)
        End If
    End Sub

    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then
        End If
    End Sub

    ''' <summary>
    ''' Each checked row's tooltip carries its record ID. For IDs 5 and 9 the list is "5*9*", and
    ''' splitting gives an empty last item that the loop stops before. Trimming the final " or" then
    ''' leaves Delete From SkyExamLog Where ID=5 or ID=9.
    ''' </summary>
    Private Function SkyDeleteDataGrid()
        Dim ChkSelect As New System.Web.UI.WebControls.CheckBox
        Dim ID As String
        Dim item As DataGridItem
        Dim WorkId As String
        For Each item In DataArtList.Items
            ChkSelect = CType(item.FindControl("ChkSelect"), System.Web.UI.WebControls.CheckBox)
            If ChkSelect.Checked = True Then
                ID = CType(ChkSelect, System.Web.UI.WebControls.WebControl).ToolTip.ToString
                WorkId = WorkId + ID & "*"
            End If
        Next
        ' WorkId starts as Nothing, which VB compares equal to an empty string, so this branch
        ' runs when no box is checked.
        If WorkId = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
        Else
            Dim array() As String = WorkId.Split("*")
            Dim i As Integer
            WorkId = "Delete From SkyExamLog Where"
            For i = 0 To UBound(array) - 1
                WorkId = WorkId & " ID=" & array(i).ToString() & " or"
            Next
            WorkId = WorkId.Substring(0, WorkId.Length - 3)
            ' A return of 0 is treated as success and reloads the current URL; both outcomes are
            ' logged with the delete statement.
            i = SkyDataSQLOpr(WorkId)
            If i = 0 Then
                SkyLog = "删除成绩信息成功!"
                LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl)
            Else
                SkyLog = "删除成绩信息失败！"
                LiteralScript.Text = SkyToolAlertMessage(SkyLog)
            End If
            SkyLogInfo(SkyLog, "str=" & WorkId.ToString)
        End If
    End Function

    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub

    ' 模糊查询
    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        Dim qString(6) As String
        qString(3) = DrpType.Items(DrpType.SelectedIndex).Value.Trim
        qString(4) = TxtKeyWord.Text.Trim
        Dim sql_Log As String, sql_Count As String
        Dim tablename As String = "SkyExamLog"
        ' Both queries always exclude PID 0, and the count query never gets an ORDER BY.
        sql_Log = "Select * From " & tablename & " Where PID<>0"
        sql_Count = "Select Count(*) From " & tablename & " Where PID<>0"
        If qString(4) = "" Then
            sql_Log = sql_Log & " Order By ID Desc"
        Else
            ' userid is matched as a substring with single quotes doubled, so keyword 20 gives And
            ' userid Like '%20%'. Other fields are compared for equality with the SkyToolIsInt
            ' result.
            If qString(3).ToLower = "userid" Then
                Dim keyWord As String = qString(4).Replace("'", "''")
                sql_Log = sql_Log & " And " & qString(3) & " Like '%" & keyWord & "%'"
                sql_Count = sql_Count & " And " & qString(3) & " Like '%" & keyWord & "%'"
            Else
                sql_Log = sql_Log & " And " & qString(3) & "=" & SkyToolIsInt(qString(4))
                sql_Count = sql_Count & " And " & qString(3) & "=" & SkyToolIsInt(qString(4))
            End If
            sql_Log = sql_Log & " Order By ID Desc"
        End If
        SkyToolGoSession(sql_Log, sql_Count)
    End Sub

End Class
