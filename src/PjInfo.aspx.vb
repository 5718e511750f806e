Imports System
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' Shows the evaluation criteria for one course and teacher, taken from the query string, and saves
''' one evaluation per course for each user and user type.
''' </summary>
Public Class PjInfo
    Inherits PriteTec.PriteTecSoft

#Region " Web Form Designer Generated Code "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    ''' <summary>
    ''' Page_Init runs before Page_Load, so the designer setup is finished before any data is
    ''' loaded.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub

#End Region

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '页面加载 Page_Load
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '数据库连接是否
        If Page.IsPostBack = False Then
            ' SkySQLErrorInit is called only on the first request, not on postbacks.
            SkySQLErrorInit()
        End If

        ' SkyUserJWCLogin is called on every request, postbacks included, and before any data is
        ' shown or saved.
        SkyUserJWCLogin()
        If Page.IsPostBack = False Then
            ' ShowFpage runs before GoUrlInfo. It fills TextBoxN.Text with the criterion IDs and
            ' binds the grid. GoUrlInfo then fills the literals and may add the "already
            ' evaluated" script. Neither runs on a postback, so BtnSave_Click depends on these
            ' controls keeping their values through view state.
            ShowFpage()
            GoUrlInfo()

            '--------------------------
            '验证信息
            '--------------------------
            BtnSave.Attributes.Add("onClick", "return InDateInfo();")
        End If

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '定义一个数组，存放URL的参数 通过数组存放传递过来的值
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub GoUrlInfo()
        Dim strArr() As String
        Dim ArrIn As String
        '--------------------------
        Literal1.Text = SkyToolReplaceBadR(SkyToolReplaceBadR(Request.QueryString("a")))
        ' Parameter b is the course name. It is shown here and later saved as SkyCName.
        Literal2.Text = SkyToolReplaceBadR(SkyToolReplaceBadR(Request.QueryString("b")))
        Literal3.Text = SkyToolReplaceBadR(SkyToolReplaceBadR(Request.QueryString("c")))
        ' Parameter c is read again as the teacher ID and used to look up the teacher's name from
        ' skyTeacher.
        ArrIn = SkyToolReplaceBadR(SkyToolReplaceBadR(Request.QueryString("c")))
        Dim SqlStrIn As String = "Select UserName From skyTeacher Where UserID='" & ArrIn & "'"
        ' The scalar result goes into Literal8, which BtnSave_Click saves as the teacher name
        ' (strArr(4)).
        Literal8.Text = SkyDataSQLExecuteScalar(SqlStrIn)
        ' Parameters d to g pass through SkyToolReplaceBadR once, while a to c pass through it
        ' twice.
        Literal4.Text = SkyToolReplaceBadR(Request.QueryString("d"))
        Literal5.Text = SkyToolReplaceBadR(Request.QueryString("e"))
        Literal6.Text = SkyToolReplaceBadR(Request.QueryString("f"))
        Literal7.Text = SkyToolReplaceBadR(Request.QueryString("g"))
        '--------------------------
        ReDim strArr(10)
        ' Only slots 1, 2, 7 and 10 are filled. They match the same positions in BtnSave_Click's
        ' strArr, so both duplicate checks build the same query.
        strArr(1) = SkyToolReplaceBadR(Request.QueryString("a"))
        strArr(2) = SkyToolReplaceBadR(Request.QueryString("b"))
        strArr(7) = Session(SkyUserID)
        strArr(10) = Session(SkyUserType)
        '-----------------------------
        ArrIn = SkyToolReplaceBadR(Request.QueryString("ID"))
        ' The ID parameter is stored in TextBoxN.ToolTip. Nothing in this class reads it back.
        TextBoxN.ToolTip = ArrIn
        '----------------------------------------------------------
        '选择是否还没有评价
        dim i as integer
        ' TName is not declared in this method, so this assigns a member visible to the class, not
        ' a local like the one in ShowFpage.
        TName = "SkyTeacherCorse"
        ' Counts existing evaluations of this course by the current user and user type. InUserType
        ' is compared without quotes, as a number.
        SqlStrIn = "Select Count(*) From " & TName & " Where SkyCID='" & strArr(1) & "'" & _
                   " And InUserID='" & strArr(7) & "' And InUserType=" & strArr(10)
        i = SkyDataSQLExecuteScalar(SqlStrIn)
        ' A count of zero means no evaluation exists yet and the form stays usable. Otherwise the
        ' alert script sends the user to PjList.aspx.
        If i=0 Then
        Else 
        	LiteralScript.Text = SkyToolAlertShowMess("对不起，课程(" & strArr(2) & ")您已经评价过了，不能在评价了！","PjList.aspx")
        End If
    End Sub


    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '内容列表
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function ShowFpage()
        ' Slots 1 to 4 go to SkyPageDataGrid: 1 is the count query, 2 the row query, 3 the table
        ' name and 4 the key field. Slot 0 is unused.
        Dim ArrField(4) As String
        '***************************
        Dim TName As String = "SkyContent"
        '评价人的指标：教师 SkyType=2，学生 SkyType=1
        Dim SkyType As String = "1"
        ' A session user type of 2 selects the criteria with SkyType 2. Any other value keeps
        ' SkyType 1.
        If Session(SkyUserType) = 2 Then SkyType = "2"
        ArrField(1) = "Select Count(*) From " & TName & " Where SkyType=" & SkyType
        '----------------------接收关键字-----------------
        ArrField(2) = "Select * From " & TName & " Where SkyType=" & SkyType & " Order by ShowID Asc"
        '-------------------------------------------------
        Dim ds As Data.DataSet = SkyDataCreateDs(ArrField(2), TName)
        ' Builds a "*"-separated list of criterion IDs in ShowID order. For example, IDs 3, 5 and
        ' 9 give "3*5*9*", which the trim below turns into "3*5*9". No rows gives an empty string.
        Dim ArrStr As String = ""
        '-------------------------------------------------
        Dim i As Integer
        For i = 0 To ds.Tables(TName).Rows.Count - 1
            ArrStr = ArrStr & CStr(ds.Tables(TName).Rows(i).Item("ID")) & "*"
        Next
        '----------------------------------------------------------------------
        ArrStr = ArrStr.Trim("*")
        ' TextBoxN carries the ID list to the postback, where BtnSave_Click uses it to find one
        ' radio group per criterion.
        TextBoxN.Text = ArrStr
        '--------------------------------
        ArrField(3) = TName
        '---------------------------------
        ArrField(4) = "id"
        '-----当前页-------------------------
        Dim iPage As String = SkyToolPageCurrent()
        ' The grid is bound to the current page number returned by SkyToolPageCurrent.
        Call SkyPageDataGrid(DataArtList, ArrField, LiteralFY, iPage)
    End Function
    '--------------------------
    Private Sub DataArtList_ItemDataBound(sender As System.Object, e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        ' Only data rows get the hover highlight, not header or footer rows. The client-side
        ' global currentcolor stores the previous colour so onmouseout can restore it.
        If (e.Item.ItemType = ListItemType.Item) Or (e.Item.ItemType = ListItemType.AlternatingItem) Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
        End If
    End Sub

    Private Sub DataArtList_ItemCreated(sender As System.Object, e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        If (e.Item.ItemType = ListItemType.Item) Or (e.Item.ItemType = ListItemType.SelectedItem) Or (e.Item.ItemType = ListItemType.AlternatingItem) Then
        End If
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '保存评价信息
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim strArr() As String
        '-----------------------------------
        Dim perc As String = ""
        '插入语句
        Dim TipsArr As String
        '用于保存到数据库的值
        Dim TipsArrStr As String
        ' AddArr adds up the numeric answers. rpInt is its text form for saving and display.
        Dim AddArr As Integer = 0, i As Integer, rpInt As String
        '---------------------------------
        Dim m, Tname As String
        '------------接收指-----------------------------
        Dim TextStr As String = TextBoxN.Text.ToString
        ' An empty ID list still splits into one empty element, so the loop runs once and looks up
        ' the field named "rad".
        Dim Str1 As String = TextStr.Trim("*")
        '------------数组--------------------------------------------------------
        Dim IdArr() As String = Str1.Split("*")
        For i = 0 To UBound(IdArr)
            ' Each criterion's answer is read from the form field "rad" plus its ID; for example,
            ' ID 5 reads "rad5".
            m = "rad" & IdArr(i)
            TipsArrStr = SkyToolReplaceBadR(Request.Form(m))
            ' One unanswered criterion stops the save before anything is written.
            If TipsArrStr = "" Then
                LiteralScript.Text = SkyToolAlertMessage("请完成所有评价项目后再保存！")
                Exit Sub
            End If
            ' Answers are kept in the same order as the IDs. Answers 10, 8 and 9 give "10*8*9"
            ' after the trim, and AddArr becomes 27. CInt needs every answer to be numeric.
            perc &= TipsArrStr.ToString & "*"
            '-----------------------------------
            AddArr += CInt(TipsArrStr)
        Next
        '----------------------------
        rpInt = AddArr.ToString
        perc = perc.Trim("*")

        '定义数组 ReDim 数组名(下标上限) 
        Tname = "SkyTeacherCorse"
        '-------------------------------------------------------
        ReDim strArr(10)
        ' These values come from literals filled on the first load and kept through view state.
        strArr(1) = Literal1.Text.ToString '课程ID
        strArr(2) = Literal2.Text.ToString '课程名称
        strArr(3) = Literal3.Text.ToString '任课教师ID
        strArr(4) = Literal8.Text.ToString '任课教师姓名
        strArr(5) = perc  '评价指标
        strArr(6) = rpInt '评价的总成绩
        strArr(7) = Session(SkyUserID)
        strArr(8) = Session(SkyUserName)
        strArr(9) = SkyToolReplaceBadR(Request.UserHostAddress.ToString())
        strArr(10) = Session(SkyUserType)
        '------------------------------------
        i = SkyDataSQLExecuteScalar("Select Count(*) From " & Tname & " Where SkyCID='" & strArr(1) & "'" & _
                   " And InUserID='" & strArr(7) & "' And InUserType=" & strArr(10))
        If i = 0 Then
            ' The column list and the value list must stay in the same order.
            TipsArr = "Insert Into " & Tname & "(SkyCID,SkyCName,UserID,UserName,"
            TipsArr &= "SkyCorse,SkyCorseInt,InUserID,InUserName,SkyIP,InUserType)"
            '----------------------------------------------
            TipsArr &= " Values('" & strArr(1) & "','" & strArr(2) & "','" & strArr(3) & "','" & Replace(strArr(4), "'", "''") & "','"
            TipsArr &= strArr(5) & "','" & strArr(6) & "','" & strArr(7) & "','" & Replace(strArr(8), "'", "''") & "','" & strArr(9) & "','" & strArr(10) & "')"
            '---------------------------------------
            i = SkyDataSQLOpr(TipsArr)
            ' A result of 0 from SkyDataSQLOpr is treated as success.
            If i = 0 Then
                ' VB keeps \n as the two characters backslash and n. The alert script then reads
                ' them as line breaks.
                SkyLog = "评价信息成功输入到数据库，感谢您的评价！\n\n您给的成绩是：" & rpInt.ToString & "分！"
                LiteralScript.Text = SkyToolAlertShowMess(SkyLog, "PjList.aspx")
                ' The log entry is tagged with the teacher ID.
                Call SkyLogInfo("评价[" & strArr(3) & "]", SkyLog)
            Else
                LiteralScript.Text = SkyToolAlertMessage("评价信息输入失败！")
            End If
        Else
            ' Unlike the first-load check, this alert does not redirect.
            LiteralScript.Text = SkyToolAlertMessage("对不起，课程(" & strArr(2) & ")您已经评价过了，不能在评价了！")
        End If
    End Sub

End Class
