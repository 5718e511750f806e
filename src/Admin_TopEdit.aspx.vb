' Edits the one settings row behind the admin header: logo path, URL, admin name, info text and
' help text. On first load InitInfo reads the lowest-ID row of SkyTop into five text boxes, or
' fills built-in defaults when the table is empty. BtnModify_Click writes the five boxes back with
' one Update and, on success, sends the user to the admin home page. An exception while reading
' disables the save button for that page.
Imports System.Data
Imports System.Data.SqlClient

Public Class Admin_TopEdit
    Inherits PriteTecSoft


#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox3 As System.Web.UI.WebControls.TextBox
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents TextBox4 As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnModify As System.Web.UI.WebControls.Button
    Protected WithEvents TextBox5 As System.Web.UI.WebControls.TextBox

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' SkyJudgeSoftUserOK, the client-side check hook and InitInfo run only on first load, so on
    ''' postback the boxes keep the posted values for BtnModify_Click.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Not Page.IsPostBack Then
            SkyJudgeSoftUserOK()
            ' Jslanvevan() runs on the client first; if it returns false, the postback does
            ' not happen.
            BtnModify.Attributes.Add("onclick", "return Jslanvevan();")
            InitInfo()
        End If
    End Sub
    Sub InitInfo()
        Dim DS As DataSet
        Try
            ' TName and SQL are not declared in this class or method, so they are inherited
            ' members, unlike the locals of the same names in BtnModify_Click.
            TName = "SkyTop"
            SQL = "Select top 1 * From " & TName & " Order By ID Asc"
            Dim MyArr(5) As String
            DS = SkyDataCreateDs(SQL, TName)
            ' Only row 0 is read and MyArr(0) stays unused; each column goes through SkyToolDBNull
            ' before it reaches a text box.
            If DS.Tables(TName).Rows.Count <> 0 Then
                MyArr(1) = SkyToolDBNull(DS.Tables(TName).Rows(0).Item("SkyLogo"))
                MyArr(2) = SkyToolDBNull(DS.Tables(TName).Rows(0).Item("SkyURL"))
                MyArr(3) = SkyToolDBNull(DS.Tables(TName).Rows(0).Item("SkyAdminName"))
                MyArr(4) = SkyToolDBNull(DS.Tables(TName).Rows(0).Item("SkyInfo"))
                MyArr(5) = SkyToolDBNull(DS.Tables(TName).Rows(0).Item("SkyHelp"))
            Else
                ' These defaults are only shown, not stored; saving them relies on the Update
                ' below, which changes only rows that already exist.
                MyArr(1) = "/admin/style/default/Logo.gif"
                MyArr(2) = "/"
                MyArr(3) = "Northwind(北风科技)教务管理软件 建议使用1024*768分辨率"
                MyArr(4) = "<a href='http://www.northwind.example' target='_blank' title='北风科技'>Northwind 教师教学质量评价系统/学生成绩管理系统欢迎您使用 2008-7-1</a>"
                MyArr(5) = "技术QQ: <a target=blank href=tencent://message/?uin=10000001&Site=北风科技&Menu=yes  class='FootLinkTxt' title='与我联系'> 10000001</a> <a target=blank href=tencent://message/?uin=10000002&Site=北风科技&Menu=yes  class='FootLinkTxt' title='与我联系'> 10000002</a> EMAIL：<a href='mailto:support@northwind.example' target='_blank'  class='FootLinkTxt' title='与我联系'>support@northwind.example</a>"

            End If

            TextBox1.Text = MyArr(1)
            TextBox2.Text = MyArr(2)
            TextBox3.Text = MyArr(3)
            TextBox4.Text = MyArr(4)
            TextBox5.Text = MyArr(5)
            DS.Dispose()
        Catch ex As Exception
            BtnModify.Enabled = False
            SkyLog = "系统读取信息错误！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End Try
    End Sub
    Private Sub BtnModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnModify.Click
        Dim TName, SQL As String
        Dim FS As Integer
        TName = "SkyTop"
        Dim MyArr(5) As String
        MyArr(1) = Replace(SkyToolDBNull(TextBox1.Text.ToString), "'", "''")
        MyArr(2) = Replace(SkyToolDBNull(TextBox2.Text.ToString), "'", "''")
        MyArr(3) = Replace(SkyToolDBNull(TextBox3.Text.ToString), "'", "''")
        MyArr(4) = Replace(SkyToolDBNull(TextBox4.Text.ToString), "'", "''")
        MyArr(5) = Replace(SkyToolDBNull(TextBox5.Text.ToString), "'", "''")

        ' The Update has no Where clause, so every row of SkyTop receives the same five values,
        ' and with an empty table no row is changed.
        SQL = "Update " & TName & " Set "
        SQL = SQL & "SkyLogo='" & MyArr(1) & "'"
        SQL = SQL & ",SkyURL='" & MyArr(2) & "'"
        SQL = SQL & ",SkyadminName='" & MyArr(3) & "'"
        SQL = SQL & ",SkyInfo='" & MyArr(4) & "'"
        SQL = SQL & ",SkyHelp='" & MyArr(5) & "'"

        FS = SkyDataSQLOpr(SQL)
        ' 0 means success: the alert sends the user to the admin home page, and the message says
        ' the new header shows only after logging in again.
        If FS = 0 Then
            SkyLog = "恭喜您，修改后台顶部设置信息成功，重新登陆后台即可生效！"
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, "/admin/skyDefault.aspx")
        Else
            SkyLog = "系统提交信息错误！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        SkyLogInfo(SkyLog)
    End Sub
End Class
