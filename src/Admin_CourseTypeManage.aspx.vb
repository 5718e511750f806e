Partial Public Class Admin_CourseTypeManage
    Inherits PriteTecSoft
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要使用代码编辑器修改它们。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求该方法调用
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
            Call SkyUserJWCLogin()
            Call SkyUserJWCLoginAdmin()
            Call SkyLoadDefault()
        End If
    End Sub
    ''' <summary>
    ''' Without an ID query value the form stays in add mode. With one, the row is loaded and its ID
    ''' is stored in txtID.ToolTip. btnSubmit_Click reads that ToolTip to choose between update and
    ''' insert. In edit mode the course type code box is made read-only.
    ''' </summary>
    Function SkyLoadDefault()
        Dim StrID As String '这个使用于添加判断的
        StrID = Request.QueryString("ID")
        If StrID = Nothing Or StrID = "" Then
            btnSubmit.Text = "确认增加"
        Else
            StrID = SkyToolIsInt(StrID)
            Dim Str2 As String
            Dim Sktable As String = "SkyCourseType"
            Str2 = "Select * From " + Sktable + " Where ID=" + StrID
            Dim DtTable As DataTable = SkyDataCreateDT(Str2)
            ' When no row matches, the ToolTip is not set here and the button text is not changed.
            If DtTable.Rows.Count <> 0 Then
                Me.txtID.ToolTip = StrID
                Me.txtID.ReadOnly = True
                Me.txtID.Text = SkyToolDBNull(DtTable.Rows(0)("CourseTypeID"))
                Me.txtName.Text = SkyToolDBNull(DtTable.Rows(0)("CourseTypeName"))
                Me.txtInfo.Text = SkyToolDBNull(DtTable.Rows(0)("CourseTypeInfo"))
                Me.txtShowID.Text = SkyToolDBNull(DtTable.Rows(0)("ShowID"))
                Me.btnSubmit.Text = "确认修改"
            End If
        End If
        ' The postback happens only if the client-side SkySubmit returns true.
        Me.btnSubmit.Attributes.Add("onclick", "return SkySubmit();")
    End Function

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Dim Sktable As String = "SkyCourseType"
        Dim i As Integer, id As Integer, SkyInfo As String
        Dim StrID As String
        'ID,CourseTypeID,CourseTypeName,CourseTypeInfo,IP,UpdateTime
        StrID = Me.txtID.ToolTip.ToString
        ' ArrSql uses indexes 1 to 5, and index 0 is unused. Indexes 1 to 4 are the text boxes
        ' passed through SkyToolReplaceBadR. Index 5 is the client IP, which only the insert uses.
        Dim ArrSql(5), Mystr As String
        ArrSql(1) = SkyToolReplaceBadR(Me.txtID.Text.ToString)
        ArrSql(2) = SkyToolReplaceBadR(Me.txtName.Text.ToString)
        ArrSql(3) = SkyToolReplaceBadR(Me.txtInfo.Text.ToString)
        ArrSql(4) = SkyToolReplaceBadR(Me.txtShowID.Text.ToString)
        ArrSql(5) = Request.UserHostAddress.ToString
        ' ShowID goes into both statements without quotes, so it must parse as an integer before
        ' anything runs.
        If Not Integer.TryParse(ArrSql(4), Nothing) Then
            Me.LiteralScript.Text = SkyToolAlertMessage("排序号必须为整数！")
            Exit Sub
        End If
        ' A non-empty ToolTip means edit mode: the row is updated by its ID, and CourseTypeID is
        ' written back as well.
        If StrID <> "" Then
            Mystr = "Update " + Sktable + " Set CourseTypeID='" + ArrSql(1) + _
                      "',CourseTypeName='" + ArrSql(2) + _
                      "',CourseTypeInfo='" + ArrSql(3) + "'"
            Mystr = Mystr + ",ShowID=" + ArrSql(4) + " Where ID=" + StrID.ToString
            SkyInfo = "修改课程类型"
        Else
            ' An insert happens only if no row already has this CourseTypeID. A count above 0
            ' stops with an alert.
            Mystr = "Select Count(*) From " + Sktable + " Where CourseTypeID='" + ArrSql(1) + "'"
            id = Convert.ToInt32(SkyDataSQLExecuteScalar(Mystr))
            If id = 0 Then
                Mystr = "Insert Into " + Sktable + "(CourseTypeID,CourseTypeName,CourseTypeInfo,ShowID,IP) Values('" & _
                        ArrSql(1) + "','" + ArrSql(2) + "','" + ArrSql(3) + "'," & _
                        ArrSql(4) + ",'" + ArrSql(5) + "')"
                SkyInfo = "增加课程类型"
            Else
                Me.LiteralScript.Text = SkyToolAlertMessage("对不起，指标组编号已经存在！")
                Exit Sub
            End If
        End If
        i = SkyDataSQLOpr(Mystr)
        ' On a return of 0, the success message sends the user back to the list page. Otherwise
        ' only an alert is shown.
        If i = 0 Then
            Me.LiteralScript.Text = SkyToolAlertShowMess(SkyInfo + "成功", "Admin_CourseType.aspx")
        Else
            Me.LiteralScript.Text = SkyToolAlertMessage(SkyInfo + "失败")
        End If
        ' Logging and ApplicationSkyCourseTypeNothing run after both success and failure, but not
        ' after the early exits above.
        SkyLogInfo(SkyInfo)
        Call ApplicationSkyCourseTypeNothing()
    End Sub
End Class
