Imports System.Web.UI.WebControls

''' <summary>
''' Composes internal messages. On first load it checks login and fills a list with users of the
''' other type, and double-clicking a list entry passes its value to the client-side addit function.
''' Sending splits the comma-separated recipient box and inserts one SkyEmail row per recipient. It
''' then counts successes and failures and shows a summary alert that reloads the current URL.
''' </summary>
Public Class StudentSendBox
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '对此节点一开始的代码使用下列代码进行初始化 WEB 窗体设计器。
        InitializeComponent()
    End Sub

#End Region



    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
        End If

        If Not Page.IsPostBack Then
            Call Me.SkyUserJWCLogin()
            Call Me.InitUser()
            ' Double-click only acts when an option is selected (selectedIndex >= 0).
            ListUser.Attributes.Add("ondblclick", "if (this.selectedIndex>=0){addit(this.options[this.selectedIndex].value);}")
        End If


    End Sub

    '绑定老师数据
    Private Sub InitUser()
        Dim Sign As Integer
        Dim Myitem As ListItem
        Dim myRead, myType, tableName, sqlStr As String
        Dim TeacherID As String
        Dim mypa As DataSet
        myType = Session(SkyUserType)
        TeacherID = Session(SkyUserID)
        mypa = New DataSet
        ' Session user type 2 lists rows from SkyStudent, and any other type lists SkyTeacher.
        ' Each ListItem uses UserID as its value and UserName as its text.
        If myType = 2 Then
            tableName = "SkyStudent"
        Else
            tableName = "SkyTeacher"
        End If
        myRead = "Select * From " & tableName
        mypa = Me.SkyDataCreateDs(myRead, tableName)

        For Sign = 0 To mypa.Tables(tableName).Rows.Count - 1
            Myitem = New ListItem
            Myitem.Value = mypa.Tables(tableName).Rows(Sign).Item("UserID")
            Myitem.Text = mypa.Tables(tableName).Rows(Sign).Item("UserName")
            ListUser.Items.Add(Myitem)
        Next
        mypa.Dispose()
    End Sub

    Private Sub BtnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSend.Click
        Dim myType, myID, myRead As String
        Dim myFromT As String '定义发件人类型
        Dim aryRead(), tempRecipient() As String
        Dim signRead, i, mySign, tempID As Integer
        signRead = 0 '声明一个小计变量，对成功发送数目计数
        tempID = 0 '声明一个小计变量，对失败发送数目计数

        myType = Session(SkyUserType)
        myID = Session(SkyUserID)
        ' The recipient type is the opposite of the sender's: sender type 2 gives 1, and any other
        ' type gives 2. It is stored in SkyTot, while SkyFromT gets the sender's own type.
        If myType = 2 Then
            myFromT = 1
        Else
            myFromT = 2
        End If

        ReDim aryRead(10)
        ' Only leading and trailing commas are trimmed. "a,b," becomes "a,b", which gives two
        ' recipients. Commas inside the list, as in "a,,b", still yield an empty recipient.
        aryRead(1) = EasyMail_To.Text.ToString.Trim(",".ToCharArray) '收件人
        aryRead(2) = TxtTitle.Text.ToString.Replace("'", "''")  '留言标题
        aryRead(3) = TxtInfo.Text.ToString.Replace("'", "''") '留言内容
        aryRead(4) = SkyToolReplaceBadR(Request.UserHostAddress.ToString) '发件人IP

        Dim myError As String

        ' When the recipient box is empty, nothing is inserted and no alert is shown.
        If aryRead(1) <> "" Then
            tempRecipient = aryRead(1).Split(",".ToCharArray)
            Dim tableName As String
            tableName = "SkyEmail"
            For i = 0 To UBound(tempRecipient)
                myRead = "Insert into " & tableName & "(SkyName,SkyInfo"
                myRead &= ",SkyFromT,SkyFrom,SkyTot,SkyTo,SkyIP) Values('" & aryRead(2) & "','" & aryRead(3) & "'," & myType & ",'" & myID & "',"
                myRead &= myFromT & ",'" & tempRecipient(i).Replace("'", "''") & "','" & aryRead(4) & "')"
                ' SkyDataSQLOpr returning 0 counts as a successful insert. Each failed recipient
                ' is written HTML-encoded into the response.
                mySign = SkyDataSQLOpr(myRead)
                If mySign = 0 Then '0代表插入成功
                    signRead = signRead + 1
                Else
                    tempID = tempID + 1
                    Response.Write(Server.HtmlEncode(tempRecipient(i)))
                End If

            Next
            myError = "发送内部信息提示\n"
            ' The total is successes plus failures, which equals the number of split recipients.
            ' The "\n" sequences are left for the alert script to show as line breaks.
            myError &= "共发送信息〖" & signRead + tempID & "〗条\n"
            myError &= "成功发送〖" & signRead.ToString & "〗条\n失败发送〖" & tempID.ToString & "〗条"
            If tempID <> 0 Then '出现失败现象
                myError &= "\n您可能没有写发送标题或内容！"
            End If
            LiteralScript.Text = SkyToolAlertShowMess(myError, SkyToolCurrentUrl())
        End If
    End Sub


End Class
