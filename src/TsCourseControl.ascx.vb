' Renders a term timetable into a grid of Literal cells named LitTs11 to LitTs78 (index i from 1
' to 7 followed by index j from 1 to 8), for one teacher or one class. GetTeacherCouser and
' GetClassCouser each first call InitCouser to load the HTML cell template and blank the grid.
' They then read SkyCourse rows, split each SkyCT value into cell entries and fill cells through
' SkyShowCouser. SkyShowCouser uses SkyCourseNewInfo, which caches the whole SkyCourse table in
' Application state. InitCouserF runs last and marks every still-empty cell with "--".
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Public Class TsCourseControl
    Inherits System.Web.UI.UserControl
    Public TeacherID As String '教师调课登陆的用户ID
    Public ClassID As String '班主任登陆班级ID
    Public TermID As String '当前学期ID
    ''' <summary>
    ''' Working copy of the cell template, reset from TsStrApp before each use.
    ''' </summary>
    Public TsStrUser As String 'user课表HTML
    ''' <summary>
    ''' Loaded from the template file only while it is Nothing, so a page may set it first to skip
    ''' the file read.
    ''' </summary>
    Public TsStrApp As String '应用程序期初化的HTML模版

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求该调用。
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region
    ''' <summary>
    ''' Each of these properties reads and writes the Text of one header Literal in the control's
    ''' markup.
    ''' </summary>
    Public Property TermName() As String
        Get
            Return Me.LiteralTerm.Text.ToString
        End Get
        Set(ByVal Value As String)
            Me.LiteralTerm.Text = Value
        End Set
    End Property
    Public Property TermNameInfo() As String
        Get
            Return Me.LiteralTermName.Text.ToString
        End Get
        Set(ByVal Value As String)
            Me.LiteralTermName.Text = Value
        End Set
    End Property
    Public Property TsName() As String
        Get
            Return Me.LiteralInfo.Text.ToString
        End Get
        Set(ByVal Value As String)
            Me.LiteralInfo.Text = Value
        End Set
    End Property
    Public Property TsNameInfo() As String
        Get
            Return Me.LiteralName.Text.ToString
        End Get
        Set(ByVal Value As String)
            Me.LiteralName.Text = Value
        End Set
    End Property
    Public Property SchoolName() As String
        Get
            Return Me.LiteralSchoolName.Text.ToString
        End Get
        Set(ByVal Value As String)
            Me.LiteralSchoolName.Text = Value
        End Set
    End Property
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置初始化页的用户代码
        If Page.IsPostBack = False Then
        End If
    End Sub

    Private Sub InitCouser()
        ' An empty string from a missing file still counts as loaded, so the file is not read
        ' again by this instance.
        If TsStrApp Is Nothing Then
            Dim strFile As String = "/admin/xml/TsCouser.html"
            Dim GetStr As String = SkyFileRead(strFile)
            TsStrUser = GetStr
            TsStrApp = TsStrUser

        Else
            TsStrUser = TsStrApp
        End If

        Dim nStr As String = TsStrApp
        nStr = nStr.Replace("kname", "")
        nStr = nStr.Replace("tname", "")
        nStr = nStr.Replace("cname", "")

        ' The grid must hold every LitTs literal for i 1..7 and j 1..8, because FindControl
        ' returning Nothing here would throw.
        For i As Integer = 1 To 7
            For j As Integer = 1 To 8
                Dim Obj1 As Literal = CType(Me.FindControl("LitTs" & i.ToString & j.ToString), Literal)
                Obj1.Text = ""
            Next
        Next
    End Sub

    ''' <summary>
    ''' Must run after the cells are filled; otherwise every cell would show "--".
    ''' </summary>
    Private Sub InitCouserF()

        For i As Integer = 1 To 7
            For j As Integer = 1 To 8
                Dim Obj1 As Literal = CType(Me.FindControl("LitTs" & i.ToString & j.ToString), Literal)
                If Obj1.Text = "" Then
                    Obj1.Text = "--"
                End If
            Next
        Next
    End Sub

    Public Function SkyFileRead(ByVal FileName As String) As String '文件读取
        ' Takes a site-relative path; Encoding.Default reads the file in the server's ANSI code
        ' page.
        FileName = Server.MapPath(FileName)

        If IO.File.Exists(FileName) Then
            Dim objReader As New IO.StreamReader(FileName, System.Text.Encoding.Default)
            SkyFileRead = objReader.ReadToEnd()
            objReader.Close()
        Else
            SkyFileRead = ""
        End If
    End Function

    Public Function GetTeacherCouser(ByVal TermID As String, ByVal TeacherID As String)
        InitCouser()
        Dim skyDs As New DataSet
        Dim skyDataBase As PriteTecSoft
        Dim skyTable As String = "SkyCourse"
        ' Quotes are doubled so a term or teacher ID containing an apostrophe stays inside the SQL
        ' string literal.
        Dim skySql As String = "Select * From " & skyTable & " Where SkyTerm='" & TermID.Replace("'", "''") & "' And UserID='" & TeacherID.Replace("'", "''") & "' Order By ID Desc" '绑定数据的课程表                               
        Dim skyRelation As String
        skyDataBase = New PriteTecSoft
        skyDs = skyDataBase.SkyDataCreateDs(skySql, skyTable)

        If skyDs.Tables(skyTable).Rows.Count <> 0 Then
            Dim ArrDR() As DataRow
            ArrDR = skyDs.Tables(skyTable).Select("UserID='" & TeacherID.Replace("'", "''") & "'") '查找有效的记录

            Dim varResult As String = ""
            Dim arrResult() As String
            Dim strTemp As String = ""
            If ArrDR.Length <> 0 Then
                For j As Integer = 0 To UBound(ArrDR)
                    ' A SkyCT of "0" marks a row with no placement, so it adds nothing to the
                    ' list.
                    If CStr(ArrDR(j).Item("SkyCT")) <> "0" Then
                        varResult = varResult & CStr(ArrDR(j).Item("SkyCT")) & skyDataBase.SkyCourseD.ToString
                    End If
                Next
                ' Removes the trailing delimiter added after the last value, so Split yields no
                ' empty final entry.
                varResult = varResult.Trim(CChar(skyDataBase.SkyCourseD.ToString))
                varResult = varResult
                If varResult <> "" Then
                    ' One SkyCT value may itself hold several entries joined by SkyCourseD, so all
                    ' rows are pooled before splitting.
                    arrResult = varResult.Split(CChar(skyDataBase.SkyCourseD.ToString))
                    For j As Integer = 0 To UBound(arrResult)
                        varResult = arrResult(j)
                        Dim ArrResult1() As String
                        ' Entry layout is cell suffix, course ID, then three texts for kname,
                        ' tname and cname. For example, suffix "35" fills LitTs35. An entry with
                        ' fewer than five parts throws.
                        ArrResult1 = varResult.Split(CChar(skyDataBase.SkyCourseX.ToString)) '记录的位置
                        For k As Integer = 0 To UBound(ArrResult1)
                            varResult = ArrResult1(0)
                            Dim Obj As Literal = CType(Me.FindControl("LitTs" & varResult), Literal)
                            ' Plain assignment, so a later entry for the same cell replaces an
                            ' earlier one in the teacher view.
                            Obj.Text = SkyShowCouser(ArrResult1(2), ArrResult1(3), ArrResult1(4), ArrResult1(1))
                        Next
                    Next
                End If
            End If
        End If
        skyDs.Dispose()
        ' Runs even when no rows matched, so an empty timetable shows "--" in every cell.
        InitCouserF()

    End Function
    Public Function SkyShowCouser(ByVal KName As String, ByVal TName As String, ByVal CName As String, ByVal SkyCID As String) As String

        If TsStrApp Is Nothing Then
            Dim strFile As String = "/admin/xml/TsCouser.html"
            Dim GetStr As String = SkyFileRead(strFile)
            TsStrUser = GetStr
            TsStrApp = TsStrUser

        Else
            TsStrUser = TsStrApp
        End If

        ' Placeholders are replaced in order, so text inserted for kname that contains "tname" or
        ' "cname" would itself be replaced.
        Dim nStr As String = TsStrUser
        Dim CourseInfo As String = SkyCourseNewInfo(SkyCID)

        nStr = nStr.Replace("kname", KName)
        nStr = nStr.Replace("tname", TName)
        nStr = nStr.Replace("cname", CName)
        ' "skycid" receives the pipe-separated schedule details for the course ID.
        nStr = nStr.Replace("skycid", CourseInfo)
        Return nStr
    End Function

    Public Function GetClassCouser(ByVal TermID As String, ByVal ClassID As String)
        InitCouser()
        Dim skyDs As New DataSet
        Dim skyDataBase As PriteTecSoft
        Dim skyTable As String = "SkyCourse"
        ' Same as the teacher query, except rows are filtered by class instead of by user.
        Dim skySql As String = "Select * From " & skyTable & " Where SkyTerm='" & TermID.Replace("'", "''") & "' And SkyClass='" & ClassID.Replace("'", "''") & "' Order By ID Desc" '绑定数据的课程表                               
        Dim skyRelation As String
        skyDataBase = New PriteTecSoft
        skyDs = skyDataBase.SkyDataCreateDs(skySql, skyTable)

        If skyDs.Tables(skyTable).Rows.Count <> 0 Then
            Dim ArrDR() As DataRow
            ArrDR = skyDs.Tables(skyTable).Select("SkyClass='" & ClassID.Replace("'", "''") & "'") '查找有效的记录

            Dim varResult As String = ""
            Dim arrResult() As String
            Dim strTemp As String = ""
            If ArrDR.Length <> 0 Then
                For j As Integer = 0 To UBound(ArrDR)
                    If CStr(ArrDR(j).Item("SkyCT")) <> "0" Then
                        varResult = varResult & CStr(ArrDR(j).Item("SkyCT")) & skyDataBase.SkyCourseD.ToString
                    End If
                Next
                varResult = varResult.Trim(CChar(skyDataBase.SkyCourseD.ToString))
                varResult = varResult
                If varResult <> "" Then
                    arrResult = varResult.Split(CChar(skyDataBase.SkyCourseD.ToString))
                    For j As Integer = 0 To UBound(arrResult)
                        varResult = arrResult(j)
                        Dim ArrResult1() As String
                        ArrResult1 = varResult.Split(CChar(skyDataBase.SkyCourseX.ToString)) '记录的位置
                        varResult = ArrResult1(0)
                        Dim Obj As Literal = CType(Me.FindControl("LitTs" & varResult), Literal)
                        ' Appends rather than assigns, so several courses in the same cell are
                        ' stacked in the class view.
                        Obj.Text &= SkyShowCouser(ArrResult1(2), ArrResult1(3), ArrResult1(4), ArrResult1(1))
                    Next
                End If
            End If
        End If
        skyDs.Dispose()
        InitCouserF()

    End Function
    Public Function SkyCourseNewInfo(ByVal CID As String) As String

        Dim skyDataBase As PriteTecSoft
        Dim skyTable As String = "SkyCourse"
        Dim ds As New DataSet
        ' The full table is cached for the whole application on first use. Later edits to
        ' SkyCourse are not seen until this Application entry is cleared.
        If Application(skyTable) Is Nothing Then
            Dim skySql As String = "Select * From " & skyTable & "  Order by ID Asc"
            skyDataBase = New PriteTecSoft
            ds = skyDataBase.SkyDataCreateDs(skySql, skyTable)
            Application(skyTable) = ds
        Else
            ds = CType(Application(skyTable), DataSet)
        End If

        Dim ArrDR() As DataRow
        ArrDR = ds.Tables(skyTable).Select("SkyCID='" & CID.ToString.Replace("'", "''") & "'")
        ' An unknown course ID yields an empty info string, not an error.
        If ArrDR.Length <= 0 Then
            SkyCourseNewInfo = ""
            Exit Function
        End If
        Dim skyText As String
        skyText = SkyToolDBNull(ArrDR(0).Item("SkyCType"))
        ' Codes outside 0 to 2 are shown as their raw text; the same applies to the week codes
        ' below.
        Select Case skyText
            Case "0"
                skyText = "全部学期"
            Case "1"
                skyText = "单双周"
            Case "2"
                skyText = "开课时间"
        End Select
        Dim MText As String = ""
        ' Example: SkyCType "1" and SkyCWeek "0" give "|开课周期:单双周|开课周:单周", followed by the date and
        ' note segments.
        MText = "|开课周期:" & skyText
        skyText = SkyToolDBNull(ArrDR(0).Item("SkyCWeek"))
        Select Case skyText
            Case "0"
                skyText = "单周"
            Case "1"
                skyText = "双周"
        End Select

        MText &= "|开课周:" & skyText

        skyText = SkyToolDBNull(ArrDR(0).Item("SkyCSDate"))
        skyText = "|开始时间:" & skyText.ToString
        MText &= skyText

        skyText = SkyToolDBNull(ArrDR(0).Item("SkyCEDate"))
        skyText = "|结束时间:" & skyText.ToString
        MText &= skyText
        SkyCourseNewInfo = MText


        skyText = SkyToolDBNull(ArrDR(0).Item("SkyCNote"))
        skyText = "|课程备注:" & skyText.ToString
        MText &= skyText
        ' The final result includes the note segment; the earlier assignment is overwritten.
        SkyCourseNewInfo = MText
    End Function
    ''' <summary>
    ''' Converts a database value to display text. DBNull and Nothing become "", and a DataSet or
    ''' DataTable returns a fixed message instead of its contents.
    ''' </summary>
    Public Function SkyToolNull(ByVal s) As String
        '--------------------------判断是否为DBnull
        If IsDBNull(s) Then
            SkyToolNull = "" : Exit Function
        Else
            If s Is Nothing Then
                SkyToolNull = "" : Exit Function
            Else
                Dim typestr As String = s.GetType().ToString.ToLower
                If typestr = "system.data.dataset" Or typestr = "system.data.datatable" Then
                    SkyToolNull = "数据表类型，不能直接显示" : Exit Function
                End If
                ' Any other object is converted with CType to String, so values such as dates and
                ' numbers become their default text form.
                s = CType(s, String)
            End If
        End If

        If s = "" Then
            SkyToolNull = ""
            Exit Function
        Else
            ' Example: "a,b'c" becomes "a、bc". Single quotes are removed and commas become the
            ' Chinese enumeration mark.
            s = s.Replace("'", "").Replace(",", "、")

        End If
        SkyToolNull = s
    End Function
    ''' <summary>
    ''' Same result as SkyToolNull; it only delegates to it.
    ''' </summary>
    Public Function SkyToolDBNull(ByVal s) As String
        SkyToolDBNull = SkyToolNull(s)

    End Function
End Class
