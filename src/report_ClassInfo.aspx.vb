Option Explicit On

Partial Class report_ClassInfo
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求该方法调用
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' The login check runs on every request. The user check, the default info and the roster grid
    ''' run only on the first load.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SkyUserJWCLogin()
        If Not IsPostBack Then  '如果不是第一次加载页面
            SkySQLErrorInit()
            SkyUserJwcNoUser()
            SkyShowDefaultInfo()
            ShowFpage()
        End If
    End Sub
    ''' <summary>
    ''' Lists the students of the class named by the ClassID query value. It also sets the export
    ''' link's text to that class's title plus 学生花名册. Paging uses the same SkyUrl slot layout as the
    ''' class list.
    ''' </summary>
    Private Function ShowFpage() As Object
        Dim T_Count, CurrentPage As String
        Dim TName, ClassID, strTitle As String
        TName = "SkyStudent"
        ClassID = SkyToolReplaceBadR(Request.QueryString("ClassID"))
        strTitle = SkyGetClass(ClassID)
        Me.LinkButton.Text = strTitle & "学生花名册"
        Dim SkyUrl() As String
        ReDim SkyUrl(4)
        SkyUrl(1) = "Select Count(*) From " & TName & " Where SkyClass='" & ClassID & "'"

        SkyUrl(2) = "Select * From " & TName & " Where SkyClass='" & ClassID & "' Order by ID Desc"
        SkyUrl(3) = TName
        SkyUrl(4) = "id"

        CurrentPage = SkyToolPageCurrent()

        SkyPageDataGrid(Me.DataArtList, SkyUrl, Me.LiteralFY, CType(CurrentPage, Integer))
    End Function

    ''' <summary>
    ''' Re-queries the roster and binds a sorted DataView directly, without SkyPageDataGrid. A
    ''' session counter keyed by the sort expression sets the direction. The first click stores 0
    ''' and sorts Desc, then 1 gives Asc, 2 gives Desc, and so on.
    ''' </summary>
    Private Sub DataArtList_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles DataArtList.SortCommand
        Dim TName, ClassID, SortSql, SQL As String
        Dim SortExp, SortSessionExp As String
        Dim SortSessionCount As Integer
        TName = "SkyStudent"
        ClassID = SkyToolReplaceBadR(Request.QueryString("ClassID"))
        SQL = "Select * From " & TName & " Where SkyClass='" & ClassID & "' Order by ID Desc"
        Dim ds As New DataSet()
        ds = SkyDataCreateDs(SQL, TName)
        Dim dv As DataView = ds.Tables(TName).DefaultView
        SortExp = e.SortExpression.ToString()
        If IsNothing(Session(SortExp)) Then
            Session(SortExp) = 0
            SortSql = " Desc"
        Else
            SortSessionCount = CType(Session(SortExp), Integer)
            SortSessionCount = SortSessionCount + 1
            Session(SortExp) = SortSessionCount
            If SortSessionCount Mod 2 = 0 Then
                SortSql = " Desc"
            Else
                SortSql = " Asc"
            End If
        End If
        dv.Sort = SortExp & SortSql
        Me.DataArtList.DataSource = dv
        Me.DataArtList.DataBind()
    End Sub

    Private Sub LinkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkButton.Click
        Dim FileName As String
        Dim Name, SheetName, ExcelPath As String 'excel文件名  sheet的名字 文件路径  

        ' The file name is the link text with -简 appended and .xls added, and the file goes under
        ' /Upload/Excel/. A missing or empty SchoolName session value compares equal to "" in VB,
        ' so the sheet is then named 无名.
        Name = LinkButton.Text.ToString() & "-简"
        SheetName = Session("SchoolName")
        If SheetName = "" Then
            SheetName = "无名"
        End If

        FileName = Name & ".xls"
        ExcelPath = Server.MapPath("/Upload/Excel/" & FileName)

        TName = "SkyScoreSum"
        ' On success the written file is sent as a GB2312 attachment, and Response.End stops the
        ' request. On failure an alert script is placed in LiteralScript.
        If SkyExcelApplicationDataGrid(Me.DataArtList, ExcelPath, Name, SheetName, TName) = True Then
            Response.Clear()
            Response.Charset = "GB2312"
            Response.Buffer = True

            EnableViewState = False
            Response.ContentEncoding = System.Text.Encoding.GetEncoding("GB2312")

            Response.AddHeader("Content-Disposition", "attachment; filename=" + FileName)
            Response.ContentType = "application/ms-excel"
            Response.WriteFile(ExcelPath)
            Response.Flush()
            Response.Close()
            Response.End()
        Else
            LiteralScript.Text = SkyToolAlertMessage("系统提示您导出数据失败！")
        End If

    End Sub
End Class
