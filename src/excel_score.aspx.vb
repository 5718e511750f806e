Imports System.Web.UI.WebControls

''' <summary>
''' Page for importing score data from an Excel workbook and exporting one course's scores as an
''' .xls download; the term/department, class and course dropdowns cascade, and each list puts an
''' item with value "0" first to mean that nothing is chosen.
''' </summary>
Public Class excel_score
    Inherits PriteTecSoft

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'This call is required by the Web Form Designer.
        InitializeComponent()
    End Sub

#Region " Web Form Designer Generated Code "

    'This placeholder declaration is required by the Web Form Designer.
    Private designerPlaceholderDeclaration As System.Object

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' The login check runs on every request, including postbacks, while the error setup and list
    ''' filling run only on the first request.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 在此处放置初始化页的用户代码
        If Not Page.IsPostBack Then SkySQLErrorInit()
        '判断登陆是否有效
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then
            SkyInitTerm(DrpTerm)
            SkyInitDepartMent(DrpYx)
            ' The client scripts run before the postback; if they return false, the browser
            ' cancels the submit and the server click handler never runs.
            BtnOk.Attributes.Add("onclick", "return SkyExcelStudent()")
            BtnExcelC.Attributes.Add("onclick", "return SkyExcelStudentOut()")
        End If
    End Sub
    ''' <summary>
    ''' Overwrites the inherited TName and SQL fields and rebuilds DrpYx with departments in ShowID
    ''' order, placeholder first.
    ''' </summary>
    Private Sub SkyInitDepart()
        TName = "SkyDepartMent"
        SQL = "Select * From " & TName & "  Order by ShowID Asc"
        Dim SkyIndexi As Integer
        Dim SkyItemi As ListItem
        Dim SkySelectDs As New DataSet
        SkySelectDs = SkyDataCreateDs(SQL, TName)
        ' With no department rows the list is not cleared, so any existing items stay.
        If SkySelectDs.Tables(TName).Rows.Count <> 0 Then
            DrpYx.Items.Clear()
            SkyItemi = New ListItem
            SkyItemi.Text = "请选择院系"
            SkyItemi.Value = "0"
            DrpYx.Items.Add(SkyItemi)
            For SkyIndexi = 0 To SkySelectDs.Tables(TName).Rows.Count - 1
                SkyItemi = New ListItem
                SkyItemi.Text = SkySelectDs.Tables(TName).Rows(SkyIndexi)("SkyDepart")
                SkyItemi.Value = SkySelectDs.Tables(TName).Rows(SkyIndexi)("SkyDID")
                DrpYx.Items.Add(SkyItemi)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Always resets DrpClass to the placeholder alone, and only then queries classes, newest ID
    ''' first; the Function returns no value.
    ''' </summary>
    Private Function InitClass(ByVal did As String)
        Try
            Dim SkyIndexi As Integer
            Dim SkyItemi As ListItem
            DrpClass.Items.Clear()
            SkyItemi = New ListItem
            SkyItemi.Text = "请选择班级"
            SkyItemi.Value = "0"
            DrpClass.Items.Add(SkyItemi)
            ' A department value of "0" leaves the class list holding just the placeholder and
            ' skips the query.
            If did = "0" Then
                Exit Function
            End If
            Dim SkylistClassTName, SkylistClassTSQL As String
            SkylistClassTName = "SkyClass"
            ' Doubling single quotes keeps the value inside the SQL literal, e.g. A'B becomes
            ' 'A''B'.
            SkylistClassTSQL = "Select * From " & SkylistClassTName & " Where SkyDID='" & Replace(did, "'", "''") & "' Order by ID Desc"
            Dim SelleDexClassDS As New DataSet
            SelleDexClassDS = SkyDataCreateDs(SkylistClassTSQL, SkylistClassTName)
            For SkyIndexi = 0 To SelleDexClassDS.Tables(SkylistClassTName).Rows.Count - 1
                SkyItemi = New ListItem
                SkyItemi.Text = SelleDexClassDS.Tables(SkylistClassTName).Rows(SkyIndexi)("SkyCName")
                SkyItemi.Value = SelleDexClassDS.Tables(SkylistClassTName).Rows(SkyIndexi)("SkyCID")
                DrpClass.Items.Add(SkyItemi)
            Next
        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage("加载班级信息失败！")
        End Try
    End Function

    ''' <summary>
    ''' Trimming guards against padded values from the database before they reach the class query.
    ''' </summary>
    Private Sub DrpYx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpYx.SelectedIndexChanged
        Dim SkyyxID As String
        SkyyxID = DrpYx.Items(DrpYx.SelectedIndex).Value.Trim
        InitClass(SkyyxID)
    End Sub

    ''' <summary>
    ''' Collects the selected term, department, class and course along with the workbook path, and
    ''' passes them to SkyData.SkyExcelDBScore, which does the import into SkyScore. Its returned
    ''' string is shown as an alert. Placeholder "0" values are passed on unchanged.
    ''' </summary>
    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Dim SkyTName As String
        SkyTName = "SkyScore"
        Dim SkyTerm, SkyDepartMent, SkyClass, SkyCID, SkyCourseName, SkyExcelUrl, SkyExcelUrlStr As String
        SkyTerm = Me.DrpTerm.Items(Me.DrpTerm.SelectedIndex).Value.ToString
        SkyDepartMent = Me.DrpYx.Items(Me.DrpYx.SelectedIndex).Value.ToString
        SkyClass = Me.DrpClass.Items(Me.DrpClass.SelectedIndex).Value.ToString
        SkyCID = Me.DrpCoruse.Items(Me.DrpCoruse.SelectedIndex).Value.ToString
        SkyCourseName = Me.DrpCoruse.Items(Me.DrpCoruse.SelectedIndex).Text.ToString
        SkyExcelUrl = Me.TxtExcel.Text.ToString
        Dim SkySharedDB As New Sky.Education.Data.SkyData
        SkyExcelUrlStr = SkySharedDB.SkyExcelDBScore(SkyTName, SkyTerm, SkyDepartMent, SkyClass, SkyCID, SkyCourseName, SkyExcelUrl)
        Me.LiteralScript.Text = SkyToolAlertMessage(SkyExcelUrlStr)
    End Sub
    ''' <summary>
    ''' Reads Sheet1 of the workbook named in TxtExcel, appends one new row to table SkyTName for
    ''' each accepted Excel row, saves them in a single adapter Update, and shows the row counts as
    ''' an alert.
    ''' </summary>
    Public Function SkyExcelDBTeacherStudent(ByVal SkyTName As String, ByVal SkyDepartMent As String, ByVal SkyClass As String)
        Dim SkyExcelDBSQL As String = "Select * From [Sheet1$]"
        Dim SkySharedDB As New Sky.Education.Data.SkyData
        Dim SkyExcelDBDt As DataTable
        Dim SkyExcelStr As String = Me.TxtExcel.Text.ToString
        SkyExcelDBDt = SkySharedDB.DataskyDataCreateExcelDT(SkyExcelDBSQL, SkyExcelStr)
        Dim SkyDatabaseConnStr As String
        SkyDatabaseConnStr = SkySharedDB.SkyDBConnStr.ToString
        Dim SkyDBruningInt, SkyDBnoruningInt As Integer
        Dim SkyCT As String
        Dim SelleDexName, SelleDexID As String
        Dim SkyKeyChinaID As String
        SelleDexID = SkyTName
        Dim SkyExcelDBStr As String
        ' If either the department or the class is the "0" placeholder, no table is read and the
        ' jump goes straight to the alert.
        If SkyDepartMent = "0" Or SkyClass = "0" Then
            SkyExcelDBStr = "请选择需要导入数据的院系和班级信息！"
            GoTo SkyExcelDBStrMsgStep
        End If
        Dim SkyRowIndex, SkyColIndex As Integer

        Dim SKySelectSQL As String
        Dim SkySelectAdapter As OleDb.OleDbDataAdapter
        Dim SkySelectConn As OleDb.OleDbConnection
        Dim SkySelectBuilder As OleDb.OleDbCommandBuilder
        Dim SkySelectDs As DataSet
        Dim SkyNewSelctDR As DataRow

        ' Loading the class's existing rows gives the command builder the table schema it needs to
        ' generate the INSERT that Update runs for each added row.
        SKySelectSQL = "Select * From " & SelleDexID & " Where SkyClass='" & Replace(SkyClass, "'", "''") & "'"
        SkySelectConn = New OleDb.OleDbConnection(SkyDatabaseConnStr)
        SkySelectAdapter = New OleDb.OleDbDataAdapter(SKySelectSQL, SkySelectConn)
        SkySelectBuilder = New OleDb.OleDbCommandBuilder(SkySelectAdapter)
        SkySelectDs = New DataSet
        SkySelectAdapter.Fill(SkySelectDs, SelleDexID)

        SkyDBruningInt = 0
        SkyDBnoruningInt = 0
        ' For each Excel row, SkyCETName maps the logical name "UserID" to the Excel column that
        ' holds the key. A row whose key is empty is counted as not imported.
        For SkyRowIndex = 0 To SkyExcelDBDt.Rows.Count - 1
            SkyKeyChinaID = SkySharedDB.SkyCETName(SelleDexID, "UserID")
            SelleDexName = SkyToolDBNull(SkyExcelDBDt.Rows(SkyRowIndex)(SkyKeyChinaID))
            If SelleDexName = "" Then
                SkyDBnoruningInt = SkyDBnoruningInt + 1
            Else
                SkyCT = SkyGetUserName(SelleDexName)
                ' A row is accepted only when SkyGetUserName returns "" or SkyChinaSystemNo for
                ' its key; any other result is counted as not imported.
                If SkyCT = SkyChinaSystemNo Or SkyCT = "" Then
                    SkyDBruningInt = SkyDBruningInt + 1
                    SkyNewSelctDR = SkySelectDs.Tables(SelleDexID).NewRow

                    ' Each Excel column heading is mapped through SkyCETName. Headings that map to
                    ' "" are ignored, so renamed or extra columns are not copied.
                    For SkyColIndex = 0 To SkyExcelDBDt.Columns.Count - 1
                        SkyCT = SkyExcelDBDt.Columns(SkyColIndex).ColumnName.ToString
                        SkyKeyChinaID = SkySharedDB.SkyCETName(SelleDexID, SkyCT)
                        If SkyKeyChinaID <> "" Then
                            SkyNewSelctDR(SkyKeyChinaID) = SkyToolDBNull(SkyExcelDBDt.Rows(SkyRowIndex)(SkyCT))
                        End If
                    Next
                    ' Class and department always come from the dropdowns, so they overwrite any
                    ' values mapped from the sheet.
                    SkyNewSelctDR("SkyClass") = SkyClass
                    SkyNewSelctDR("SkyDepart") = SkyDepartMent
                    SkySelectDs.Tables(SelleDexID).Rows.Add(SkyNewSelctDR)
                Else
                    SkyDBnoruningInt = SkyDBnoruningInt + 1
                End If
            End If
        Next
        Try
            ' When no row was accepted, Update is skipped but the summary is still built. For
            ' example, 10 sheet rows with 7 accepted gives a total of 10, with 7 imported and 3
            ' not.
            If SkyDBruningInt = 0 Then
            Else
                SkySelectAdapter.Update(SkySelectDs, SelleDexID)
            End If
            SkyExcelDBStr = "更新数据[" & SkyDBruningInt + SkyDBnoruningInt & "] 条，其中成功入库[" & SkyDBruningInt.ToString & "] 条,没有入库[" & SkyDBnoruningInt.ToString & "] 条。"
        Catch ex As Exception
            SkyExcelDBStr = "数据导入失败，可能是数据格式不正确，请下载标准的Excel格式文件，并不能修改列标题！"
        End Try
' Both the early exit and the normal path reach this label, so exactly one message is always
' shown.
SkyExcelDBStrMsgStep:
        Me.LiteralScript.Text = SkyToolAlertMessage(SkyExcelDBStr)
    End Function

    ''' <summary>
    ''' Loads every SkyScore row for the selected course and writes it to an .xls named after
    ''' SkyGetScoreName's result. If that succeeds, the file is streamed to the browser as an
    ''' attachment.
    ''' </summary>
    Private Sub BtnExcelC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExcelC.Click
        Dim SkyCID, SkyCTName, SkyTName, SQL As String
        Dim SkyCourseName, SkyDepartMent As String
        Dim SkySelectDt As DataTable
        Dim MyFilename As String
        Dim FileName As String
        Dim SheetName As String
        Dim SchoolName As String
        SkyTName = "SkyScore"
        SkyCID = Me.DrpCoruse.Items(Me.DrpCoruse.SelectedIndex).Value.ToString
        SQL = "Select * From " & SkyTName & " Where SkyCID='" & Replace(SkyCID, "'", "''") & "'"
        Dim SelleDexEducationData As New Sky.Education.Data.SkyData
        SkySelectDt = SelleDexEducationData.DataskyDataCreateDT(SQL)
        SkyCTName = SkyGetScoreName(SkyCID)
        SheetName = SkyCTName.ToString & "学生成绩表"
        SchoolName = Session("SchoolName")
        ' A missing session value is Nothing, and VB treats Nothing = "" as True, so the fallback
        ' school name also applies in that case.
        If SchoolName = "" Then SchoolName = "无名"
        MyFilename = SkyCTName.ToString & "学生成绩表.xls"
        ' The leading slash makes MapPath resolve the virtual path from the site root.
        FileName = Server.MapPath("/Upload/Excel/" & MyFilename)
        If SkyExcelApplicationDataTable(SkySelectDt, FileName, SheetName, SchoolName, SkyTName) Then
            Response.Clear()
            ' GB2312 is set for both the charset and the content encoding, so the Chinese file
            ' name in the header and the response body use the same encoding.
            Response.Charset = "GB2312"
            Response.Buffer = True
            EnableViewState = False
            Response.ContentEncoding = System.Text.Encoding.GetEncoding("GB2312")
            Response.AddHeader("Content-Disposition", "attachment; filename=" & MyFilename)
            Response.ContentType = "application/ms-excel"
            Response.WriteFile(FileName)
            Response.Flush()
            Response.Close()
            ' Response.End stops page processing by raising ThreadAbortException, so nothing more
            ' is rendered after the file.
            Response.End()
        Else
            LiteralScript.Text = SkyToolAlertMessage("系统提示您导出数据失败！")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the course list for the chosen term and class with the placeholder first. If either
    ''' value is "0", the query is skipped and only the placeholder remains.
    ''' </summary>
    Private Sub DrpClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpClass.SelectedIndexChanged
        Dim SkyTerm, SkyClass As String
        Dim SelleDexItem As ListItem
        SkyTerm = Me.DrpTerm.Items(Me.DrpTerm.SelectedIndex).Value.ToString
        SkyClass = Me.DrpClass.Items(Me.DrpClass.SelectedIndex).Value.ToString
        DrpCoruse.Items.Clear()
        SelleDexItem = New ListItem
        SelleDexItem.Text = "请选择课程"
        SelleDexItem.Value = "0"
        DrpCoruse.Items.Add(SelleDexItem)
        If SkyTerm = "0" Or SkyClass = "0" Then
            Exit Sub
        End If
        Dim SelleDexTName, SelleDexSQL As String
        SelleDexTName = "SkyCourse"
        Dim SelleDexSelectDs As DataTable
        ' The term and class are compared as quoted strings, and their quotes are doubled the same
        ' way as in InitClass.
        SelleDexSQL = "Select * From " & SelleDexTName & " Where SkyTerm='" & Replace(SkyTerm.ToString, "'", "''") & "' And SkyClass='" & Replace(SkyClass.ToString, "'", "''") & "'"
        SelleDexSelectDs = SkyDataCreateDT(SelleDexSQL)

        Dim SkyIndexi As Integer
        For SkyIndexi = 0 To SelleDexSelectDs.Rows.Count - 1
            SelleDexItem = New ListItem
            SelleDexItem.Text = SkyToolDBNull(SelleDexSelectDs.Rows(SkyIndexi)("SkyCName"))
            SelleDexItem.Value = SkyToolDBNull(SelleDexSelectDs.Rows(SkyIndexi)("SkyCID"))
            DrpCoruse.Items.Add(SelleDexItem)
        Next
    End Sub
End Class
