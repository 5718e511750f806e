Imports System.Web.UI.WebControls
Imports System.Drawing
Imports System.Data
Imports Sky.Education.DataBase


Partial Public Class ScoreAdmin_ScoreInfo
    Inherits PriteTecSoft


#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Runs InitializeComponent during page initialisation, before Page_Load, so any designer setup
    ''' exists before the load handler reads controls.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置用户代码以初始化页面
        InitializeComponent()
    End Sub

#End Region 

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Called on every request, including postbacks, because it sits outside the IsPostBack
        ' checks; everything below it runs only on the first load.
        SkyUserJWCLogin()
        If Page.IsPostBack = False Then
            '************************************************************************************
            '第一步：SQL注射屏蔽
            '************************************************************************************
            SkySQLErrorInit()
            '************************************************************************************
            '第二步：普通权限的登录
            '************************************************************************************
            '************************************************************************************
            '第三步：专于该页的用户安全检查
            '************************************************************************************
            SkyUserJwcNoUser()

            '****************************************************************
            '显示该页面的默认的信息
            '****************************************************************
            SkyShowDefaultInfo()

        End If

        If Page.IsPostBack = False Then
            ' Each onclick returns the result of a client-side function, so a false return cancels
            ' the browser's form submit and the server Click handler never runs.
            BtnSave.Attributes.Add("onclick", "return SkySaveDB();")
            BtnSave1.Attributes.Add("onclick", "return SkySaveDB();")
            Button1.Attributes.Add("onclick", "return SkySaveDB1();")
            Button2.Attributes.Add("onclick", "return SkySaveDB2();")
            Button3.Attributes.Add("onclick", "return SkySaveDB3();")
            Button4.Attributes.Add("onclick", "return SkySaveDB4();")
        End If
        If Page.IsPostBack = False Then
            ' A non-numeric or missing ID becomes "0", so the course lookup below then searches
            ' for ID 0 and normally finds no row.
            Dim ID As String = SkyToolReplaceBadR(Request.QueryString("ID"))
            If Not IsNumeric(ID) Then ID = "0"
            Dim ClassX As String = SkyToolReplaceBadR(Request.QueryString("a"))
            LiteralNum.Text = ClassX
            ' Dim Info(10) gives eleven slots, 0 to 10: slot 0 is the course ID, slots 1 to 7 are
            ' query values a to g, and slots 8 to 10 are filled from the course row.
            Dim Info(10) As String

            Info(0) = ID.ToString
            Info(1) = SkyToolReplaceBadR(Request.QueryString("a"))
            Info(2) = SkyToolReplaceBadR(Request.QueryString("b"))
            Info(3) = SkyToolReplaceBadR(Request.QueryString("c"))
            Info(4) = SkyToolReplaceBadR(Request.QueryString("d"))
            Info(5) = SkyToolReplaceBadR(Request.QueryString("e"))
            Info(6) = SkyToolReplaceBadR(Request.QueryString("f"))
            Info(7) = SkyToolReplaceBadR(Request.QueryString("g"))
            LiteralfName.Text = Info(2)
            LiteralTeacher.Text = Info(3)
            LiteralTerm.Text = Info(4)
            LiteralYx.Text = Info(5)
            LiteralClass.Text = Info(6)
            Dim SkyTable As String = "SkyCourse"
            Dim SkySql As String = "Select * From " & SkyTable & " Where ID=" & ID
            Dim SkyDs As New DataSet
            SkyDs = SkyDataCreateDs(SkySql, SkyTable)
            ' Slots 8 to 10 are set only when the course row exists; otherwise they stay Nothing,
            ' and SkySqlQuote turns them into empty strings in the inserts.
            If SkyDs.Tables(SkyTable).Rows.Count <> 0 Then
                Info(8) = SkyDs.Tables(SkyTable).Rows(0)("SkyTerm")
                Info(9) = SkyDs.Tables(SkyTable).Rows(0)("SkyDID")
                Info(10) = SkyDs.Tables(SkyTable).Rows(0)("SkyClass")
            End If
            ' Seeding the score rows must come before ShowFpage, so that rows inserted on this
            ' first load already appear in the grid.
            InitScoreStudent(Info)
            ShowFpage()
        End If
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a '...' SQL literal; for example,
    ''' O'Neil becomes O''Neil. Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Function SkySqlQuote(ByVal Value As Object) As String
        Return Replace(Convert.ToString(Value), "'", "''")
    End Function

    ''' <summary>
    ''' Uses A(1) as the course key (SkyCID) and A(7) as the class name to find students; A(2) and
    ''' A(8) to A(10) become the copied course columns on each new score row.
    ''' </summary>
    Private Function InitScoreStudent(ByVal A As String())
        Dim CID As String
        Dim Jing As String
        Jing = A(1)
        CID = A(7) '班级
        Dim ScoreTable As String = "SkyScore"
        Dim SkyTj As Integer
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim ResultA As Integer

        Dim SkySql As String = "Select Count(*) From " & ScoreTable & " Where SkyCID='" & SkySqlQuote(Jing) & "'"
        SkyTj = 0
        j = 0
        ResultA = SkyDataSQLExecuteScalar(SkySql)
        ' Rows are seeded only when the course has no score rows yet, so reloading the page does
        ' not insert the class a second time.
        If ResultA = 0 Then
            '第一步：在学生表中获取该班级的学生
            Dim SkyStdTable As String = "SkyStudent"
            ' Ordering by ID makes the insert order follow the student table's order.
            Dim SkyClass As String = "Select UserID,UserName,ID From " & SkyStdTable & " Where SkyClass='" & SkySqlQuote(CID.ToString) & "' Order by ID Asc"
            Dim SkyDs As New DataSet
            SkyDs = SkyDataCreateDs(SkyClass, SkyStdTable)
            Dim ResultC As Integer

            Dim SkySql3 As String
            Dim ClassZ As String
            If SkyDs.Tables(SkyStdTable).Rows.Count <> 0 Then
                '第二步：遍历该班级的学生，添加到学生成绩表中去
                ScoreTable = "SkyScore"
                For i = 0 To SkyDs.Tables(SkyStdTable).Rows.Count - 1
                    SkySql3 = "Insert Into " & ScoreTable
                    SkySql3 = SkySql3 & "(SkyCID,SkyCName,SkyTerm,SkyDid,SkyClass,UserID,UserName)"
                    SkySql3 = SkySql3 & " Values('" & SkySqlQuote(A(1)) & "','" & SkySqlQuote(A(2)) & "','" & SkySqlQuote(A(8)) & "','" & SkySqlQuote(A(9)) & "','" & SkySqlQuote(A(10)) & "','"
                    SkySql3 = SkySql3 & SkySqlQuote(SkyDs.Tables(SkyStdTable).Rows(i)("UserID")) & "','" & SkySqlQuote(SkyDs.Tables(SkyStdTable).Rows(i)("UserName")) & "')"
                    ResultC = SkyDataSQLOpr(SkySql3)
                    ' SkyDataSQLOpr's return of 0 is counted as a successful insert, and any other
                    ' value as a failure.
                    If ResultC = 0 Then
                        SkyTj = SkyTj + 1
                    Else
                        j = j + 1
                    End If
                Next
                '第三步：给出操作的反馈信息
                Dim strInfo As String
                strInfo = "系统提示\n" & "系统自动把改课程的学生显示到列表中，供您输入成绩!\n该提示每个班级可能都提示一次！"
                ' The total is successes plus failures; for example, with 30 students, 28 inserted
                ' and 2 failed, the alert reads 30, then 28 and 2.
                strInfo = strInfo & "\n" & "系统自动增加学生成绩〖" & SkyTj + j & "〗人"
                strInfo = strInfo & "\n" & "　成功增加　〖" & SkyTj.ToString & "〗人　失败操作〖" & j.ToString & "〗人！"
                LiteralScript.Text = SkyToolAlertMessage(strInfo)
            Else
                ' With no students in the class, nothing is inserted, and the list page is passed
                ' as the second argument with the alert text.
                LiteralScript.Text = SkyToolAlertShowMess("该课程开设的班级没有学生,不能输入成绩!\n您必须定义该班级的学生后才能输入成绩！", "ScoreAdmin_ScoreList.aspx")
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the paging descriptor for SkyPageDataGrid: slot 1 is the count query, slot 2 is the
    ''' row query, slot 3 is the table name and slot 4 is the key field. Slot 0 is left unset.
    ''' </summary>
    Private Function ShowFpage()
        Dim SkyTable As String = "SkyScore"
        Dim SkySql As String
        Dim Jing, OK As String
        Jing = SkyToolReplaceBadR(Request.QueryString("a"))
        Dim SkyPage(4) As String
        SkyPage(1) = "Select Count(*) From " & SkyTable & " Where SkyCID='" & SkySqlQuote(Jing) & "'"
        SkyPage(2) = "Select * From " & SkyTable & " Where SkyCID='" & SkySqlQuote(Jing) & "' Order by ID Desc"
        SkyPage(3) = SkyTable
        SkyPage(4) = "id"
        ' The page number comes from SkyToolPageCurrent and goes to the grid helper with
        ' LiteralFY.
        OK = SkyToolPageCurrent()
        SkyPageDataGrid(Me.DataArtList, SkyPage, Me.LiteralFY, OK)
    End Function

    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        ' Only data rows get the hover effect; header, footer and pager rows keep their style.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            ' The colour before the hover is kept in the page-level script variable currentcolor,
            ' which onmouseout then restores.
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
        End If
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        '单独输入成绩
        Dim i As Integer
        Dim OKY, OK, OK2, SkySql As String
        Dim SkyT1 As System.Web.UI.WebControls.TextBox
        SkyT1 = New System.Web.UI.WebControls.TextBox
        Dim SkyText(5) As String
        Dim h1, h2 As Integer
        h1 = 0
        h2 = 0
        Dim SkyTable As String = "SkyScore"
        Dim PrTr As System.Web.UI.WebControls.DataGridItem  '获取整条记录
        For Each PrTr In DataArtList.Items   '一条记录中每项之一
            ' Cell 0 of each grid row holds the score record's ID, which becomes the Where key of
            ' the update.
            OK = PrTr.Cells(0).Text.ToString   'id的取值
            ' SkyText(i) pairs with TextboxI, so Textbox5 to Textbox1 feed ScorePs, ScoreZy,
            ' ScoreQZ, ScoreQM and ScoreZH in that order; SkyText(0) is not used.
            For i = 5 To 1 Step -1
                SkyT1 = PrTr.FindControl("Textbox" & i.ToString)
                SkyText(i) = SkyT1.Text.ToString
                If IsNumeric(SkyText(i)) Then
                    ' The invariant culture writes the number with a "." decimal point, so it fits
                    ' as a SQL numeric literal whatever the server culture; for example, "85.50"
                    ' becomes "85.5".
                    SkyText(i) = CDbl(SkyText(i)).ToString(System.Globalization.CultureInfo.InvariantCulture)
                Else
                    ' Non-numeric or blank input is replaced by an empty string, and when that
                    ' update returns non-zero it adds to h2.
                    SkyText(i) = ""
                End If
            Next i
            SkySql = "Update " & SkyTable & " Set "
            SkySql = SkySql & " ScorePs=" & SkyText(5) & ""
            SkySql = SkySql & ",ScoreZy=" & SkyText(4)
            SkySql = SkySql & ",ScoreQZ=" & SkyText(3)
            SkySql = SkySql & ",ScoreQM=" & SkyText(2)
            SkySql = SkySql & ",ScoreZH=" & SkyText(1)
            ' SkyAuto is set to 1 on every row that this save writes.
            SkySql = SkySql & ",SkyAuto=1"
            SkySql = SkySql & " Where ID=" & OK.ToString
            Dim SkyResult As Integer
            SkyResult = SkyDataSQLOpr(SkySql)
            ' As in the seeding loop, a return of 0 from SkyDataSQLOpr counts as success.
            If SkyResult = 0 Then
                h1 = h1 + 1
            Else
                h2 = h2 + 1
            End If
        Next
        OKY = "更新学生成绩提示\n"
        OKY = OKY & "共更新学生成绩〖" & (h1 + h2) & "〗条\n"
        OKY = OKY & "成功更新〖" & h1.ToString & "〗条\n失败更新〖" & h2.ToString & "〗条"
        ' The note on possible causes is added only when at least one row failed.
        If h2 <> 0 Then
            OKY = OKY & "\n失败的原因可能是您输入的成绩不合法,或者可能不是数字,或者没有填写!"
        End If
        ' The same summary shown to the user is also written to the log under the score-entry
        ' label.
        Call SkyLogInfo("学生成绩输入", "info=" & OKY.ToString)
        LiteralScript.Text = SkyToolAlertMessage(OKY)
    End Sub

    Private Sub BtnSave1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave1.Click
        ' Reuses the main save handler, so both save buttons behave the same.
        BtnSave_Click(sender, e)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '全部相同
        Dim i, h1, h2 As Integer
        Dim OKY, OK, SkySql, SN As String
        Dim SkyT1 As System.Web.UI.WebControls.TextBox
        SkyT1 = New System.Web.UI.WebControls.TextBox
        SN = TxtSet.Text.ToString
        ' The dropdown's value string is converted to Integer and used as the N in the TextboxN
        ' control name to pick the target column.
        h1 = DrpSScore.Items(DrpSScore.SelectedIndex).Value.ToString
        Dim PrTr As System.Web.UI.WebControls.DataGridItem  '获取整条记录
        For Each PrTr In DataArtList.Items   '一条记录中每项之一
            OK = PrTr.Cells(0).Text.ToString   'id的取值
            SkyT1 = PrTr.FindControl("Textbox" & h1.ToString)
            ' This changes only the text boxes on the page, so nothing reaches the database until
            ' a save button posts the grid.
            SkyT1.Text = SN.ToString
        Next
        OKY = "操作信息成功!"
        LiteralScript.Text = SkyToolAlertMessage(OKY)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '复制到其他列
        Dim i, h1, h2 As Integer
        Dim OKY, OK, SkySql, SN As String
        Dim SkyT1, SkyT2 As System.Web.UI.WebControls.TextBox
        SkyT1 = New System.Web.UI.WebControls.TextBox
        SkyT2 = New System.Web.UI.WebControls.TextBox
        SN = TxtSet.Text.ToString
        ' The source column comes from DrpSScore and the target column from DrpSScore1; each row's
        ' target box gets the source box's text.
        h1 = DrpSScore.Items(DrpSScore.SelectedIndex).Value.ToString
        h2 = DrpSScore1.Items(DrpSScore1.SelectedIndex).Value.ToString
        Dim PrTr As System.Web.UI.WebControls.DataGridItem  '获取整条记录
        For Each PrTr In DataArtList.Items   '一条记录中每项之一
            OK = PrTr.Cells(0).Text.ToString   'id的取值
            SkyT1 = PrTr.FindControl("Textbox" & h1.ToString)
            SkyT2 = PrTr.FindControl("Textbox" & h2.ToString)
            SkyT2.Text = SkyT1.Text
        Next
        OKY = "操作信息成功!"
        LiteralScript.Text = SkyToolAlertMessage(OKY)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        '百分比转化
        Dim i, h1, h2 As Integer
        Dim OKY, OK, SkySql, SN As String
        Dim SkyT1, SkyT2 As System.Web.UI.WebControls.TextBox
        SkyT1 = New System.Web.UI.WebControls.TextBox
        SkyT2 = New System.Web.UI.WebControls.TextBox
        ' TxTCC holds the percentage to apply.
        SN = TxTCC.Text.ToString
        h1 = DrpSScore.Items(DrpSScore.SelectedIndex).Value.ToString
        h2 = DrpSScore2.Items(DrpSScore2.SelectedIndex).Value.ToString
        Dim PrTr As System.Web.UI.WebControls.DataGridItem  '获取整条记录
        For Each PrTr In DataArtList.Items   '一条记录中每项之一
            OK = PrTr.Cells(0).Text.ToString   'id的取值
            SkyT1 = PrTr.FindControl("Textbox" & h1.ToString)
            SkyT2 = PrTr.FindControl("Textbox" & h2.ToString)
            ' Target equals source times the percentage divided by 100, computed in Single; for
            ' example, 80 at 60 gives 48. The result stays on the page until saved.
            SkyT2.Text = (CSng(SkyT1.Text.ToString) * CSng(SN.ToString)) / 100
        Next
        OKY = "操作信息成功!"
        LiteralScript.Text = SkyToolAlertMessage(OKY)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        '计算综合成绩
        Dim i, h1, h2 As Integer
        Dim OKY, OK, SkySql As String
        Dim SkyT1, SkyT2, SkyT3, SkyT4, SkyT5 As System.Web.UI.WebControls.TextBox
        SkyT1 = New System.Web.UI.WebControls.TextBox
        SkyT2 = New System.Web.UI.WebControls.TextBox
        SkyT3 = New System.Web.UI.WebControls.TextBox
        SkyT4 = New System.Web.UI.WebControls.TextBox
        SkyT5 = New System.Web.UI.WebControls.TextBox

        Dim SkyP(5) As Single
        ' The four weights are percentages read from text boxes and converted to Single on
        ' assignment.
        SkyP(1) = TxtPs.Text.ToString
        SkyP(2) = TxtZy.Text.ToString
        SkyP(3) = TxtQZ.Text.ToString
        SkyP(4) = TxtQM.Text.ToString
        Dim SkyT As String
        Dim O(5) As Single
        SkyT = TxTCC.Text.ToString
        h1 = DrpSScore.Items(DrpSScore.SelectedIndex).Value.ToString
        h2 = DrpSScore2.Items(DrpSScore2.SelectedIndex).Value.ToString

        Dim PrTr As System.Web.UI.WebControls.DataGridItem  '获取整条记录
        For Each PrTr In DataArtList.Items   '一条记录中每项之一
            OK = PrTr.Cells(0).Text.ToString   'id的取值
            ' Textbox5 to Textbox2 are the four component scores, and Textbox1 receives the
            ' weighted total.
            SkyT1 = PrTr.FindControl("Textbox5")
            SkyT2 = PrTr.FindControl("Textbox4")
            SkyT3 = PrTr.FindControl("Textbox3")
            SkyT4 = PrTr.FindControl("Textbox2")
            SkyT5 = PrTr.FindControl("Textbox1")
            O(1) = (CSng(SkyT1.Text.ToString) * SkyP(1)) / 100
            O(2) = (CSng(SkyT2.Text.ToString) * SkyP(2)) / 100
            O(3) = (CSng(SkyT3.Text.ToString) * SkyP(3)) / 100
            O(4) = (CSng(SkyT4.Text.ToString) * SkyP(4)) / 100
            ' The total is the sum of each score times its percentage over 100; for example, with
            ' scores 90, 80, 70 and 60 and weights 20, 10, 30 and 40, the total is 18+8+21+24 =
            ' 71.
            O(5) = O(1) + O(2) + O(3) + O(4)
            SkyT5.Text = O(5).ToString
        Next
        OKY = "操作信息成功!"
        LiteralScript.Text = SkyToolAlertMessage(OKY)
    End Sub


End Class
