Option Strict On
Option Explicit On 

Imports System.Configuration.ConfigurationSettings

Public Class BoxOut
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
        If Page.IsPostBack = False Then SkySQLErrorInit()
        '在此处放置用户代码以初始化页面
        SkyUserJWCLogin()
        If Page.IsPostBack = False Then
            ShowFpage()
            SkyShowDefaultInfo()
        End If
    End Sub
    ''' <summary>
    ''' Any non-empty "para" query value shows the inbox, meaning rows whose SkyToT/SkyTo match the
    ''' user. Otherwise it shows the outbox, matched on SkyFromT/SkyFrom. SkyStr index 0 is unused.
    ''' Slot 1 holds the count query, 2 the row query sorted newest ID first, 3 the table and 4 the
    ''' key column; all are handed to SkyPageDataGrid.
    ''' </summary>
    Private Function ShowFpage() As Object
        Dim SkyPara As String '### 得到查询参数
        Dim SkyCurrent As String '### 当前页码指针
        Dim SkyCurUserType As String = CType(Session(SkyUserType), String) '#### 使用者类型
        Dim SkyCurUserID As String = CType(Session(SkyUserID), String) '### 得到使用者ID
        Dim SkyStr(4) As String '### 得到SQL语句
        Dim SkyDataB As String '### 当前页面数据库
        SkyDataB = "SkyEmail" '### 初始化内容
        SkyPara = SkyToolReplaceBadR(Request.QueryString("para"))
        If SkyPara <> "" Then '### 外框架
            SkyStr(1) = "Select Count(*) From " & SkyDataB & " Where SkyToT=" & SkyCurUserType.ToString & " And SkyTo='" & SkyCurUserID.ToString & "'"
            SkyStr(2) = "Select * From " & SkyDataB & " Where SkyToT=" & SkyCurUserType.ToString & " And SkyTo='" & SkyCurUserID.ToString & "'" & "  Order by ID Desc"
            LiteralInfo.Text = "收件箱"
        Else
            SkyStr(1) = "Select Count(*) From " & SkyDataB & " Where SkyFromT=" & SkyCurUserType.ToString & " And SkyFrom='" & SkyCurUserID & "'"
            SkyStr(2) = "Select * From " & SkyDataB & " Where SkyFromT=" & SkyCurUserType.ToString & " And SkyFrom='" & SkyCurUserID & "'" & "  Order by ID Desc"
            LiteralInfo.Text = "发件箱"
        End If
        SkyStr(3) = SkyDataB
        SkyStr(4) = "id"
        SkyCurrent = SkyToolPageCurrent()
        ' The page pointer must be numeric, or the conversion to Integer throws.
        SkyPageDataGrid(DataArtList, SkyStr, LiteralFY, CType(SkyCurrent, Integer))
    End Function
    ''' <summary>
    ''' Collects the ToolTip of each checked ChkSelect, which holds a message ID, into a
    ''' "*"-terminated string. For example, IDs 5 and 9 give "5*9*". Splitting gives {"5","9",""},
    ''' and the loop stops before the trailing empty entry. That builds "Delete From SkyEmail Where
    ''' ID=5 or ID=9 or", and the Substring call removes the final " or".
    ''' </summary>
    Private Function SkyDeleteDataGrid() As Object
        '### 删除选择部分
        Dim ChkBox As New CheckBox '##### 选择框
        Dim SkyStrDelete As String '##### 删除SQL语句
        Dim SkyKnowledge_ID As String '##### 信箱信息ID
        Dim SkyIntTemp As Integer
        Dim SkyPartIntTemp() As String '### 分隔ID字符串的子字符串变量定义
        Dim SkyCharTemp() As Char = New Char() {"*"c}
        For Each Item As DataGridItem In DataArtList.Items '#### 检查所有的列表
            ' Every data row must contain a ChkSelect control, otherwise reading Checked fails on
            ' Nothing.
            ChkBox = CType(Item.FindControl("ChkSelect"), CheckBox)
            If ChkBox.Checked = True Then '### 如果是删除选择
                SkyKnowledge_ID = ChkBox.ToolTip.ToString
                SkyStrDelete = SkyStrDelete & SkyKnowledge_ID & "*"
            End If
        Next
        ' SkyStrDelete starts as Nothing, which VB treats as equal to "", so this branch is taken
        ' when no box is checked.
        If SkyStrDelete = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
        Else '#### 删除
            SkyPartIntTemp = SkyStrDelete.Split(SkyCharTemp)
            SkyStrDelete = "Delete From SkyEmail Where"
            For SkyIntTemp = 0 To UBound(SkyPartIntTemp) - 1
                SkyStrDelete = SkyStrDelete & " ID=" & SkyPartIntTemp(SkyIntTemp).ToString & " or"
            Next
            SkyStrDelete = SkyStrDelete.Substring(0, SkyStrDelete.Length - 3)
            SkyIntTemp = SkyDataSQLOpr(SkyStrDelete)
            ' As with the inserts, 0 means success. Success alerts and reloads the current URL;
            ' failure only alerts.
            If SkyIntTemp = 0 Then
                SkyLog = "删除信箱信息成功!"
                LiteralScript.Text = CType(SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl), String)
            Else
                SkyLog = "删除信箱信息失败！"
                LiteralScript.Text = SkyToolAlertMessage(SkyLog)
            End If
            ' Both outcomes are logged with the full delete statement.
            SkyLogInfo(SkyLog, "str=" & SkyStrDelete.ToString())
        End If
    End Function

    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub

    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        ' Only data and edit rows are rewritten; the header and footer are left alone.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim StrInfo As String = e.Item.Cells(2).Text.ToString
            ' Cell 2 holding exactly "1" shows as read. Any other text, including empty, shows as
            ' unread.
            If StrInfo = "1" Then
                StrInfo = "<u>已读</u>"
            Else
                StrInfo = "<b>未读</b>"
            End If
            e.Item.Cells(2).Text = StrInfo.ToString
        End If
    End Sub

    Private Sub LnkBAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBAdd.Click
        ' Opens the compose page.
        Response.Redirect("boxin.aspx")
    End Sub
End Class
