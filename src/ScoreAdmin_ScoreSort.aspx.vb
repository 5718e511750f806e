Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Score entry for one course: the first visit copies the class roster into SkyScore when that code
''' has no rows yet, every request shows a page of those rows in DataArtList, and the handlers save
''' the five score boxes of each row, sort the grid by a column, or export it as an Excel file.
''' </summary>
Public Class ScoreAdmin_ScoreSort
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub


    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置用户代码以初始化页面
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs on every request; the setup calls below run only on the first.
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then
            '数据库连接错误重定向
            SkySQLErrorInit()
            '====================================================================
            '用户类型初始化验证
            SkyUserJwcNoUser()
            '====================================================================
            '初始化页面显示
            SkyShowDefaultInfo()
        End If

        If Not Page.IsPostBack Then
            Dim SkyScoreInfo(10) As String
            Dim Sky_Sql, sCID As String '课程ID
            ' ID selects the SkyCourse row; a is the code written to and filtered on
            ' SkyScore.SkyCID; g names the class whose students are copied.
            sCID = SkyToolReplaceBadR(Request.QueryString("ID"))
            LiteralNum.Text = SkyToolReplaceBadR(Request.QueryString("a"))
            '=========================================================
            '数据详细数据
            SkyScoreInfo(0) = sCID.ToString()
            SkyScoreInfo(1) = SkyToolReplaceBadR(Request.QueryString("a"))
            SkyScoreInfo(2) = SkyToolReplaceBadR(Request.QueryString("b"))
            SkyScoreInfo(3) = SkyToolReplaceBadR(Request.QueryString("c"))
            SkyScoreInfo(4) = SkyToolReplaceBadR(Request.QueryString("d"))
            SkyScoreInfo(5) = SkyToolReplaceBadR(Request.QueryString("e"))
            SkyScoreInfo(6) = SkyToolReplaceBadR(Request.QueryString("f"))
            SkyScoreInfo(7) = SkyToolReplaceBadR(Request.QueryString("g"))
            LiteralfName.Text = SkyScoreInfo(2) '课程名称
            LiteralTeacher.Text = SkyScoreInfo(3) '老师
            LiteralTerm.Text = SkyScoreInfo(4) '学期
            LiteralYx.Text = SkyScoreInfo(5) '系部
            LiteralClass.Text = SkyScoreInfo(6)
            '========================================================
            Dim Sky_Table As String = "SkyCourse"
            '课程ID必须是数字
            Dim Sky_CIDValue As Double
            ' NumberStyles.Integer allows only an optional sign and surrounding spaces, so an ID
            ' such as "12a" or "1.5" becomes "0" and the query then matches only a course whose ID
            ' is 0.
            If Not Double.TryParse(sCID, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, Sky_CIDValue) Then sCID = "0"
            Sky_Sql = "Select * From " & Sky_Table & " Where ID=" & sCID
            Dim Sky_Ds As New DataSet
            '数据操作
            Sky_Ds = SkyDataCreateDs(Sky_Sql, Sky_Table)
            ' A non-zero Rows.Count reads as True, so indexes 8 to 10 are filled only when the
            ' course exists; otherwise they stay Nothing and SkySqlText turns them into empty
            ' strings in the inserts.
            If Sky_Ds.Tables(Sky_Table).Rows.Count Then
                SkyScoreInfo(8) = Sky_Ds.Tables(Sky_Table).Rows(0).Item("SkyTerm")
                SkyScoreInfo(9) = Sky_Ds.Tables(Sky_Table).Rows(0).Item("SkyDID")
                SkyScoreInfo(10) = Sky_Ds.Tables(Sky_Table).Rows(0).Item("SkyClass")
            End If
            '=================================================================
            '初始化课程学生表 
            InitScoreStudent(SkyScoreInfo)
        End If
        '显示，初始值SkyPageNow=1
        ShowFpage()
    End Sub
    ''' <summary>
    ''' Index 0 of the array is not set; 1 is the count query, 2 the row query, 3 the table and 4
    ''' the key column, passed with the pager literal and the current page number.
    ''' </summary>
    Private Function ShowFpage()
        '第一步取得课程ID
        Dim sCID As String
        Dim Sw_Sql() As String = New String(4) {}
        Dim Sky_table As String = "SkyScore"
        sCID = SkyToolReplaceBadR(Request.QueryString("a"))
        Sw_Sql(1) = "Select Count(*) From " & Sky_table & " Where SkyCID='" & SkySqlText(sCID) & "'"
        Sw_Sql(2) = "Select * From " & Sky_table & " Where SkyCID='" & SkySqlText(sCID) & "' Order by ID Desc"
        Sw_Sql(3) = Sky_table
        Sw_Sql(4) = "id"
        Dim Sky_PageNow As String = SkyToolPageCurrent() '默认为1
        SkyPageDataGrid(DataArtList, Sw_Sql, LiteralFY, CInt(Sky_PageNow))
    End Function
    ''' <summary>
    ''' Doubles single quotes so a value stays inside a SQL string literal, and turns Nothing into
    ''' an empty string: it's becomes it''s.
    ''' </summary>
    Private Function SkySqlText(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s.Replace("'", "''")
    End Function
#Region "课程成绩初始化"
    ''' <summary>
    ''' Copies the class roster into SkyScore, one row per student, but only while no SkyScore row
    ''' has this code; once rows exist, later visits insert nothing.
    ''' </summary>
    Private Function InitScoreStudent(ByVal A() As String)
        '第一步验证课程是否有学生
        Dim sCID As String = A(1) '课程ID
        Dim sClass As String = A(7) '班级
        Dim iSz As Integer
        Dim Sw_Sql As String '默认sql
        Dim Sky_Table As String = "SkyScore"
        Sw_Sql = "Select Count(*) From " & Sky_Table & " Where SkyCID='" & SkySqlText(sCID) & "'"
        '第二步验证通过以后更新，初始化课程学生数据
        Dim Sky_Number, Sky_Zero, i, Sky_add As Integer
        Sky_Number = 0 '默认成功增加为0条
        Sky_add = 0  '默认失败的条数
        iSz = CInt(SkyDataSQLExecuteScalar(Sw_Sql))
        If iSz = 0 Then
            '=======
            Sky_Table = "SkyStudent"
            ' Students are taken in ascending ID order and supply only UserID and UserName; the
            ' other inserted columns come from A(1), A(2) and A(8) to A(10).
            Sw_Sql = "Select UserID,UserName,ID From " & Sky_Table & " Where SkyClass='" & SkySqlText(sClass) & "' Order by ID Asc"
            Dim Sky_Ds As New DataSet
            '数据操作
            Sky_Ds = SkyDataCreateDs(Sw_Sql, Sky_Table)
            If Sky_Ds.Tables(Sky_Table).Rows.Count Then
                '开始有学生，那么开始初始化数据到成绩表
                Dim Sw_Sql1, Sky_Script, Sky_RTable As String
                Sky_RTable = "SkyScore"

                '假定Sky_Ds.Tables(Sky_Table).Rows.Count = 10
                '那么i=0; i<=9;    根据SQL执行条件可以判断 Sky_Ds.Tables(Sky_Table).Rows.Count -1
                For i = 0 To Sky_Ds.Tables(Sky_Table).Rows.Count - 1
                    Sw_Sql1 = "Insert Into " & Sky_RTable
                    Sw_Sql1 += "(SkyCID,SkyCName,SkyTerm,SkyDid,SkyClass,UserID,UserName)"
                    Sw_Sql1 += " Values('" & SkySqlText(A(1)) & "','" & SkySqlText(A(2)) & "','" & SkySqlText(A(8)) & "','" & SkySqlText(A(9)) & "','" & SkySqlText(A(10)) & "','"
                    Sw_Sql1 += SkySqlText(Convert.ToString(Sky_Ds.Tables(Sky_Table).Rows(i).Item("UserID"))) + "','" + SkySqlText(Convert.ToString(Sky_Ds.Tables(Sky_Table).Rows(i).Item("UserName"))) + "')"
                    '执行sql  新值
                    Sky_Zero = SkyDataSQLOpr(Sw_Sql1)
                    If Sky_Zero = 0 Then
                        Sky_Number += 1
                    Else
                        Sky_add += 1
                    End If
                Next
                '===============================================================================
                '显示提示信息
                Sky_Script = "系统提示\n系统自动把改课程的学生显示到列表中，供您输入成绩!\n该提示每个班级可能都提示一次！"
                ' & binds more loosely than +, so the two counts are added before joining: 28
                ' successes and 2 failures print 30.
                Sky_Script += "\n系统自动增加学生成绩〖" & Sky_Number + Sky_add & "〗人"
                Sky_Script += "\n　成功增加　〖" & Sky_Number.ToString & "〗人　失败操作〖" & Sky_add.ToString & "〗人！"
                '警示信息
                LiteralScript.Text = SkyToolAlertMessage(Sky_Script)
            Else
                '警示操作信息
                LiteralScript.Text = SkyToolAlertShowMess("该课程开设的班级没有学生,不能输入成绩!\n您必须定义该班级的学生后才能输入成绩！", "ScoreAdmin_ScoreList.aspx")
            End If

        End If

    End Function
#End Region
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        ' Only data rows get the hover script, not header, footer or pager rows. The row's colour
        ' is kept in a page-wide script variable on mouseover and restored from it on mouseout.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
        End If
    End Sub
    ''' <summary>
    ''' Saves each grid row: cell 0 holds the SkyScore row ID, and Textbox1 to Textbox5 map to
    ''' ScoreZH, ScoreQM, ScoreQZ, ScoreZy and ScorePs; index 0 of Sky_ArrSum is not used.
    ''' </summary>
    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Textbox As New TextBox
        Dim Sky_TrueCount, Sky_ErrorCount As Integer
        Dim Sky_Message As String '显示信息内容
        Dim Sky_ArrSum(5) As String
        Dim Sky_Zy, Sky_Str, Sky_ID, Sky_RID As String
        Dim iSz, i As Integer
        Dim Sky_Table As String
        Dim DataArtList1 As DataGridItem
        Dim Sky_Sql As String
        Dim Sw_Sql() As String ' 修改操作
        Dim Sky_Valid As Boolean
        Dim Sky_Value As Double
        Sky_TrueCount = 0
        Sky_ErrorCount = 0
        Sky_Table = "SkyScore"
        For Each DataArtList1 In DataArtList.Items
            Sky_ID = DirectCast(DataArtList1.Cells(0), TableCell).Text.ToString '学生ID
            '-------------------------------------------------------------------------------------------
            For i = 5 To 1 Step -1
                ' DirectCast needs every row to contain all five text boxes.
                Textbox = DirectCast(DataArtList1.FindControl("Textbox" & i.ToString), TextBox)   '获得数个文本框的值
                Sky_ArrSum(i) = Textbox.Text.ToString
            Next
            '====================================================================================
            '成绩必须是数字
            '====================================================================================
            Sky_Valid = True
            For i = 5 To 1 Step -1
                ' A row is saved only if all five boxes parse as invariant-culture numbers; a
                ' blank box or a comma decimal such as "85,5" rejects the whole row, while " 90 "
                ' and "-5" pass.
                If Not Double.TryParse(Sky_ArrSum(i), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, Sky_Value) Then Sky_Valid = False
            Next
            If Sky_Valid Then
                Sky_Sql = "Update " & Sky_Table & " Set "
                Sky_Sql += " ScorePs=" & Sky_ArrSum(5) & "" '平时
                Sky_Sql += ",ScoreZy=" & Sky_ArrSum(4) '作业
                Sky_Sql += ",ScoreQZ=" & Sky_ArrSum(3) '期中
                Sky_Sql += ",ScoreQM=" & Sky_ArrSum(2) '期末
                Sky_Sql += ",ScoreZH=" & Sky_ArrSum(1) '综合
                Sky_Sql += ",SkyAuto=1"
                Sky_Sql += " Where ID=" & Sky_ID.ToString
                '=========================
                iSz = SkyDataSQLOpr(Sky_Sql)
            Else
                ' A rejected row counts as a failure without any database call.
                iSz = 1
            End If
            If iSz = 0 Then
                Sky_TrueCount += 1
            Else
                Sky_ErrorCount += 1
            End If
        Next
        '========================================================================================
        '提示
        Sky_Str = "更新学生成绩提示\n"
        ' Successes plus failures equal the number of grid rows processed.
        Sky_Str += "共更新学生成绩〖" & Sky_TrueCount + Sky_ErrorCount & "〗条\n"
        Sky_Str += "成功更新〖" & Sky_TrueCount.ToString() & "〗条\n失败更新〖" & Sky_ErrorCount.ToString() & "〗条"
        If Not Sky_ErrorCount = 0 Then
            Sky_Str += "\n失败的原因可能是您输入的成绩不合法,或者可能不是数字,或者没有填写!"
        End If
        LiteralScript.Text = SkyToolAlertMessage(Sky_Str)
    End Sub
    Private Sub BtnSave1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The second save button runs the same code as the first.
        BtnSave_Click(sender, e)
    End Sub
    Private Sub DataArtList_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles DataArtList.SortCommand
        Dim SortType As String
        Dim Sky_Count As Integer
        Dim Sky_Table, sCID, Sky_Sql As String
        Sky_Table = "SkyScore"
        sCID = SkyToolReplaceBadR(Request.QueryString("a"))
        ' Loads every row for the code, not just the current page, in ascending ID order; the
        ' column sort is then applied to the view.
        Sky_Sql = "Select * From " & Sky_Table & " Where SkyCID='" & SkySqlText(sCID) & "' Order By ID Asc"
        Dim Sky_Ds As New DataSet
        '数据操作
        Sky_Ds = SkyDataCreateDs(Sky_Sql, Sky_Table)
        Dim DataView As DataView = Sky_Ds.Tables(Sky_Table).DefaultView
        Dim SortField As String = e.SortExpression.ToString()
        ' A per-session counter keyed by the sort expression alternates direction: the first click
        ' sorts descending and stores 0, the next stores 1 and sorts ascending, the third stores 2
        ' and sorts descending. The counter is shared by every course viewed in the session.
        If Session(SortField) Is Nothing Then
            Session(SortField) = 0
            SortType = " Desc" '默认为降序排序
        Else
            Sky_Count = CInt(Session(SortField))
            Sky_Count += 1
            Session(SortField) = Sky_Count
            If Sky_Count Mod 2 = 0 Then
                SortType = " Desc" ' 当前为降序排序
            Else
                SortType = " Asc" ' 当前为升续排序
            End If
        End If
        DataView.Sort = SortField & SortType
        ' Binding the full view here replaces the paged data for this response.
        DataArtList.DataSource = DataView
        DataArtList.DataBind()
    End Sub
    Private Sub BtnExecl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnExecl.Click
        ' The title, built from the displayed term, class and course name, also becomes the file
        ' name under /Upload/Excel.
        Dim Sky_Title As String = LiteralTerm.Text.ToString() & LiteralClass.Text.ToString() & LiteralfName.Text.ToString() & "成绩表"
        Dim Sky_SchoolName As String = Session("SchoolName") ' 学校名称  title  表头
        ' A missing session value compares equal to an empty string in VB, so both fall back to
        ' 无名.
        If Sky_SchoolName = "" Then Sky_SchoolName = "无名"
        Dim SheetName, Sky_MapPath, FileName As String
        FileName = Sky_Title & ".xls"
        Sky_MapPath = Server.MapPath("/Upload/Excel/" & FileName)
        TName = "SkyScoreSum"
        ' On success the written file is streamed back as an attachment in GB2312, and
        ' Response.End stops the rest of the page from rendering.
        If SkyExcelApplicationDataGrid(DataArtList, Sky_MapPath, Sky_Title, Sky_SchoolName, TName) Then
            Response.Clear()
            Response.Charset = "GB2312"
            Response.Buffer = True
            Me.EnableViewState = False
            Response.ContentEncoding = System.Text.Encoding.GetEncoding("GB2312")
            Response.AddHeader("Content-Disposition", "attachment; filename=" & FileName)
            Response.ContentType = "application/ms-excel"    '将contentType设置为Excel类型
            Response.WriteFile(Sky_MapPath)
            Response.Flush()
            Response.Close()
            Response.End()
        Else
            '警示信息
            LiteralScript.Text = SkyToolAlertMessage("系统提示您导出数据失败！")
        End If
    End Sub

End Class
