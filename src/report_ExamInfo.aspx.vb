Partial Public Class report_ExamInfo
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 该方法调用是 Web 窗体设计器所必需的
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
            SkyUserJwcNoUser()
            SkyShowDefaultInfo()
            ShowFpage()
        End If
    End Sub
    ''' <summary>
    ''' This builds one filled HTML block per student in the class from the UserExamPrint.html
    ''' template. Each block becomes a row of a one-column "Info" table, which is bound to
    ''' DataListInfo.
    ''' </summary>
    Function ShowFpage()

        ' Query-string keys are case-insensitive, so the classID sent by report_Exam is found
        ' here. Quotes in the id are also doubled before it goes into the SQL text.
        Dim sID As String = SkyToolReplaceBadR(Request.QueryString("ClassID"))
        LinkButton.Text = SkyGetClass(sID) + "准考证打印"


        Const Tmp_TName = "SkyStudent"

        Dim Tmp_Sql As String = "Select * From " + Tmp_TName + " Where SkyClass='" + sID.Replace("'", "''") + "' Order by ID Desc"
        Dim Tmp_Dt As New DataTable
        Tmp_Dt = SkyDataCreateDT(Tmp_Sql)
        Dim Tmp_DtInfo As New DataTable("Info")
        Dim Tmp_Column As New DataColumn("Info")
        Tmp_DtInfo.Columns.Add(Tmp_Column)

        Dim i, j As Integer
        ' Tmp_ICount is the last column index, so Tmp_ColumnN gets one slot per column.
        Dim Tmp_ICount As Integer = Tmp_Dt.Columns.Count - 1
        Dim Tmp_ColumnN(Tmp_ICount) As String
        For i = 0 To Tmp_Dt.Columns.Count - 1
            Tmp_ColumnN(i) = Tmp_Dt.Columns(i).ColumnName.ToString
        Next
        Dim Tmp_Info As String = SkyFileRead("/admin/xml/UserExamPrint.html")

        Dim Tmp_InfoN As String = ""
        Dim Tmp_KeyWordValue As String
        For i = 0 To Tmp_Dt.Rows.Count - 1
            Dim Tmp_TableRow As DataRow
            Tmp_TableRow = Tmp_DtInfo.NewRow()
            ' Each student starts from a fresh copy of the template.
            Tmp_InfoN = Tmp_Info
            For j = 0 To Tmp_ICount

                ' The placeholder is the lowercased column name, for example SkyName becomes
                ' {$config.skyname}. String.Replace is case-sensitive, so the template must use
                ' lowercase. The department and class columns are shown as names rather than
                ' stored values.
                Dim Tmp_KeyWord As String = ("{$config." + Tmp_ColumnN(j).ToLower + "}")
                If Tmp_ColumnN(j).ToLower = "skydepart" Then
                    Tmp_KeyWordValue = (SkyGetDepartMent(SkyToolNull(Tmp_Dt.Rows(i).Item(Tmp_ColumnN(j)))))
                ElseIf Tmp_ColumnN(j).ToLower = "skyclass" Then
                    Tmp_KeyWordValue = (SkyGetClass(SkyToolNull(Tmp_Dt.Rows(i).Item(Tmp_ColumnN(j)))))
                Else
                    Tmp_KeyWordValue = (SkyToolNull(Tmp_Dt.Rows(i).Item(Tmp_ColumnN(j))))
                End If
                Tmp_InfoN = (Tmp_InfoN.Replace(Tmp_KeyWord, Tmp_KeyWordValue))
            Next

            ' The school name is filled in after the column loop. If the session value is missing,
            ' Replace with Nothing removes the placeholder.
            Tmp_KeyWordValue = Session.Item("SchoolName")
            Tmp_InfoN = (Tmp_InfoN.Replace("{$config.skyschoolname}", Tmp_KeyWordValue))


            Tmp_TableRow("Info") = Tmp_InfoN
            Tmp_DtInfo.Rows.Add(Tmp_TableRow)
        Next
        DataListInfo.DataSource = Tmp_DtInfo
        DataListInfo.DataBind()


    End Function



End Class
