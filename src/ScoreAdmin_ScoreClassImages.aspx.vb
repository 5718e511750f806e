Imports System.Data
Imports System.Data.OleDb
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class ScoreAdmin_ScoreClassImages
    Inherits PriteTecSoft

    Protected WithEvents TxtSql As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnSave As Global.System.Web.UI.WebControls.Button
    Protected WithEvents LSelectAll As Global.System.Web.UI.WebControls.Literal
    Protected WithEvents LnkBAdd As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBModify As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBDelete As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents LiteralFY As Global.System.Web.UI.WebControls.Literal
    Protected WithEvents LitTitle As Global.System.Web.UI.WebControls.Literal
    Protected WithEvents DataArtList As Global.System.Web.UI.WebControls.DataGrid
    Protected WithEvents LitFc As Global.System.Web.UI.WebControls.Literal
    Protected WithEvents TextBox1 As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnSearch As Global.System.Web.UI.WebControls.Button
    Protected WithEvents LiteralScript As Global.System.Web.UI.WebControls.Literal
    Protected WithEvents BtnSearchyx As Global.System.Web.UI.WebControls.Button
    Protected WithEvents DrpSearch As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DrpBj As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents DropTerm As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents LiteralInfo As Global.System.Web.UI.WebControls.Literal
    Protected WithEvents GDIChartImages As Global.PriteTec.GDIChart

    ''' <summary>
    ''' Column map shared by DataB, the header links and the chart title: row 1 holds internal keys
    ''' and row 2 display headers. Index 1 to 3 are the fixed student columns, then one entry per
    ''' course, then total, average and rank.
    ''' </summary>
    Public SZ(2, 100) As String
    ''' <summary>
    ''' Next free index in SZ while DataB builds columns. After a class with n courses it ends at n
    ''' + 7, one past the rank entry.
    ''' </summary>
    Public Yes As Integer

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 此方法调用是 Web 窗体设计器所必需的
        '不要使用代码编辑器修改它
        InitializeComponent()
    End Sub

#End Region

    Public Property SortField() As String
        Get

            ' An unset field reads as an empty string, so the first sort request is always treated
            ' as a new field.
            Dim o As Object = ViewState("SortField")
            If o Is Nothing Then
                Return String.Empty
            End If
            Return CType(o, String)
        End Get
        Set(ByVal Value As String)

            ' Choosing the field that is already current flips the direction instead of starting a
            ' new ascending sort.
            If Value = SortField Then
                SortAscending = Not SortAscending
            End If
        End Set
    End Property

    Public Property SortAscending() As Boolean
        Get
            ' With nothing in view state yet, sorting starts ascending.
            Dim o As Object = ViewState("SortAscending")
            If o Is Nothing Then
                Return True
            End If
            Return CType(o, Boolean)
        End Get
        Set(ByVal Value As Boolean)
            ViewState("SortAscending") = Value
        End Set
    End Property

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Initialisation runs on the first request only; postbacks keep the filled lists.
        If Page.IsPostBack = False Then
            SkySQLErrorInit()
        End If
        '在此处放置用户代码以初始化页面
        If Page.IsPostBack = False Then
            SkyInitDepart()
        End If
    End Sub

    Function ShowGDIImages()
        Dim myString As String
        Dim i, j As Integer
        Dim colIndex As Integer = 3
        Dim mystrArr() As String
        Dim mystrArr1() As String
        Dim myfc As String
        Dim goshimz As Integer
        ' With no bound rows there is nothing to chart and the chart control is not called.
        If DataArtList.Items.Count - 1 >= 0 Then
            Dim myDg As DataGridItem = DataArtList.Items(0)
            ' The first three cells (ID, student number, name) are skipped, so goshimz counts the
            ' course, total, average and rank cells. For example, 3 courses give 9 cells and
            ' goshimz 6.
            goshimz = myDg.Cells.Count - colIndex
            j = goshimz
            ' The header list is written to the session by DataB, so a search must have run before
            ' the chart is drawn.
            myfc = Session("MyImageChartTitleInfo").Trim(MyChartSplit)  '取出表头
            ReDim Preserve mystrArr(DataArtList.Items.Count - 1)
            ReDim Preserve mystrArr1(DataArtList.Items.Count - 1)
            Dim myRow As Integer = 0
            For Each myDataGridItm As DataGridItem In DataArtList.Items
                ' Each grid row becomes one string of its value cells joined with MyChartSplit,
                ' with the trailing separator trimmed below.
                For scol As Integer = 0 To goshimz - 1
                    myString = myDataGridItm.Cells(scol + colIndex).Text
                    mystrArr(myRow) += myString & MyChartSplit
                Next
                mystrArr(myRow) = mystrArr(myRow).Trim(MyChartSplit)
                ' Cell 2 holds the student name, which labels each chart series.
                mystrArr1(myRow) = myDataGridItm.Cells(2).Text.ToString
                myRow += 1
            Next
            Dim myConfigstr As String
            myConfigstr = MyChartConfigString
            GDIChartImages.ShowIMGInfoM(myConfigstr, mystrArr1, mystrArr, j, myfc)
        End If
    End Function

    Private Sub SkyInitDepart()
        Dim myDataDepart As DataSet
        Dim MyTDepart, MyAgSql, MyAgSql1, MyAgSortID As String
        Dim MyItm As ListItem
        Dim i As Integer
        MyTDepart = "SkyDepartMent"
        ' Departments are listed in ShowID order after a placeholder whose value "0" means nothing
        ' is chosen.
        MyAgSql1 = "Select * From " & MyTDepart & "  Order by ShowID Asc"
        myDataDepart = New DataSet
        myDataDepart = SkyDataCreateDs(MyAgSql1, MyTDepart)
        ' With no departments the list is left as it was; the term list is filled either way.
        If myDataDepart.Tables(MyTDepart).Rows.Count = 0 Then
        Else
            DrpSearch.Items.Clear()
            MyItm = New ListItem
            MyItm.Text = "请选择院系"
            MyItm.Value = "0"
            DrpSearch.Items.Add(MyItm)
            For i = 0 To myDataDepart.Tables(MyTDepart).Rows.Count - 1
                MyItm = New ListItem
                MyItm.Text = myDataDepart.Tables(MyTDepart).Rows(i).Item("SkyDepart")
                MyItm.Value = myDataDepart.Tables(MyTDepart).Rows(i).Item("SkyDID")
                DrpSearch.Items.Add(MyItm)
            Next

        End If

        SkyInitTerm(Me.DropTerm)
    End Sub


    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        Dim Sql As String
        Dim SortOne, MyTea, MyTerm, SortA(5) As String
        Dim MyTXR, MyTXR1 As String
        ' Only slots 1 (department), 2 (class) and 5 (term) of SortA are used. DataB reads them
        ' from these same positions.
        SortA(1) = Me.DrpSearch.Items.Item(Me.DrpSearch.SelectedIndex).Value.Trim
        SortA(2) = Me.DrpBj.Items.Item(Me.DrpBj.SelectedIndex).Value.Trim
        SortA(5) = Me.DropTerm.Items.Item(Me.DropTerm.SelectedIndex).Value.Trim
        MyTerm = "SkyStudent"
        ' Each list starts with a placeholder valued "0", so all three must have a real selection
        ' before any query runs.
        If SortA(1) = "0" Or SortA(2) = "0" Or SortA(5) = "0" Then
            LiteralScript.Text = SkyToolAlertMessage("必须选择学期和班级等信息")
        Else
            LiteralInfo.Text = Me.DrpBj.SelectedItem.Text & " " & Me.DropTerm.SelectedItem.Text & " 成绩表"
            SortOne = "ID,UserID,UserName"
            ' The first query only selects students. Scores are joined in later by DataB.
            Sql = "Select " & SortOne & " From " & MyTerm & " Where UserID<>''"
            If CDbl(SortA(1)) <> 0 Then
                Sql = Sql & " And SkyDepart='" & Replace(SortA(1), "'", "''") & "'"
            End If
            If CDbl(SortA(2)) <> 0 Then
                Sql = Sql & " And SkyClass='" & Replace(SortA(2), "'", "''") & "'"
            End If
            Sql = Sql & " Order By UserID Asc"
            TxtSql.Text = Sql
            ' The query and the selections are kept in the session so the sort handler can rebuild
            ' the same table on a later postback.
            Session("SortSql") = Sql
            Session("SortA") = SortA
            DadaBBefor(Sql, SortA)
        End If
        ' The chart is redrawn from whatever the grid now holds.
        ShowGDIImages()
    End Sub

    Private Function DadaBBefor(ByVal Sql As String, ByVal a() As String) As String
        Dim DataA As DataTable
        DataA = DataB(Sql, a)
        ' DataB returns Nothing when the class has no students or no matching courses. The grid is
        ' then bound empty and the user is told to pick another class.
        If DataA Is Nothing Then
            DataArtList.DataSource = DataA
            DataArtList.DataBind()
            LiteralScript.Text = SkyToolAlertMessage("此班级目前没有课程,或课程没有输入成绩!\n请重新选择其它班级!")
        Else
            '成绩排序
            Dim dv As New DataView(DataA)
            '按降序排序 
            dv.Sort = "总分 Desc"
            DataArtList.DataSource = dv
            DataArtList.DataBind()
            ' The unsorted table is kept in the session; the grid shows it ordered by total,
            ' highest first.
            Session("ADview") = DataA
        End If

    End Function

    Private Sub DrpSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpSearch.SelectedIndexChanged
        Dim MyDID As String
        MyDID = Me.DrpSearch.Items.Item(Me.DrpSearch.SelectedIndex).Value.Trim
        InitClass(MyDID)
    End Sub
    '初始化班级信息
    Private Function InitClass(ByVal did As String)
        Try
            Dim MyDataTable As DataSet
            Dim MyTable, MySql As String
            Dim MyItem As ListItem
            Dim i As Integer
            ' The class list is rebuilt from scratch on every department change, so classes from
            ' the previous department never remain.
            Me.DrpBj.Items.Clear()
            MyItem = New ListItem
            MyItem.Text = "请选择班级"
            MyItem.Value = "0"
            Me.DrpBj.Items.Add(MyItem)
            ' The department placeholder leaves only the class placeholder, which BtnSearchyx then
            ' rejects.
            If did = "0" Then
                Exit Function
            Else
                MyTable = "SkyClass"
                MySql = "Select * From " & MyTable & " Where SkyDID='" & Replace(did, "'", "''") & "' Order by ID Desc"
                MyDataTable = New DataSet
                MyDataTable = SkyDataCreateDs(MySql, MyTable)
                For i = 0 To MyDataTable.Tables(MyTable).Rows.Count - 1
                    MyItem = New ListItem
                    MyItem.Text = MyDataTable.Tables(MyTable).Rows(i).Item("SkyCName")
                    MyItem.Value = MyDataTable.Tables(MyTable).Rows(i).Item("SkyCID")
                    Me.DrpBj.Items.Add(MyItem)
                Next
            End If
        Catch ex As Exception
            ' Any failure while loading classes shows an alert instead of an error page.
            LiteralScript.Text = SkyToolAlertMessage("加载班级信息失败！")
        End Try
    End Function
    ''' <summary>
    ''' DataB runs three queries: students, courses for the class, term and department, and scores.
    ''' It returns one table with a Single column per course plus total, average and rank columns.
    ''' It returns Nothing if the students or the courses come back empty.
    ''' </summary>
    Private Function DataB(ByVal Sql As String, ByVal a() As String) As DataTable
        Dim classID As String = Replace(a(2), "'", "''")  '班级
        Dim MyCourse_Dm As String = Replace(a(1), "'", "''")
        Dim MyTerm_Dm As String = Replace(a(5), "'", "''") '学期
        Dim Tbale As String = "SkyStudent"
        Dim Ds As DataSet
        Dim Ds1 As DataSet
        Ds1 = New DataSet
        Ds1 = SkyDataCreateDs(Sql, Tbale)
        Dim dt As DataTable = Ds1.Tables(Tbale)
        ' No students means no rows to score, so the caller shows its empty-class message.
        If dt.Rows.Count = 0 Then
            Return Nothing
        End If
        Dim i, j As Integer
        ' Slots 1 to 3 are the fixed columns, so course entries start at 4.
        Yes = 4
        SZ(1, 1) = "ID"  '内部标识
        SZ(2, 1) = "序号" '显示表头
        SZ(1, 2) = "UserID"
        SZ(2, 2) = "学生学号"
        SZ(1, 3) = "UserName"
        SZ(2, 3) = "学生姓名"
        Dim Table, Sql1 As String
        Dim ds2 As DataSet
        Table = "SkyCourse"   '课程表
        ' Apostrophes in each filter value are doubled before it goes into the query text.
        Sql1 = "Select SkyCID,SkyCName,SkyClass,SkyTerm,SkyDiD From " & Table & _
             " Where SkyClass='" & classID & "' And SkyTerm='" & MyTerm_Dm & "' And SkyDiD='" & MyCourse_Dm & "' Order By ID Asc"
        Ds = New DataSet

        Ds = SkyDataCreateDs(Sql1, Table)
        Dim DtCourse As DataTable = Ds.Tables(Table)
        Dim MyCid As String
        Dim Col As DataColumn
        If DtCourse.Rows.Count = 0 Then
            Return Nothing
        Else
            Table = "SkyScore"
            Sql = "Select * From " & Table & _
            " Where SkyClass='" & classID & "' And("
            For i = 0 To DtCourse.Rows.Count - 1
                MyCid = DtCourse.Rows(i).Item("SkyCID")
                ' Each course gets a grid column named after its course name. Two courses with the
                ' same name in one class and term cannot both be added, because column names must
                ' be distinct.
                SZ(1, Yes) = MyCid
                SZ(2, Yes) = DtCourse.Rows(i).Item("SkyCName")
                ' The score filter grows as "(SkyCID='a' or SkyCID='b' or". The last "or" is cut
                ' off further down before the bracket is closed.
                Sql = Sql & " SkyCID='" & Replace(MyCid, "'", "''") & "' or"
                Dim fldname As String = SZ(2, Yes)
                Col = New DataColumn
                Col.DataType = Type.GetType("System.Single")
                Col.ColumnName = fldname
                Col.Caption = fldname
                Col.ReadOnly = False
                Col.Unique = False
                dt.Columns.Add(Col)
                Yes = Yes + 1
            Next
            ' Total, average and rank follow the course columns in this fixed order. Rank is a
            ' Single column too.
            SZ(1, Yes) = "ScoreZF"
            SZ(2, Yes) = "总分"
            Dim fldname1 As String = SZ(2, Yes)
            Col = New DataColumn
            Col.DataType = Type.GetType("System.Single")
            Col.ColumnName = fldname1
            Col.Caption = fldname1
            Col.ReadOnly = False
            Col.Unique = False
            dt.Columns.Add(Col)
            Yes = Yes + 1
            SZ(1, Yes) = "ScorePJF"
            SZ(2, Yes) = "平均分"
            fldname1 = SZ(2, Yes)
            Col = New DataColumn
            Col.DataType = Type.GetType("System.Single")
            Col.ColumnName = fldname1
            Col.Caption = fldname1
            Col.ReadOnly = False
            Col.Unique = False
            dt.Columns.Add(Col)
            Yes = Yes + 1
            SZ(1, Yes) = "ScoreMC"
            SZ(2, Yes) = "名次"
            fldname1 = SZ(2, Yes)
            Col = New DataColumn
            Col.DataType = Type.GetType("System.Single")
            Col.ColumnName = fldname1
            Col.Caption = fldname1
            Col.ReadOnly = False
            Col.Unique = False
            dt.Columns.Add(Col)
            Yes = Yes + 1

            Table = "SkyScore"
            ' Drops the trailing "or" (two characters) so the OR list closes cleanly with ")".
            Sql = Sql.Substring(0, Sql.Length - 2)
            Sql = Sql & ") Order by UserID Asc"
            Dim dsx As DataSet
            dsx = New DataSet
            dsx = SkyDataCreateDs(Sql, Table)
            Dim szf As Single
            Dim pf As Integer
            ' pf walks the table's course columns, 3 to n + 2, while SZ(1, pf + 1) gives the
            ' matching course ID. For example, 3 courses give Yes = 10 and pf runs from 3 to 5.
            For pf = 3 To Yes - 5
                Dim sql3 As String
                Dim rows() As DataRow
                sql3 = "SkyCID='" & Replace(SZ(1, pf + 1), "'", "''") & "'"
                For i = 0 To dt.Rows.Count - 1
                    rows = dsx.Tables(Table).Select(sql3 & " And UserID='" & Replace(dt.Rows(i).Item("UserID"), "'", "''") & "'")
                    ' A student with no score row for a course gets 0. Otherwise the first
                    ' matching ScoreZH is used.
                    If UBound(rows) < 0 Then
                        dt.Rows(i).Item(pf) = "0"
                    Else
                        dt.Rows(i).Item(pf) = rows(0).Item("ScoreZH")
                    End If
                Next
            Next
            Dim pjf As Single
            ' szf1 is the index of the last course column and pjff is the course count. For
            ' example, 3 courses give szf1 = 5 and pjff = 3.
            Dim szf1 As Single = Yes - 5
            Dim pjff As Single = szf1 - 2
            If szf1 <= 0 Then
            Else
                For i = 0 To dt.Rows.Count - 1
                    szf = 0.0
                    For pf = 3 To szf1
                        Dim pfs As String
                        Dim pfsf As Single
                        ' A cell that SkyToolDBNull turns into an empty string counts as 0 toward
                        ' the total.
                        pfs = SkyToolDBNull(dt.Rows(i).Item(pf))
                        If pfs = "" Then
                            pfsf = 0
                        Else
                            pfsf = dt.Rows(i).Item(pf)
                        End If
                        szf += pfsf
                    Next
                    ' Total goes to column szf1 + 1 and average to szf1 + 2. For example, scores
                    ' 80, 90 and 70 give 240 and 80.
                    dt.Rows(i).Item(CInt(szf1) + 1) = szf
                    dt.Rows(i).Item(CInt(szf1) + 2) = szf / pjff
                    ' The rank column holds the total for now; the ranking loop below overwrites
                    ' it.
                    dt.Rows(i).Item(CInt(szf1) + 3) = szf
                Next
            End If

            Dim dv1 As New DataView(dt)
            Dim sValue, xh As Integer
            '按降序排序 
            dv1.Sort = " 总分 Desc"
            sValue = CInt(szf1) + 1
            xh = 1
            ' DataB returns early when there are no students, so row 0 of the sorted view is known
            ' to exist here.
            dv1.Item(0).Item(sValue + 2) = xh   '第一条记录名次修改
            For pf = 1 To dv1.Count - 1         '修改后面记录的名次开始从第一条开始与他相同的
                ' Ranks are dense: equal totals share a rank, and the next lower total gets the
                ' following number. For example, totals 250, 250 and 240 rank 1, 1 and 2.
                If dv1.Item(pf).Item(sValue) = dv1.Item(pf - 1).Item(sValue) Then
                    dv1.Item(pf).Item(sValue + 2) = xh
                Else
                    xh = xh + 1
                    dv1.Item(pf).Item(sValue + 2) = xh
                End If
            Next

            Dim mckc As String
            Dim colss As Integer
            ' The chart header list is built from the course, total, average and rank headers,
            ' joined with MyChartSplit and trimmed at both ends.
            For i = 4 To Yes
                mckc = mckc & SZ(2, i) & MyChartSplit
            Next
            mckc = mckc.Trim(MyChartSplit)
            Session("MyImageChartTitleInfo") = mckc
            ' The underlying table is returned, not the sorted view, so callers apply their own
            ' sort.
            Return dv1.Table
        End If
    End Function

    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        With DataArtList
            ' Data rows get a hover highlight that restores the saved background colour on
            ' mouse-out.
            If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
                e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            End If
            If e.Item.ItemType = ListItemType.Header Then
                For i As Integer = 1 To 2
                    ' Header cells 1 and 2 become postback links that raise the grid's sort
                    ' command with the SZ header as the sort expression. SZ must already be filled
                    ' by DataB earlier in the same request.
                    e.Item.Cells(i).Text = "<a href=""javascript:__doPostBack('DataArtList','Sort$" & SZ(2, i + 1) & "')"">" & SZ(2, i + 1) & "</a>"

                Next
            End If

        End With
    End Sub

    Private Sub DataArtList_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles DataArtList.SortCommand
        Dim Aryfv As String
        Dim dTable As DataTable
        Try
            ' The table is rebuilt with the query and selections saved by the last search. A sort
            ' before any search leaves these session values empty.
            Dim MySetArr() As String = Session("SortA")
            Dim AOno, Sql, APA As String
            Sql = CStr(Session("SortSql"))
            dTable = DataB(Sql, MySetArr)
            If dTable Is Nothing Then
            Else
                Aryfv = e.SortExpression.ToString
                ' Each sort expression keeps its own click counter in the session, under the
                ' expression itself as the key.
                Dim ss As Object = Session(Aryfv)
                Dim xh As Integer
                If ss Is Nothing Then
                    xh = 1
                Else
                    xh = CInt(Session(Aryfv))
                    xh = (xh + 1)
                End If
                Session(Aryfv) = xh
                Dim xh1 As String

                ' Odd clicks sort descending and even clicks ascending, so the first click on a
                ' column sorts it descending.
                If xh Mod 2 = 0 Then
                    xh1 = " Asc"
                Else
                    xh1 = " Desc"
                End If

                Aryfv = Aryfv & xh1
                Dim da As New DataView(dTable)
                da.Sort = Aryfv
                DataArtList.DataSource = da
                DataArtList.DataBind()
            End If
        Catch ex As Exception
            ' Any failure while re-querying or sorting is written straight into the response.
            Response.Write(ex.ToString())
        End Try

    End Sub
    '   排序
    Private Function DadaBBefor1(ByVal Sql As String, ByVal a() As String, ByVal Sort As String) As String

    End Function
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim is1 As Integer
        Dim astr As String
        ' is1 is never assigned, so this handler always reports success.
        If is1 = 0 Then
            LiteralScript.Text = SkyToolAlertMessage("成功")
        Else
            LiteralScript.Text = SkyToolAlertMessage("失败")
            Response.Write(astr)
        End If
    End Sub

End Class
