' Lists score records from SkyScore in a paged grid and lets the user narrow, delete or add them.
' Every request runs the SkyUserJWCLogin and SkyUserJWCLoginAdmin calls. The first request also
' fills the grid, from either a default query or a query pair kept in session under the page URL,
' and loads the department and term lists. Choosing a department reloads the class list and clears
' the courses, and choosing a class reloads the courses. The search button builds matching row and
' count queries from the selections and hands them to SkyToolGoSession, while the delete link
' removes every checked row in one statement.
Imports System.Web.UI.WebControls
Imports sqs = System.Web.UI.WebControls
Public Class ScoreAdmin_HeightSearch
    Inherits PriteTecSoft
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '以下占位符声明是 Web 窗体设计器所必需的。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '将用户代码放入此处以初始化页面
        InitializeComponent()
    End Sub

#End Region
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SkySQLErrorInit runs only on the first request, but the two user calls after it run on
        ' every request, postbacks included, so they come before any event handler of this page
        ' runs.
        If Page.IsPostBack = False Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        ' The grid, the lists and the default info are built only on the first request; on
        ' postbacks the handlers below work from what the controls already hold.
        If Page.IsPostBack = False Then
            SkyJudgeSoftUserOK()
            ShowFpage()
            SkyInitDepart()
            '===================================================
            '增加内容
            SkyShowDefaultInfo()
        End If

    End Sub
    '========================================================
    '显示分页
    Private Function ShowFpage()
        Dim NowPage As String
        Dim ds(4) As String
        Dim sqltable As String = "SkyScore"
        Dim url As String
        url = SkyToolGetUrl()
        ' The session keys are the page URL plus "A" for the row query and "B" for the count
        ' query; with no saved row query the grid shows every SkyScore row, newest ID first.
        If Session(url & "A") Is Nothing Then
            ds(1) = "Select Count(*) From " & sqltable & ""
            ds(2) = "Select * From " & sqltable & "  Order by ID Desc"
        Else
            ds(1) = Session(url & "B")
            ds(2) = Session(url & "A")
        End If
        ' ds(1) is the count query, ds(2) the row query, ds(3) the table and ds(4) the key column.
        ds(3) = sqltable
        ds(4) = "id"
        NowPage = SkyToolPageCurrent()
        Call SkyPageDataGrid(DataArtList, ds, LiteralFY, NowPage)
        Call SkyToolDataGridGroupRows(DataArtList, 4)
    End Function
    '=========================================================
    Private Sub SkyInitDepart()
        Dim objds As DataSet
        Dim sqlText As String
        Dim i As Integer
        Dim objItem As ListItem
        Dim ObjTableName As String

        ObjTableName = "SkyDepartMent"
        sqlText = "Select * From " & ObjTableName & "  Order by ShowID Asc"
        objds = New DataSet
        objds = SkyDataCreateDs(sqlText, ObjTableName)
        ' With an empty SkyDepartMent table the list is left as it was, without the prompt item,
        ' yet the term list is still filled below.
        If objds.Tables(ObjTableName).Rows.Count <> 0 Then
            DrpSearch.Items.Clear()
            objItem = New ListItem
            objItem.Text = "请选择院系"
            ' Value "0" marks the prompt: the search skips a filter whose value is 0, and
            ' InitClass loads no classes for it.
            objItem.Value = "0"
            DrpSearch.Items.Add(objItem)
            For i = 0 To objds.Tables(ObjTableName).Rows.Count - 1
                objItem = New ListItem
                objItem.Text = objds.Tables(ObjTableName).Rows(i).Item("SkyDepart")
                objItem.Value = objds.Tables(ObjTableName).Rows(i).Item("SkyDID")
                DrpSearch.Items.Add(objItem)
            Next
        End If
        Call SkyInitTerm(DropTerm)

    End Sub
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)

    End Sub
    ''' <summary>
    ''' Loads the whole SkyTerm table and scans it for the row whose ID equals the argument,
    ''' returning its Skyterm text; with no match the result stays Nothing. SkyDepart and SkyClass
    ''' below follow the same pattern.
    ''' </summary>
    Private Function SkyTerm(ByVal ID As String) As String
        Dim i As Integer
        Dim myds As New DataSet
        Dim sqlText, ObjTableName As String
        ObjTableName = "SkyTerm"
        sqlText = "Select * From " & ObjTableName & " Order by ShowID Asc"
        myds = SkyDataCreateDs(sqlText, ObjTableName)
        For i = 0 To myds.Tables(ObjTableName).Rows.Count - 1
            If myds.Tables(ObjTableName).Rows(i).Item("ID") = ID Then
                SkyTerm = myds.Tables(ObjTableName).Rows(i).Item("Skyterm")
                Exit For
            End If
        Next
    End Function
    Private Function SkyDepart(ByVal ID As String) As String
        Dim i As Integer
        Dim myds As New DataSet
        Dim sqlText, ObjTableName As String
        ObjTableName = "SkyDepartMent"
        sqlText = "Select * From " & ObjTableName & " Order by ShowID Asc"
        myds = SkyDataCreateDs(sqlText, ObjTableName)
        For i = 0 To myds.Tables(ObjTableName).Rows.Count - 1
            If myds.Tables(ObjTableName).Rows(i).Item("SkyDID") = ID Then
                SkyDepart = myds.Tables(ObjTableName).Rows(i).Item("SkyDepart")
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Reads SkyClass in descending ID order, and the first match on SkyCID wins, so order only
    ''' matters if a SkyCID repeats.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String
        Dim i As Integer
        Dim myds As New DataSet
        Dim sqlText, ObjTableName As String
        ObjTableName = "SkyClass"
        sqlText = "Select * From " & ObjTableName & " Order by ID Desc"
        myds = SkyDataCreateDs(sqlText, ObjTableName)
        For i = 0 To myds.Tables(ObjTableName).Rows.Count - 1
            If myds.Tables(ObjTableName).Rows(i).Item("SkyCID") = ID Then
                SkyClass = myds.Tables(ObjTableName).Rows(i).Item("SkyCName")
                Exit For
            End If
        Next
    End Function
    Private Sub DataArtList_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs)

    End Sub
    '=============================================
    Private Function SkyDeleteDataGrid()
        Dim chk As New CheckBox
        Dim item As DataGridItem
        Dim j As Integer
        Dim strid As String
        Dim getid As String

        ' Each grid row carries a ChkSelect checkbox whose ToolTip holds the record ID; each
        ' checked ID is followed by a "*".
        For Each item In DataArtList.Items
            chk = item.FindControl("ChkSelect")
            If chk.Checked = True Then
                getid = chk.ToolTip.ToString
                strid = strid & getid & "*"
            End If
        Next
        ' strid starts as Nothing, which VB treats as equal to "", so with no checked row only the
        ' alert is written.
        If strid = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))

        Else
            ' Splitting "5*9*" gives "5", "9" and an empty last item, so the loop stops at UBound
            ' - 1 to skip it.
            Dim s() As String = strid.Split("*")
            strid = "Delete From SkyScore Where"
            For j = 0 To UBound(s) - 1
                strid = strid & " ID=" & s(j).ToString & " or"
            Next j
            ' Drops the trailing " or": for IDs 5 and 9, "Delete From SkyScore Where ID=5 or ID=9
            ' or" becomes "Delete From SkyScore Where ID=5 or ID=9".
            strid = strid.Substring(0, strid.Length - 3)
            j = SkyDataSQLOpr(strid)
            ' A return of 0 from SkyDataSQLOpr counts as success, and only that branch passes
            ' SkyToolCurrentUrl along with the message.
            If j = 0 Then
                SkyLog = "删除成绩信息成功!"
                LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl)
            Else
                SkyLog = "删除成绩信息失败！"
                LiteralScript.Text = SkyToolAlertMessage(SkyLog)
            End If
            ' Either outcome is logged together with the delete statement that was run.
            SkyLogInfo(SkyLog, "str=" & strid.ToString)
        End If
    End Function
    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        Call SkyDeleteDataGrid()
    End Sub
    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        Dim myarr(7) As String
        Dim ds As String
        Dim scount As String
        ' myarr(1) to myarr(4) hold the department, class, course and term values, where "0" means
        ' no filter; myarr(5) to myarr(7) hold a field, an operator and a keyword.
        myarr(1) = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim()
        myarr(2) = DrpBj.Items(DrpBj.SelectedIndex).Value.Trim()
        myarr(3) = DrpSkyCourse.Items(DrpSkyCourse.SelectedIndex).Value.ToString()
        myarr(4) = DropTerm.Items(DropTerm.SelectedIndex).Value.Trim()
        myarr(5) = DrpType.Items(DrpType.SelectedIndex).Value.Trim()
        myarr(6) = DrpOpration.Items(DrpOpration.SelectedIndex).Value.Trim()
        myarr(7) = TxtKeyWord.Text.Trim()
        Dim sqltable As String = "SkyScore"
        ' Both queries start with SkyCID<>'' so every later filter can simply append " And ...";
        ' the row and count texts always receive the same conditions.
        ds = "Select * From " & sqltable & " Where SkyCID<>''"
        scount = "Select Count(*) From " & sqltable & " Where SkyCID<>''"
        ' CDbl needs each list value to be numeric, and a value that isn't makes it throw; the
        ' value then goes inside a quoted literal with its single quotes doubled.
        If CDbl(myarr(1)) <> 0 Then
            ds = ds & " And SkyDID='" & Replace(myarr(1), "'", "''") & "'"
            scount = scount & " And SkyDID='" & Replace(myarr(1), "'", "''") & "'"
        End If
        If CDbl(myarr(2)) <> 0 Then
            ds = ds & " And SkyClass='" & Replace(myarr(2), "'", "''") & "'"
            scount = scount & " And SkyClass='" & Replace(myarr(2), "'", "''") & "'"
        End If
        If CDbl(myarr(3)) <> 0 Then
            ds = ds & " And SkyCID='" & Replace(myarr(3), "'", "''") & "'"
            scount = scount & " And SkyCID='" & Replace(myarr(3), "'", "''") & "'"
        End If
        If CDbl(myarr(4)) <> 0 Then
            ds = ds & " And SkyTerm='" & Replace(myarr(4), "'", "''") & "'"
            scount = scount & " And SkyTerm='" & Replace(myarr(4), "'", "''") & "'"
        End If
        ' A non-empty keyword is first replaced by the result of SkyToolIsInt, and the check below
        ' tests that result.
        If myarr(7) <> "" Then myarr(7) = SkyToolIsInt(myarr(7))
        ' The keyword condition is appended only when the field is a word or a bracketed word, the
        ' operator is one of =, <>, !=, <=, >=, < or >, and the value is a plain decimal;
        ' otherwise it is dropped without notice. For example "[Total]", ">=" and "60" add " And
        ' [Total]>=60".
        If myarr(7) <> "" _
            AndAlso System.Text.RegularExpressions.Regex.IsMatch(myarr(5), "^(\w+|\[\w+\])$") _
            AndAlso System.Text.RegularExpressions.Regex.IsMatch(myarr(6), "^\s*(=|<>|!=|<=|>=|<|>)\s*$") _
            AndAlso System.Text.RegularExpressions.Regex.IsMatch(myarr(7), "^-?\d+(\.\d+)?$") Then
            Dim strbool As String = ""
            strbool = " And " & myarr(5) & myarr(6) & myarr(7)
            ds = ds & strbool
            scount = scount & strbool
        End If
        ds = ds & " order by Id desc"
        ' The ordered row query and the count query are passed together to SkyToolGoSession.
        SkyToolGoSession(ds, scount)
    End Sub

    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        Dim skydepartid As String
        skydepartid = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim()
        ' A new department rebuilds the class list and leaves only the prompt in the course list,
        ' since InitCourse("0") adds nothing after it.
        Call InitClass(skydepartid)
        Call InitCourse("0")
    End Sub

    '========================================================
    Private Function InitClass(ByVal did As String)
        Try
            ' The list is cleared and the "0" prompt added before any query, so for "0" it holds
            ' only the prompt; an exception shows an alert instead of reaching the page.
            DrpBj.Items.Clear()
            Dim objItem As New ListItem
            objItem.Text = "请选择班级"
            objItem.Value = "0"
            DrpBj.Items.Add(objItem)
            If did = "0" Then
            Else
                Dim sqlText, ObjTableName As String
                Dim objds As DataSet
                Dim i As Integer
                ObjTableName = "SkyClass"
                ' Classes are those whose SkyDID equals the department value, newest ID first;
                ' their SkyCID becomes the value later passed to InitCourse.
                sqlText = "Select * From " & ObjTableName & " Where SkyDID='" & Replace(did, "'", "''") & "' Order by ID Desc"
                objds = New DataSet
                objds = SkyDataCreateDs(sqlText, ObjTableName)
                For i = 0 To objds.Tables(ObjTableName).Rows.Count - 1
                    objItem = New ListItem
                    objItem.Text = objds.Tables(ObjTableName).Rows(i).Item("SkyCName")
                    objItem.Value = objds.Tables(ObjTableName).Rows(i).Item("SkyCID")
                    DrpBj.Items.Add(objItem)
                Next
            End If
        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage("加载班级信息失败！")
        End Try
    End Function
    '=================================
    '===================================
    Private Sub DrpBj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpBj.SelectedIndexChanged
        Dim skydepartid As String
        ' skydepartid holds the selected class value here, and InitCourse matches it against
        ' SkyCourse.SkyClass.
        skydepartid = DrpBj.Items(DrpBj.SelectedIndex).Value.Trim()
        Call InitCourse(skydepartid)
    End Sub
    Private Function InitCourse(ByVal did As String)
        Try
            DrpSkyCourse.Items.Clear()
            Dim objItem As New ListItem
            objItem.Text = "请选择课程"
            objItem.Value = "0"
            DrpSkyCourse.Items.Add(objItem)
            If did = "0" Then
            Else
                Dim sqlText, ObjTableName As String
                Dim objds As DataSet
                Dim i As Integer
                ObjTableName = "SkyCourse"
                ' Courses are the SkyCourse rows whose SkyClass equals the class value; their
                ' SkyCID is the value the search later matches against SkyScore.SkyCID.
                sqlText = "Select * From " & ObjTableName & " Where SkyClass='" & Replace(did, "'", "''") & "' Order by ID Desc"
                objds = New DataSet
                objds = SkyDataCreateDs(sqlText, ObjTableName)
                For i = 0 To objds.Tables(ObjTableName).Rows.Count - 1
                    objItem = New ListItem
                    objItem.Text = objds.Tables(ObjTableName).Rows(i).Item("SkyCName")
                    objItem.Value = objds.Tables(ObjTableName).Rows(i).Item("SkyCID")
                    DrpSkyCourse.Items.Add(objItem)
                Next
            End If
        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage("加载课程信息失败！")
        End Try
    End Function
    '====================================

    Private Sub LnkBAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBAdd.Click
        ' Adding a record goes to ExamPapersInfo.aspx with no query string.
        Response.Redirect("ExamPapersInfo.aspx")
    End Sub

End Class
