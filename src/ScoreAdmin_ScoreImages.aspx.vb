Imports System.Data
Imports System.Data.SqlClient
Imports SmartUploadSky
''' <summary>
''' Score entry page for one course. On the first request it may create score rows for the course's
''' class. On every request it rebinds the paged grid and redraws the chart from the grid rows. The
''' save handlers write each row's text boxes back to the database.
''' </summary>
Public Class ScoreAdmin_ScoreImages
       Inherits PriteTecSoft

#Region "传统自动生成"

   Protected WithEvents LitTitle As System.Web.UI.WebControls.Literal
   Protected WithEvents LiteralFY As System.Web.UI.WebControls.Literal

#End Region

#Region " Web 窗体设计器生成的代码 "

       '该调用是 Web 窗体设计器所必需的。
       <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

       End Sub
       Private designerPlaceholderDeclaration As System.Object

       Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
           '需要此调用才能使用 Web 窗体设计器。
           InitializeComponent()
       End Sub

#End Region


       ''' <summary>
       ''' The order of steps matters. The login check runs on every request. First-request setup
       ''' and seeding run before ShowFpage, so rows that InitScoreStudent inserts appear in the
       ''' same bind. ShowGDIImages must come after ShowFpage because it reads the grid items that
       ''' were just bound.
       ''' </summary>
       Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
           '在此处放置用户代码以初始化页面

           SkyUserJWCLogin()
           If Not Page.IsPostBack Then
               SkySQLErrorInit()
               SkyUserJwcNoUser()
               SkyShowDefaultInfo()
           Else

           End If

           If Not Page.IsPostBack Then
               ' Slots 0–7 are filled from the query string (ID, then a to g), and slots 8–10 from
               ' the course record. InitScoreStudent reads slots 1, 2, 7, 8, 9 and 10.
               Dim UpdateInfo(10) As String
               Dim SkyNum, CID As String
               CID = SkyToolReplaceBadR(Request.QueryString("ID"))
               SkyNum = SkyToolReplaceBadR(Request.QueryString("a"))
               ' Query value a is shown here and is also the SkyCID filter in ShowFpage,
               ' InitScoreStudent and the sort handler. So a keys the score rows, while ID selects
               ' the course record.
               LiteralNum.Text = SkyNum
               '读取并且显示数据
               UpdateInfo(0) = CID.ToString
               UpdateInfo(1) = SkyToolReplaceBadR(Request.QueryString("a"))
               UpdateInfo(2) = SkyToolReplaceBadR(Request.QueryString("b"))
               UpdateInfo(3) = SkyToolReplaceBadR(Request.QueryString("c"))
               UpdateInfo(4) = SkyToolReplaceBadR(Request.QueryString("d"))
               UpdateInfo(5) = SkyToolReplaceBadR(Request.QueryString("e"))
               UpdateInfo(6) = SkyToolReplaceBadR(Request.QueryString("f"))
               UpdateInfo(7) = SkyToolReplaceBadR(Request.QueryString("g"))
               '定义显示的数据内容   
               LiteralfName.Text = UpdateInfo(2)
               LiteralTeacher.Text = UpdateInfo(3)
               LiteralTerm.Text = UpdateInfo(4)
               LiteralYx.Text = UpdateInfo(5)
               LiteralClass.Text = UpdateInfo(6)
               Dim SQl As String
               Dim ds8 As New DataSet
               Dim TableA As String
               TableA = "SkyCourse"
               ' A non-numeric ID becomes 0 because it is concatenated unquoted. If no course row
               ' matches, slots 8–10 stay Nothing, and SqlLiteral turns them into empty strings
               ' when rows are seeded.
               If Not IsNumeric(CID) Then CID = "0"
               SQl = "Select * From " & TableA & " Where ID=" & CID
               ds8 = SkyDataCreateDs(SQl, TableA)
               If ds8.Tables(TableA).Rows.Count = 0 Then
               Else
                   UpdateInfo(8) = CType(ds8.Tables(TableA).Rows(0)("SkyTerm"), String)
                   UpdateInfo(9) = CType(ds8.Tables(TableA).Rows(0)("SkyDID"), String)
                   UpdateInfo(10) = CType(ds8.Tables(TableA).Rows(0)("SkyClass"), String)
               End If
               InitScoreStudent(UpdateInfo)
           End If

           ShowFpage()

           ShowGDIImages()

       End Sub

       ''' <summary>
       ''' Builds one chart series per grid row. Cells 6–10, joined with MyChartSplit, give the five
       ''' values, and cell 5 gives the series label. These go to GDIChartImages.ShowIMGInfoM
       ''' together with MyChartConfigString, chart type 5 and the five-part title.
       ''' </summary>
       Function ShowGDIImages()
           Dim arrayMove As Integer
           Dim CountA, iii As Integer
           Dim Scriptstr As String
           ' Five titles separated by '!', one for each value taken from cells 6 to 10, in the
           ' same order.
           Dim MyChartTitle As String = "平时成绩!作业成绩!期中成绩!期末成绩!总分 "
           Dim MyChartArray() As String
           Dim MyChartTitleArray() As String
           Dim MyChartType As Integer = 5

           ' With an empty grid, CountA is -1, and ReDim to -1 gives zero-length arrays. The chart
           ' then receives empty label and value arrays.
           CountA = DataArtList.Items.Count - 1
           ReDim Preserve MyChartArray(CountA)
           ReDim Preserve MyChartTitleArray(CountA)
           arrayMove = 0

           For Each DataLi As DataGridItem In DataArtList.Items
               MyChartArray(arrayMove) = CType(DataLi.Cells(6).Text.ToString & MyChartSplit & DataLi.Cells(7).Text.ToString & MyChartSplit & DataLi.Cells(8).Text.ToString & MyChartSplit & DataLi.Cells(9).Text.ToString & MyChartSplit & DataLi.Cells(10).Text.ToString, String)
               MyChartTitleArray(arrayMove) = CType(DataLi.Cells(5).Text.ToString, String)
               arrayMove = arrayMove + 1
           Next
           Scriptstr = MyChartConfigString
           GDIChartImages.ShowIMGInfoM(Scriptstr, MyChartTitleArray, MyChartArray, MyChartType, MyChartTitle)
       End Function
       ''' <summary>
       ''' Fills the array that SkyPageDataGrid expects. Index 1 counts the course's score rows,
       ''' index 2 selects them newest first, and indexes 3 and 4 give the table and key column.
       ''' Index 0 is left unset. The page number comes from SkyToolPageCurrent, and the page links
       ''' are written to LiteralFY.
       ''' </summary>
       Private Function ShowFpage()
           Dim CTableName As String = "SkyScore"
           Dim CID As String
           Dim CurrentP As String
           Dim SQlArray(4) As String
           CID = SkyToolReplaceBadR(SkyToolReplaceBadR(Request.QueryString("a")))
           SQlArray(1) = "Select Count(*) From " & CTableName & " Where SkyCID='" & SqlLiteral(CID) & "'"
           SQlArray(2) = "Select * From " & CTableName & " Where SkyCID='" & SqlLiteral(CID) & "' Order by ID Desc"
           SQlArray(3) = CTableName
           SQlArray(4) = "id"
           CurrentP = SkyToolPageCurrent()
           SkyPageDataGrid(DataArtList, SQlArray, LiteralFY, CurrentP)
       End Function
       ''' <summary>
       ''' Doubles single quotes so a value can sit inside a quoted SQL literal; for example it's
       ''' becomes it''s. Nothing becomes an empty string.
       ''' </summary>
       Private Function SqlLiteral(ByVal value As String) As String
           If value Is Nothing Then Return ""
           Return value.Replace("'", "''")
       End Function
       '该函数初始化数据
       Private Function InitScoreStudent(ByVal A() As String)
           ' Seeding happens only when the course key has no score rows yet. Each student in the
           ' class named by A(7) gets one SkyScore row with course key A(1), name A(2) and
           ' course-record values A(8) to A(10). Because those rows now exist, later loads skip
           ' this branch.
           Dim CID As String = A(1)
           Dim ClassName As String = A(7)
           Dim CountStu As Integer
           Dim Stuj As Integer
           Dim SQl As String
           Dim CTableName As String = "SkyScore"
           Dim ID1 As Integer
           Dim FlagA, FLagB As Integer
           Dim MessA As String
           SQl = "Select Count(*) From " & CTableName & " Where SkyCID='" & SqlLiteral(CID) & "'"
           Stuj = 0
           FLagB = 0
           ' A zero count means no score rows exist for this course key, which triggers seeding.
           CountStu = CInt(SkyDataSQLExecuteScalar(SQl))
           '如果成绩已经有的，则直接显识即可，如果成绩没有，则
           If CountStu = 0 Then
               CTableName = "SkyStudent"
               SQl = "Select UserID,UserName,ID From " & CTableName & " Where SkyClass='" & SqlLiteral(ClassName) & "' Order by ID Asc"
               Dim ds5 As New DataSet
               ds5 = SkyDataCreateDs(SQl, CTableName)
               '根据查询的相应记录的课程，进行整理（ADD）
               If ds5.Tables(CTableName).Rows.Count = 0 Then
                   ' With no students in the class, nothing is inserted, and the alert is built
                   ' with ScoreAdmin_ScoreList.aspx as its target page.
                   LiteralScript.Text = SkyToolAlertShowMess("该课程开设的班级没有学生,不能输入成绩!\n您必须定义该班级的学生后才能输入成绩！", "ScoreAdmin_ScoreList.aspx")
               Else
                   Dim InsetTable As String = "SkyScore"
                   For ID1 = 0 To ds5.Tables(CTableName).Rows.Count - 1
                       SQl = "Insert Into " & InsetTable
                       SQl = SQl & "(SkyCID,SkyCName,SkyTerm,SkyDid,SkyClass,UserID,UserName)"
                       SQl = SQl & " Values('" & SqlLiteral(A(1)) & "','" & SqlLiteral(A(2)) & "','" & SqlLiteral(A(8)) & "','" & SqlLiteral(A(9)) & "','" & SqlLiteral(A(10)) & "','"
                       SQl = SQl + (SqlLiteral(CType(ds5.Tables(CTableName).Rows(ID1)("UserID"), String)) + "','" + SqlLiteral(CType(ds5.Tables(CTableName).Rows(ID1)("UserName"), String)) + "')")
                       ' A return of 0 from SkyDataSQLOpr counts as success and anything else as
                       ' failure. The loop continues after a failure, so the message reports both
                       ' counts. For example, 30 students with 2 failures reports 30 in total, 28
                       ' added and 2 failed.
                       FlagA = SkyDataSQLOpr(SQl)
                       If FlagA = 0 Then
                           Stuj = Stuj + 1
                       Else
                           FLagB = FLagB + 1
                       End If
                   Next
                   MessA = "系统提示\n系统自动把改课程的学生显示到列表中，供您输入成绩!\n该提示每个班级可能都提示一次！"
                   MessA = MessA & "\n系统自动增加学生成绩〖" & CStr(Stuj + FLagB) & "〗人"
                   MessA = MessA & "\n　成功增加　〖" & Stuj.ToString & "〗人　失败操作〖" & FLagB.ToString & "〗人！"
                   LiteralScript.Text = SkyToolAlertMessage(MessA)
               End If
           End If
       End Function

       Private Sub DataArtList_ItemDataBound(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
           ' Only data and alternating rows get the hover script; header, footer and pager rows
           ' are skipped. The script keeps the old background colour in the page-level variable
           ' currentcolor and restores it on mouseout.
           If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then '利用鼠标放的时候情况背景
               e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
               e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
           End If

       End Sub

       ''' <summary>
       ''' For each grid row, cell 0 is the score row ID. Textbox5 to Textbox1 map to ScorePs,
       ''' ScoreZy, ScoreQZ, ScoreQM and ScoreZH, and SkyAuto is set to 1.
       ''' </summary>
       Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
           Dim FoundTextBox As New TextBox
           Dim StudentScoreArray(5) As String
           Dim ID1, DG1G As Integer
           Dim CID, MessH, CID1 As String
           Dim SQl As String
           Dim k, FlagA, FLagB As Integer
           FLagB = 0
           DG1G = 0
           CID = "SkyScore"
           For Each DG As DataGridItem In DataArtList.Items
               CID1 = CType(DG.Cells(0).Text.ToString, String)
               ' The boxes are read into slots 5 down to 1; slot 0 of the array stays unused.
               For ID1 = 5 To 1 Step -1
                   FoundTextBox = DG.FindControl("Textbox" & ID1.ToString)
                   StudentScoreArray(ID1) = FoundTextBox.Text.ToString
               Next
               SQl = "Update " & CID & " Set "
               '修改数据过程
               SQl = SQl & " ScorePs=" & StudentScoreArray(5) & ""
               SQl = SQl & ",ScoreZy=" & StudentScoreArray(4)
               SQl = SQl & ",ScoreQZ=" & StudentScoreArray(3)
               SQl = SQl & ",ScoreQM=" & StudentScoreArray(2)
               SQl = SQl & ",ScoreZH=" & StudentScoreArray(1)
               SQl = SQl & ",SkyAuto=1"
               SQl = SQl & " Where ID=" & CID1.ToString
               ' The update runs only when all five scores and the row ID are numeric, because all
               ' six are concatenated without quotes. Otherwise the row counts as failed without
               ' any database call; for example, one blank box adds one to the failure count.
               If IsNumeric(StudentScoreArray(5)) And IsNumeric(StudentScoreArray(4)) And IsNumeric(StudentScoreArray(3)) And IsNumeric(StudentScoreArray(2)) And IsNumeric(StudentScoreArray(1)) And IsNumeric(CID1) Then
                   FlagA = SkyDataSQLOpr(SQl)
               Else
                   FlagA = 1
               End If
               If FlagA = 0 Then
                   FLagB = FLagB + 1
               Else
                   DG1G = DG1G + 1
               End If
           Next
           MessH = "更新学生成绩提示\n"
           MessH = MessH & "共更新学生成绩〖" & CStr(FLagB + DG1G) & "〗条\n"
           MessH = MessH & "成功更新〖" & FLagB.ToString & "〗条\n失败更新〖" & DG1G.ToString & "〗条"
           ' The hint about invalid or missing scores is added only when at least one row failed.
           If DG1G = 0 Then

           Else
               MessH = MessH & "\n失败的原因可能是您输入的成绩不合法,或者可能不是数字,或者没有填写!"
           End If
           LiteralScript.Text = SkyToolAlertMessage(MessH)
       End Sub

       Private Sub BtnSave1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
           ' The second save button reuses the first button's logic, so both give the same counts
           ' and message.
           BtnSave_Click(sender, e)
       End Sub

       ''' <summary>
       ''' Rebinds the grid with every score row for the course, sorted by the clicked column
       ''' through a DataView. This sort replaces the query's ID order. Page_Load runs before this
       ''' event, so the chart still shows the earlier paged bind.
       ''' </summary>
       Private Sub DataArtList_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles DataArtList.SortCommand
           Dim CTableName As String = "SkyScore"
           Dim CID As String
           CID = SkyToolReplaceBadR(SkyToolReplaceBadR(Request.QueryString("a")))
           '更新数据
           Dim SQl5 As String
           SQl5 = "Select * From " & CTableName & " Where SkyCID='" & SqlLiteral(CID) & "' Order By ID Asc"
           Dim ds3 As New DataSet
           ds3 = SkyDataCreateDs(SQl5, CTableName)
           Dim dv As DataView
           dv = ds3.Tables(CTableName).DefaultView
           '定义排序表达式
           Dim SortField As String = e.SortExpression.ToString
           Dim SortStr As String
           ' Sort direction toggles through a Session counter keyed by the sort expression. The
           ' first click stores 0 and sorts descending; after that, odd counts sort ascending and
           ' even counts descending. Repeated clicks therefore go Desc, Asc, Desc, Asc.
           If Session(SortField) Is Nothing Then
               Session(SortField) = 0
               SortStr = " Desc"
           Else
               Dim i1 As Integer = CType(Session(SortField), Integer)
               i1 = i1 + 1
               Session(SortField) = i1
               If (i1 Mod 2 = 0) Then
                   SortStr = " Desc"
               Else
                   SortStr = " Asc"
               End If
           End If
           dv.Sort = SortField & SortStr
           DataArtList.DataSource = dv
           DataArtList.DataBind()
           '' 排序过程结束
       End Sub

#Region "传统自动生成"

   Protected WithEvents LiteralTerm As System.Web.UI.WebControls.Literal
   Protected WithEvents LiteralfName As System.Web.UI.WebControls.Literal
   Protected WithEvents LiteralNum As System.Web.UI.WebControls.Literal
   Protected WithEvents LiteralYx As System.Web.UI.WebControls.Literal
   Protected WithEvents LSelectAll As System.Web.UI.WebControls.Literal
   Protected WithEvents LnkBAdd As System.Web.UI.WebControls.LinkButton
   Protected WithEvents LnkBModify As System.Web.UI.WebControls.LinkButton
   Protected WithEvents LiteralInfo As System.Web.UI.WebControls.Literal
   Protected WithEvents LiteralClass As System.Web.UI.WebControls.Literal
   Protected WithEvents LnkBDelete As System.Web.UI.WebControls.LinkButton
   ''' <summary>
   ''' GDIChartImages draws the series built by ShowGDIImages. DataArtList is the grid that is
   ''' bound, charted and saved.
   ''' </summary>
   Protected WithEvents GDIChartImages As PriteTec.GDIChart
   Protected WithEvents DataArtList As System.Web.UI.WebControls.DataGrid

#End Region

       Protected WithEvents LitFc As System.Web.UI.WebControls.Literal
       Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
       Protected WithEvents BtnSearch As System.Web.UI.WebControls.Button
       Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
       Protected WithEvents LiteralTeacher As System.Web.UI.WebControls.Literal


   End Class
