Imports System.Data.OleDb
Imports System.Configuration
''' <summary>
''' Admin page for database maintenance. It copies the configured source database file to a backup
''' at DBspath and shows that backup's time and a download link. It also runs whatever query text is
''' typed into a grid, empties eight data tables, and lists or blanks the Cookies, Session and
''' Application values. Page_Load runs the login checks on every request, but does the other setup
''' only on the first load. Button handlers report results through LiteralScript using
''' SkyToolAlertMessage, and the state views are written to LiteralSApplication.
''' </summary>
Public Class Admin_DataBase
    Inherits PriteTecSoft

    Private Const JET_3X As Integer = 4
    ''' <summary>
    ''' Path relative to the page. Server.MapPath turns it into the file path for the backup copy,
    ''' and the same text is used unchanged as the download link's href.
    ''' </summary>
    Public DBspath As String = "DataBase.mdb"
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '以下占位符声明是 Web 窗体设计器所必需的。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求该方法调用
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' The two login checks run on every request, including postbacks, while error setup, the user
    ''' check, the confirm hook and the backup display run only on the first load.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If (Page.IsPostBack = False) Then
            SkySQLErrorInit()
        End If
        If (Page.IsPostBack = False) Then
            '检测系统的使用用户
            SkyJudgeSoftUserOK()
            ' Because onclick returns the script's result, the browser cancels the postback to
            ' btncsh_Click whenever SkyDBConfig returns false.
            btncsh.Attributes.Add("onclick", "return SkyDBConfig();")
        End If
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If (Page.IsPostBack = False) Then

            ShowFpage()

            showDat()
        End If
    End Sub
    ''' <summary>
    ''' Writes to LiteralBF only when the backup file exists; otherwise the literal keeps its
    ''' current text.
    ''' </summary>
    Private Sub showDat()
        Dim tmpPath As String
        tmpPath = Server.MapPath(DBspath)
        If System.IO.File.Exists(tmpPath) Then
            Dim fi As New System.IO.FileInfo(tmpPath)
            ' The time shown is the one ButtonBf_Click sets on the copy, so it records when the
            ' backup was made.
            LiteralBF.Text = "文件备份时间：" & fi.LastWriteTime.ToString & " <a href='" & DBspath & "' target='target'>〖下载〗</a>"
        End If
    End Sub

    Private Function ShowFpage()


    End Function

    ''' <marks>创建数据集。</marks>
    Function CreateDataSet1(ByVal strSQL As String, ByVal TableName As String) As DataSet
        ' The connection is declared outside Try so that Finally can dispose it on both paths. If
        ' an exception occurs, the function result is never assigned and the caller gets Nothing.
        Dim Conn As New System.Data.OleDb.OleDbConnection()
        Try
            Dim Cmd As New System.Data.OleDb.OleDbCommand()
            Conn.ConnectionString = SkyGetConnStr()
            Conn.Open() 'Open the connection
            Cmd.Connection = Conn
            Cmd.CommandText = strSQL
            Dim sda As New OleDbDataAdapter(Cmd)     '创立一个适配器
            Dim ds As New DataSet()     '创立一个数据集
            sda.Fill(ds, TableName)
            CreateDataSet1 = ds
            Cmd.Dispose()

            Conn.Close()
            Conn.Dispose()
        Catch ex As Exception
            ' Carriage returns, tabs and line feeds are stripped from the exception text before it
            ' is passed to SkyToolAlertMessage.
            LiteralScript.Text = SkyToolAlertMessage(ex.ToString.Replace(Chr(13), "").Replace(Chr(9), "").Replace(Chr(10), ""))
        Finally
            Conn.Dispose()
        End Try
    End Function
    Private Sub BtnSql_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSql.Click
        Dim ds As New DataSet
        Dim tabname As String
        Dim sql As String
        ' "SkyMenu" only names the result table inside the DataSet; the query itself is whatever
        ' text TxtSql holds.
        tabName = "SkyMenu"
        sql = TxtSql.Text.ToString
        Try
            ds = SkyDataCreateDs(sql, tabName)
            DataGridSql.DataSource = ds
            DataGridSql.DataBind()
            ds.Dispose()
        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage(ex.ToString.Replace(Chr(13), "").Replace(Chr(9), "").Replace(Chr(10), ""))
        End Try
    End Sub

    ''' <summary>
    ''' File.Copy with True overwrites any earlier backup. If the configured source file is missing,
    ''' nothing is copied and no message is shown.
    ''' </summary>
    Private Sub ButtonBf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBf.Click
        Dim tmpPathGo As String
        Dim tmpPathSrc As String
        tmpPathGo = Server.MapPath(DBspath)
        tmpPathSrc = Server.MapPath(ConfigurationSettings.AppSettings("XcDataSrc"))
        If System.IO.File.Exists(tmpPathSrc) Then
            System.IO.File.Copy(tmpPathSrc, tmpPathGo, True)
            ' File.Copy keeps the source's last-write time, so it is reset to now to make showDat
            ' report the backup moment rather than the source's last change.
            System.IO.File.SetLastWriteTime(tmpPathGo, Now)
            showDat()
            LiteralScript.Text = SkyToolAlertMessage("备份数据成功！")
        End If
    End Sub

    ''' <summary>
    ''' The statements go in slots 1 to 8, and slot 0 is left empty. Every statement runs even after
    ''' a failure, and success is reported only if all eight return 0. For example, if slot 4
    ''' returns 1, slots 5 to 8 still run and the failure message is shown.
    ''' </summary>
    Private Sub btncsh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncsh.Click

        Dim I As Integer
        Dim result As Integer
        Dim SQLs(0 To 8) As String


        SQLs(1) = "Delete From SkyTeacherCorse"
        SQLs(2) = "Delete From SkyTeacher"
        SQLs(3) = "Delete From SkyStudent"
        SQLs(4) = "Delete From SkyScore"
        SQLs(5) = "Delete From SkyLoginLog"
        SQLs(6) = "Delete From SkyDepartMent"
        SQLs(7) = "Delete From SkyCourse"
        SQLs(8) = "Delete From SkyClass"
        Dim failed As Boolean = False
        For I = 1 To 8
            result = SkyDataSQLOpr(SQLs(I))
            If result <> 0 Then failed = True
        Next
        If Not failed Then
            LiteralScript.Text = SkyToolAlertMessage("系统提示您:数据初试化成功，您需要重新输入数据！")
        Else
            LiteralScript.Text = SkyToolAlertMessage("系统提示您:数据初试化失败！")
        End If
    End Sub

    Private Sub BtnApplicationView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnApplicationView.Click
        Dim I As Integer
        Dim tmpStr As String, tmpname As String, tmpresult As String, tablehtml As String, DesHtml As String
        Dim DesTem As String
        ' {0} takes a section heading on a grey band, and {1} takes that section's entries below
        ' it.
        tablehtml = "<div style=""width:98%; margin:auto; line-height:25px;"">" & _
        "<div style=""width:98%; margin:auto; line-height:25px; background-color:#EEEEEE;text-align:left"">{0}</div>" & _
        "<div style=""width:98%; margin:auto; line-height:25px;text-align:left"">{1}</div>" & _
        "</div>"
        tmpStr = ""
        DesHtml = "显示Cookies信息:" & SkyExamDDesign

        tmpresult = ""
        tmpStr = ""
        ' Entries are read by position, so each line reads as "index、name:value", starting at 0,
        ' and the three sections are joined in the order Cookies, Session, Application.
        For I = 0 To Request.Cookies.Count - 1
            tmpname = Request.Cookies.Keys.Item(I)
            tmpresult = SkyToolDBNull(Request.Cookies(tmpname).Value.ToString)
            tmpStr = tmpStr & "<b>" & I.ToString & "、" & tmpname & ":" & "</b>" & tmpresult & "<br>" & SkyExamDDesign
        Next
        DesTem = String.Format(tablehtml, DesHtml, tmpStr)
        tmpStr = ""
        DesHtml = "显示Session信息:" & SkyExamDDesign
        For I = 0 To Session.Count - 1
            tmpname = Session.Keys.Item(I)
            tmpresult = SkyToolDBNull(Session(tmpname))
            tmpStr = tmpStr & "<b>" & I.ToString & "、" & tmpname & ":" & "</b>" & tmpresult & "<br>" & SkyExamDDesign
        Next
        DesTem = DesTem & String.Format(tablehtml, DesHtml, tmpStr)
        DesHtml = "显示Application信息:" & SkyExamDDesign
        tmpStr = ""
        For I = 0 To Application.Count - 1
            tmpname = Application.Keys.Item(I)
            tmpresult = SkyToolDBNull(Application(tmpname))
            tmpStr = tmpStr & "<b>" & I.ToString & "、" & tmpname & ":" & "</b>" & tmpresult & "<br>" & SkyExamDDesign
        Next
        DesTem = DesTem & String.Format(tablehtml, DesHtml, tmpStr)
        LiteralSApplication.Text = DesTem
    End Sub

    Private Sub BtnApplicationNothing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnApplicationNothing.Click
        Dim I As Integer
        Dim tmpStr As String, tmpname As String, tmpresult As String, tablehtml As String, DesHtml As String
        Dim DesTem As String
        tablehtml = "<div style=""width:98%; margin:auto; line-height:25px;"">" & _
        "<div style=""width:98%; margin:auto; line-height:25px; background-color:#EEEEEE;text-align:left"">{0}</div>" & _
        "<div style=""width:98%; margin:auto; line-height:25px;text-align:left"">{1}</div>" & _
        "</div>"
        tmpresult = ""
        tmpStr = ""

        DesHtml = "显示Application信息:" & SkyExamDDesign
        DesTem = ""
        For I = 0 To Application.Count - 1
            tmpname = Application.Keys.Item(I)
            ' Assigning Nothing blanks the value but keeps the key, so Application.Count stays the
            ' same and the index loop stays in range.
            Application(tmpname) = Nothing
            ' Each key gets the same fixed text instead of its value, because the value has just
            ' been cleared.
            tmpresult = "数据已经更新"
            tmpStr = tmpStr & "<b>" & I.ToString & "、" & tmpname & ":" & "</b>" & tmpresult & "<br>" & SkyExamDDesign
        Next
        DesTem = String.Format(tablehtml, DesHtml, tmpStr)
        LiteralSApplication.Text = DesTem
    End Sub
End Class
