Imports System.Data.SqlClient
Imports System.Web.UI
''' <summary>
''' Renders a read-only view of one finished exam attempt. A numeric ID from the query string
''' selects a SkyExamLog row, whose paper ID and stored per-question strings LScoreInfo and LScoreTF
''' drive the page. ShowPapersInfo then loads the paper from SkyExamPapers and fills the header
''' literals. For each of five sections it merges an HTML template with question markup from
''' ShowDataItemString and navigation links from ShowDataItemDiv. Sections are split on SkyExamDot
''' and questions on SkyExamDotInner or '*', and all these lists are matched by position. The total
''' score is either count times per-question score or, for default papers, the summed DSCore column.
''' </summary>
Public Class ExamScoreShow
    Inherits PriteTecSoft
#Region "Web 窗体设计器生成的代码"
    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralContext As System.Web.UI.WebControls.Literal
    ''' <summary>
    ''' Receives the concatenated anchor and div links from ShowDataItemDiv, one per question across
    ''' all shown sections.
    ''' </summary>
    Protected WithEvents LiteralNav As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents Literalterm As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralYx As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralTime As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralGrade As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralCourse As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralClass As System.Web.UI.WebControls.Literal
    ''' <summary>
    ''' Shows the running total i1 built in the section loop.
    ''' </summary>
    Protected WithEvents LiteralScore As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralType As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralSTime As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralETime As System.Web.UI.WebControls.Literal
    ''' <summary>
    ''' Holds the hidden PapersID and PapersStartTime inputs; the start time is the server time when
    ''' the page is first rendered.
    ''' </summary>
    Protected WithEvents LiteralHide As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralBtn As System.Web.UI.WebControls.Literal

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The inherited login check runs on every request before any content is built, and the paper
    ''' is rendered only on the first GET, not on postbacks.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        SkyUserJWCLogin()
        If Me.Page.IsPostBack = False Then
            ShowPapersInfo()
        End If
    End Sub
    Private Sub ShowPapersInfo()
        Dim i As Integer
        Dim sqlDT1 As DataTable
        Dim DDid As String = "SkyExamPapers"
        Dim RescourseItem, ResouceInfo, NewItem, DefaultDivString As String
        Dim PapersHtml, ItemDefaultHtml, DefaultItem, tmpSql As String
        Dim PTerm, PID, UserID As String
        Dim PapersIsDefault, SkyPCID As String
        Dim SCID As String
        Dim tmpSqlDT As DataTable
        Dim TitleArray As String()
        Dim Ndefault As Integer
        Dim i0, i1 As Integer
        Dim PinfoArray, PcontextS As String()
        Dim PIDNumber As Integer
        ' The ID names a SkyExamLog row, not a paper. PID is later overwritten with the paper ID,
        ' and inside the loop with each section's question list.
        PID = SkyToolReplaceBadR(Request.QueryString("ID"))
        DefaultDivString = ""
        PapersHtml = ""
        '查询
        If PID = "" Then
            Exit Sub
        End If
        ' Only an integer string gets past here, which is what lets PID be concatenated straight
        ' into the query text below.
        If Not Integer.TryParse(PID, PIDNumber) Then
            Exit Sub
        End If
        tmpSql = "Select * From SkyExamLog Where ID=" & PID
        Dim tmpSqlDT2 As DataTable = SkyDataCreateDT(tmpSql)
        Dim LScoreInfo, LScoreTF As String
        If tmpSqlDT2.Rows.Count <> 0 Then
            PID = SkyToolDBNull(tmpSqlDT2.Rows(0)("pID"))
            LScoreInfo = SkyToolDBNull(tmpSqlDT2.Rows(0)("LScoreInfo"))
            LScoreTF = SkyToolDBNull(tmpSqlDT2.Rows(0)("LScoreTF"))
        Else
            ' Response.End stops the request here, so the code below never runs with LScoreInfo
            ' and LScoreTF unset.
            Response.End()
        End If
        Dim StartTime As String
        ' Each hidden field is preceded by SkyExamDDesign and records the paper ID and the server
        ' time of this render.
        StartTime = SkyExamDDesign & "<input type=""hidden"" name=""PapersID""   value='" & PID.ToString() & "'/>"
        StartTime = StartTime & SkyExamDDesign & "<input type=""hidden"" name=""PapersStartTime""   value='" & Now.ToString() & "'/>"
        LiteralHide.Text = StartTime
        tmpSql = "Select * From " & DDid & " Where ID=" & PID.ToString()
        sqlDT1 = SkyDataCreateDT(tmpSql, DDid)
        If sqlDT1.Rows.Count = 0 Then
        Else
            SkyPCID = SkyToolDBNull(sqlDT1.Rows(0)("SkyTerm"))
            Literalterm.Text = SkyGetTermName(SkyPCID)

            SkyPCID = SkyToolDBNull(sqlDT1.Rows(0)("PType"))
            LiteralType.Text = SkyExamType(SkyPCID)

            SkyPCID = SkyToolDBNull(sqlDT1.Rows(0)("PGrade"))
            LiteralGrade.Text = SkyPCID & "级别"

            PTerm = SkyToolDBNull(sqlDT1.Rows(0)("PNeedTime"))
            LiteralTime.Text = PTerm & "分钟"


            SkyPCID = SkyToolDBNull(sqlDT1.Rows(0)("STime"))
            LiteralSTime.Text = SkyPCID


            PTerm = SkyToolDBNull(sqlDT1.Rows(0)("ETime"))
            LiteralETime.Text = PTerm

            '-----课程信息
            tmpSqlDT = New DataTable
            SkyPCID = SkyToolDBNull(sqlDT1.Rows(0)("SkyCID"))
            tmpSql = "Select * From SkyCourse Where SkyCID='" & SkyPCID.Replace("'", "''") & "'"
            tmpSqlDT = SkyDataCreateDT(tmpSql, "SkyCourse")
            If tmpSqlDT.Rows.Count <> 0 Then
                SkyPCID = SkyToolDBNull(tmpSqlDT.Rows(0)("SkyCName"))
                LiteralCourse.Text = SkyPCID
                SkyPCID = SkyToolDBNull(tmpSqlDT.Rows(0)("SkyDID"))
                LiteralYx.Text = SkyGetDepartMent(SkyPCID)
                SkyPCID = SkyToolDBNull(tmpSqlDT.Rows(0)("SkyClass"))
                LiteralClass.Text = SkyGetClass(SkyPCID)
            End If

            '----titel
            SkyPCID = SkyToolDBNull(sqlDT1.Rows(0)("PName"))
            LiteralTitle.Text = SkyPCID

            '-获取各大题信息
            SkyPCID = SkyToolDBNull(sqlDT1.Rows(0)("PContextNum"))
            ' PContextNum holds the question count per section and PInfoNum holds the
            ' '*'-delimited question IDs per section; the loop below reads five entries of each.
            TitleArray = SkyPCID.Split(CChar(SkyExamDot))
            SkyPCID = SkyToolDBNull(sqlDT1.Rows(0)("PInfoNum"))
            PinfoArray = SkyPCID.Split(CChar(SkyExamDot))
            '读取模板

            ItemDefaultHtml = SkyFileRead("/admin/xml/ExamPapers.html")
            DefaultItem = SkyFileRead("/admin/xml/ExamDefaultItem.html")
            ResouceInfo = SkyToolDBNull(sqlDT1.Rows(0)("PContextS"))


            PapersIsDefault = SkyToolDBNull(sqlDT1.Rows(0)("IsDefault"))
            i1 = 0
            Ndefault = 0

            ' PContextS holds the per-question score for each section. It is split only for
            ' non-default papers, the only branch that reads it.
            If PapersIsDefault = "0" Then
                PcontextS = ResouceInfo.Split(CChar(SkyExamDot))
            End If

            Dim ScoreInfoArray As String()
            ScoreInfoArray = LScoreInfo.Split(CChar(SkyExamDot))
            Dim ScoreTFArray As String()
            ScoreTFArray = LScoreTF.Split(CChar(SkyExamDot))
            ' Sections are fixed at five, and a section with count 0 is skipped entirely, getting
            ' no template, links or score. TitleArray, PinfoArray, ScoreInfoArray and ScoreTFArray
            ' must each have at least five entries, and every count must parse as an integer.
            For i = 1 To 5
                If CInt(TitleArray(i - 1)) = 0 Then Continue For

                NewItem = ItemDefaultHtml
                NewItem = NewItem.Replace("{$config.id}", "skyW_" & i.ToString())
                NewItem = NewItem.Replace("{$config.paperstitle}", SkyExamItemName(CStr(i)))
                If PapersIsDefault = "0" Then
                    ' Example: a count of 10 and a per-question score of 2 give i0 = 20 and the
                    ' text '共10题 每题2分 总分：20分', and 20 is added to the running total i1.
                    i0 = CInt(TitleArray(i - 1)) * CInt(PcontextS(i - 1))
                    i1 = i1 + i0

                    tmpSql = "共" & TitleArray(i - 1) & "题 每题" & PcontextS(i - 1) & "分 总分：" & i0.ToString() & "分"
                Else
                    tmpSql = "共" & TitleArray(i - 1) & "题 "
                End If

                NewItem = NewItem.Replace("{$config.papersinfo}", tmpSql)
                PID = PinfoArray(i - 1)
                ' Ndefault is reset from IsDefault before each section and passed ByRef. It comes
                ' back as the section's summed DSCore when it went in as 1, or 0 otherwise.
                Ndefault = CInt(PapersIsDefault)
                Dim ScoreInfo As String
                Dim ScoreTF As String
                ScoreInfo = ScoreInfoArray(i - 1)
                ScoreTF = ScoreTFArray(i - 1)
                RescourseItem = ShowDataItemString(PID, Ndefault, ScoreInfo, ScoreTF)

                DefaultDivString &= ShowDataItemDiv(PID)
                ' For default papers the total is built from those returned DSCore sums instead of
                ' count times score.
                If PapersIsDefault = "1" Then
                    i1 = i1 + Ndefault
                End If

                NewItem = NewItem.Replace("{$config.paperscontext}", RescourseItem)

                PapersHtml = PapersHtml & NewItem
            Next

            If PapersIsDefault = "1" Then
                LiteralScore.Text = i1.ToString()
            Else
                LiteralScore.Text = i1.ToString()
            End If


            LiteralContext.Text = PapersHtml

            LiteralNav.Text = DefaultDivString

        End If

    End Sub
   
    '判断用户是否可以考试？
    Public Sub ShowStopInfo(ByVal Info As String)
        ' Writes an alert script that points to ExamPapers.aspx and ends the response, so nothing
        ' after the call runs.
        Response.Write(SkyToolAlertShowMess(Info, "ExamPapers.aspx"))
        Response.End()
    End Sub
    '判断用户是否可以考试
    Public Function SkyGetUserIsKS(ByVal ID As String, ByVal UserID As String) As String
        Dim tmpSQL As String
        ' UserID has its single quotes doubled but ID is inserted unquoted, so ID must be numeric;
        ' the scalar result passes through SkyToolDBNull.
        tmpSQL = "Select LCount From SkyExamLog Where pID=" & ID.ToString() & " And UserID='" & UserID.ToString().Replace("'", "''") & "'"
        Return SkyToolDBNull(SkyDataSQLExecuteScalar(tmpSQL))
    End Function
    '获取考试所用时间
    Public Function SkyGetDateDiff(ByVal Sceond As Integer) As String
        Dim h, m, s As Integer
        Dim RString As String = ""
        ' Integer division splits the seconds, each part is zero-padded to two digits, and a fixed
        ' ':00' is appended. For example, 3725 gives h = 1, m = 2, s = 5 and the result
        ' '01:02:05:00'; hours above 99 print in full.
        h = Sceond \ 3600
        m = (Sceond - h * 3600) \ 60
        s = Sceond - h * 3600 - m * 60
        If h < 10 Then
            RString = "0" & h.ToString() & ":"
        Else
            RString = "" & h.ToString() & ":"
        End If
        If m < 10 Then
            RString = RString & "0" & m.ToString() & ":"
        Else
            RString = RString & m.ToString() & ":"
        End If
        If s < 10 Then
            RString = RString & "0" & s.ToString() & ":"
        Else
            RString = RString & s.ToString() & ":"
        End If
        RString = RString & "00"
        Return RString
    End Function
    '已答题的题目
    Public Function ShowDataItemDiv(ByVal SplitInfo As String) As String
        ' A lone '*' means an empty section. Input like '*12*15*' is trimmed to '12*15' and yields
        ' an anchor to #skyN_12 wrapping div skyD_12, then the same for 15, each followed by
        ' SkyExamDDesign. An empty string still yields one link with an empty ID.
        If SplitInfo = "*" Then
            Return ""
        End If
        SplitInfo = SplitInfo.Trim("*"c)
        Dim SkyIDArray As String() = SplitInfo.Split(CType("*", Char))
        Dim i As Integer
        Dim tmpString, tmpReturnString As String
        tmpReturnString = ""
        For i = 0 To CType(UBound(SkyIDArray), Integer)
            tmpString = "<a href='#skyN_" & SkyIDArray(i) & "'><div id='skyD_" & SkyIDArray(i) & "' class=""SkyDivLeft""></div></a>" & SkyExamDDesign
            tmpReturnString &= tmpString
        Next
        Return tmpReturnString
    End Function
    Public Function ShowDataItemString(ByVal SplitInfo As String, ByRef IntValue As Integer, ByVal LScoreInfo As String, ByVal LScoreTF As String) As String
        Dim i, ADD As Integer
        Dim LScoreInfoArray, LScoreTFArray As String()
        ' A lone '*' returns at once and leaves IntValue untouched.
        If SplitInfo = "*" Then
            Return ""
        End If
        Dim sqlDT1 As DataTable
        Dim DDid As String = "SkyExamData"
        Dim tmpstring, tmpSql As String
        Dim ID, ReturnString As String
        Dim SkyIDArray As String()

        ID = ""
        ReturnString = ""

        SplitInfo = SplitInfo.Trim("*"c)
        SkyIDArray = SplitInfo.Split(CType("*", Char))
        For i = 0 To CType(UBound(SkyIDArray), Integer)
            ' For '*12*15*' the loop builds ' id=12 or id=15 or', and the Substring drops the
            ' trailing ' or'.
            ID = ID & " id=" & SkyIDArray(i) & " or"
        Next
        ID = ID.Substring(0, ID.Length - 3)

        ' Rows come back in ascending Id order, and the i-th row is paired with the i-th entry of
        ' LScoreInfo and LScoreTF. Those lists must therefore follow ascending question ID, and a
        ' question with no row shifts the pairing.
        tmpSql = "Select * From " & DDid & " Where " & ID & " Order By Id Asc"

        sqlDT1 = SkyDataCreateDT(tmpSql, DDid)

        LScoreInfoArray = LScoreInfo.Split(CChar(SkyExamDotInner))
        LScoreTFArray = LScoreTF.Split(CChar(SkyExamDotInner))

        If sqlDT1.Rows.Count <> 0 Then
            For i = 0 To CType(sqlDT1.Rows.Count - 1, Integer)
                ' Each stored string has SkyExamSplit replaced with ' 、' for display, and each
                ' LScoreTF entry must parse as an integer.
                tmpSql = DataItemDisplayOnlineLog(sqlDT1.Rows(i), IntValue, LScoreInfoArray(i).Replace(SkyExamSplit, " 、"), CInt(LScoreTFArray(i)))
                ReturnString &= tmpSql & SkyExamDDesign
            Next
        End If


        ADD = 0
        ' This check runs after the rendering loop. When IntValue is 1 the DSCore values of all
        ' returned rows are summed into it; otherwise IntValue is set to 0.
        If IntValue = 1 Then
            For i = 0 To CType(sqlDT1.Rows.Count - 1, Integer)
                ADD = ADD + CInt(sqlDT1.Rows(i)("DSCore"))
            Next
        End If
        IntValue = ADD

        Return ReturnString
    End Function


End Class
