''' <summary>
''' Shows the details of one SkyExamLog record chosen by the ID query string, after a login check
''' that runs on every request. The page fills its literals only on the first load. A non-integer ID
''' or a missing row leaves them as designed. The paper and student codes are resolved to display
''' text, and the duration is given in minutes. The correct and wrong counts are drawn as coloured
''' bars by SkyGetPInfo.
''' </summary>
Public Class ExamScoreInfo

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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SkyUserJWCLogin()
        If Page.IsPostBack = False Then

            SkyGetUserScore()
        End If

    End Sub

    Private Sub SkyGetUserScore()
        Dim ID As String = Request.QueryString("ID")
        Dim workid As String = ID
        Dim dt As DataTable
        Dim tf As String = ""
        Dim tablename As String = "SkyExamLog"
        Dim idValue As Integer
        ' The parsed integer, not the raw query string, is what goes into the SQL text.
        If Not Integer.TryParse(workid, idValue) Then Exit Sub
        SQL = "Select * From " & tablename & " Where ID=" & idValue.ToString
        dt = SkyDataCreateDT(SQL)
        If dt.Rows.Count <> 0 Then
            LiteralInfo.Text = SkyExamPapers(SkyToolDBNull(dt.Rows(0)("PID")))
            LiteralUserID.Text = SkyGetUserName(SkyToolDBNull(dt.Rows(0)("UserID")))
            LiteralSL.Text = SkyToolDBNull(dt.Rows(0)("LCount"))
            LiteralZF.Text = SkyToolDBNull(dt.Rows(0)("LSysScore"))
            LiteralScore.Text = SkyToolDBNull(dt.Rows(0)("LScore"))
            Dim TotalTime As String
            Dim STime As String = dt.Rows(0)("STime")
            Dim ETime As String = dt.Rows(0)("ETime")
            ' DateDiff counts minute boundaries crossed, so 10:59:50 to 11:00:10 gives 1.
            TotalTime = DateDiff(DateInterval.Minute, CDate(STime), CDate(ETime)).ToString
            LiteralTime.Text = TotalTime
            Dim TrueCount As Integer = dt.Rows(0)("LTrue")
            Dim FalseCount As Integer = dt.Rows(0)("LFalse")
            Dim TruePercent As Single = dt.Rows(0)("LTrueP")
            Dim FalsePercent As Single = dt.Rows(0)("LFalseP")
            LiteralTrueP.Text = SkyGetPInfo(TrueCount, TruePercent, "#00FF00")
            LiteralFalseP.Text = SkyGetPInfo(FalseCount, FalsePercent, "#FF0000")
            Dim LAutoInfo As String = SkyToolDBNull(dt.Rows(0)("LAutoInfo"))
            LiteralSystemInfo.Text = LAutoInfo.ToString
        End If
    End Sub

    ''' <summary>
    ''' Renders a 500-pixel bordered table whose inner div is SLength percent wide, with the count
    ''' and percent in the tooltip. Values at or below 1 become 1 so a bar always shows. Otherwise
    ''' CInt rounds half to even, so 37.6 gives 38 and 12.5 gives 12.
    ''' </summary>
    Public Function SkyGetPInfo(ByVal L As Integer, ByVal SLength As Single, ByVal SColor As String) As String
        Dim tWidth As Integer = 500
        Dim NewLenth As Integer
        If SLength <= 1 Then
            NewLenth = 1
        Else
            NewLenth = CInt(SLength)
        End If
        Dim FpInfo As String
        Dim rInfo As String = "正确数: " & L.ToString & " 所占比例:" & NewLenth.ToString & "%"
        FpInfo = "<table title=""{0}"" style=""border: 1px solid #000000;"" cellSpacing=""0"" cellPadding=""0"" width=""{1}"" border=""0"">"
        FpInfo = FpInfo & "<tbody><tr><td width=""100%"">"
        FpInfo = FpInfo & "<div style=""FONT-SIZE: 3px; WIDTH: {2}%; HEIGHT: 5px; BACKGROUND-COLOR: {3}"">{4}</div></td>"
        FpInfo = FpInfo & "</tr></tbody></table>"
        FpInfo = String.Format(FpInfo, rInfo, tWidth.ToString, NewLenth.ToString, SColor, "")
        Return FpInfo
    End Function
End Class
