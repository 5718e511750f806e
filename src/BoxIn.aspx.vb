Option Strict On
Option Explicit On 

Imports System.Configuration.ConfigurationSettings

Public Class BoxIn
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置使用设计器初始化页面的用户代码
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SkySQLErrorInit runs only on the first request, but SkyUserJWCLogin runs on every
        ' request, postbacks included.
        If Page.IsPostBack = False Then SkySQLErrorInit()
        '在此处放置用户代码以初始化页面
        SkyUserJWCLogin()
        ' The list is filled only on the first request. On postbacks the items come back from view
        ' state, so calling InitUser again would add every user twice.
        If Page.IsPostBack = False Then
            InitUser()
            '##### 列表双击增加
            ListUser.Attributes.Add("ondblclick", "if (this.selectedIndex>=0){addit(this.options[this.selectedIndex].value);}")
        End If
    End Sub
    ''' <summary>
    ''' Fills ListUser with one item per row of the chosen table. The Value is UserID and the Text
    ''' is UserName. An empty table leaves the list empty.
    ''' </summary>
    Private Sub InitUser()
        Dim SkyTableType As String
        Dim SkySQLDataStr As String
        Dim SkyTempIntI As Integer
        Dim SkyCurUserType As String = CType(Session(SkyUserType), String) '#### 使用者类型
        Dim SkyCurUserID As String = CType(Session(SkyUserID), String) '### 得到使用者ID
        Dim SkyUser As System.Data.DataSet
        SkyUser = New System.Data.DataSet
        Dim SkyListItem As System.Web.UI.WebControls.ListItem
        '##### 得到要查询的表格类型
        If CType(SkyCurUserType, Double) = 2 Then
            SkyTableType = "SkyStudent"
        Else
            SkyTableType = "SkyTeacher"
        End If
        ' The same name is both the SQL table and the DataTable name given to SkyDataCreateDs. The
        ' loop below looks the table up by that name, so the two must stay equal.
        SkySQLDataStr = "Select * From " & SkyTableType
        SkyUser = SkyDataCreateDs(SkySQLDataStr, SkyTableType)
        '#### 开始循环显示所有的记录
        For SkyTempIntI = 0 To SkyUser.Tables(SkyTableType).Rows.Count - 1
            SkyListItem = New System.Web.UI.WebControls.ListItem()
            SkyListItem.Value = CType(SkyUser.Tables(SkyTableType).Rows(SkyTempIntI)("UserID"), String)
            SkyListItem.Text = CType(SkyUser.Tables(SkyTableType).Rows(SkyTempIntI)("UserName"), String)
            ListUser.Items.Add(SkyListItem)
        Next
        SkyUser.Dispose()
    End Sub
    Private Sub BtnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSend.Click
        Dim Skyy, SkyTempIntI, SkySucc, SkyFail As Integer
        Dim SkyDataB, SkyTabInfo, SkyInfo, SkyMsg As String
        Dim sz(10), SkyStrto() As String
        Dim SkyCurUserType As String = CType(Session(SkyUserType), String) '#### 使用者类型
        Dim SkyCurUserID As String = CType(Session(SkyUserID), String) '### 得到使用者ID
        ' This code is stored in SkyTot as the recipients' type. It is 1 when the sender's type is
        ' 2, otherwise 2.
        If CType(SkyCurUserType, Double) = 2 Then '学生
            SkyTabInfo = CType(1, String)
        Else
            SkyTabInfo = CType(2, String)
        End If
        SkySucc = 0 '#### 成功纪录条数
        SkyFail = 0 '#### 失败纪录条数
        ' Trimming commas from both ends keeps ",a,b," from producing empty first and last
        ' recipients. Doubled commas inside the text still give empty entries.
        sz(1) = EasyMail_To.Text.ToString.Trim(","c) '#### 发送用户名
        sz(2) = TxtTitle.Text.ToString
        sz(3) = TxtInfo.Text.ToString
        sz(4) = SkyToolReplaceBadR(Request.UserHostAddress.ToString) '#### 得到客户端的IP地址 
        ' With no recipients nothing is inserted and no alert is shown.
        If sz(1) <> "" Then '### 外框架
            SkyStrto = sz(1).Split(","c) '### 分开所有的使用者
            SkyDataB = "SkyEmail"
            '#### 开始消息循环发送
            For SkyTempIntI = 0 To UBound(SkyStrto)
                SkyInfo = "Insert into " & SkyDataB & "(SkyName,SkyInfo"
                SkyInfo = SkyInfo & ",SkyFromT,SkyFrom,SkyTot,SkyTo,SkyIP) Values('"
                ' Single quotes are doubled in the title, body and recipient so the SQL literals
                ' stay closed. The session type and ID are inserted without that step.
                SkyInfo = SkyInfo & sz(2).Replace("'", "''") & "','" & sz(3).Replace("'", "''") & "'," & SkyCurUserType & ",'" & SkyCurUserID & "',"
                SkyInfo = SkyInfo & SkyTabInfo & ",'" & SkyStrto(SkyTempIntI).Replace("'", "''") & "','" & sz(4) & "')"
                ' A return of 0 counts as a success. Anything else counts as a failure and writes
                ' the statement HTML-encoded into the response.
                Skyy = SkyDataSQLOpr(SkyInfo)
                If Skyy = 0 Then
                    SkySucc = SkySucc + 1
                Else
                    SkyFail = SkyFail + 1
                    Response.Write(Server.HtmlEncode(SkyInfo))
                End If
            Next
            SkyMsg = "发送内部信息提示\n"
            ' For example, three recipients with one failed insert report a total of 3, 2 sent and
            ' 1 failed. VB leaves "\n" as two literal characters for the alert script.
            SkyMsg = SkyMsg & "共发送信息〖" & CType(SkySucc + SkyFail, String) & "〗条\n"
            SkyMsg = SkyMsg & "成功发送〖" & SkySucc.ToString & "〗条\n失败发送〖" & SkyFail.ToString & "〗条"
            If SkyFail <> 0 Then
                SkyMsg = SkyMsg & "\n您可能没有写发送标题或内容！"
            End If
            SkyLogInfo("批量发送信息", SkyMsg)
            LiteralScript.Text = CType(SkyToolAlertShowMess(SkyMsg, SkyToolCurrentUrl), String)
        End If
    End Sub
End Class
