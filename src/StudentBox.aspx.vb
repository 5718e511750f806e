Imports System.Data.SqlClient
Imports Microsoft.Office
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.data.OleDb
Imports System.Web.UI.WebControls

''' <summary>
''' Lists the signed-in user's internal messages in a paged DataGrid and lets the user delete the
''' ones they tick. The para query value picks the box: any non-empty value shows received messages,
''' and an empty one shows sent messages. The queries go to SkyPageDataGrid together with the
''' current page, and the grid's bind event turns the read flag into a label. Deleting sends a
''' single OR-joined DELETE built from the ticked rows' tooltips, then shows an alert that reloads
''' the current URL.
''' </summary>
Public Class StudentBox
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
            ' The login check runs before ShowFpage, which reads the user type and ID from
            ' session.
            Call Me.SkyUserJWCLogin()
            Call ShowFpage()
        End If
    End Sub



    Private Function ShowFpage()
        Dim myType, myID, myRead As String
        '得到登陆用户类型和ID
        myType = Session(SkyUserType)
        myID = Session(SkyUserID)
        '变量定义
        Dim aryUserInfo(4) As String
        Dim tableName As String
        tableName = "SkyEmail"
        Dim strType As String
        strType = Me.SkyToolReplaceBadR(Request.QueryString("para"))
        ' Inbox rows are matched on the recipient columns (SkyToT, SkyTo), and outbox rows on the
        ' sender columns (SkyFromT, SkyFrom). Both are ordered newest ID first.
        If strType <> "" Then '收件箱
            aryUserInfo(1) = "Select Count(*) From " & tableName & " Where SkyToT=" & myType.ToString & " And SkyTo='" & myID.ToString & "'"
            aryUserInfo(2) = "Select * From " & tableName & " Where SkyToT=" & myType.ToString & " And SkyTo='" & myID.ToString & "'" & "  Order by ID Desc"
            LiteralInfo.Text = "收件箱"
        Else '发件箱
            aryUserInfo(1) = "Select Count(*) From " & tableName & " Where SkyFromT=" & myType.ToString & " And SkyFrom='" & myID & "'"
            aryUserInfo(2) = "Select * From " & tableName & " Where SkyFromT=" & myType.ToString & " And SkyFrom='" & myID & "'" & "  Order by ID Desc"
            LiteralInfo.Text = "发件箱"
        End If
        aryUserInfo(3) = tableName
        aryUserInfo(4) = "id"
        Dim iPage As String

        ' The page number from SkyToolPageCurrent is passed on unchanged, so paging follows
        ' whatever SkyPageDataGrid does with it.
        iPage = Me.SkyToolPageCurrent
        Me.SkyPageDataGrid(DataArtList, aryUserInfo, LiteralFY, iPage)

        Return Nothing
    End Function


    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
        Dim Chk As New CheckBox
        Dim chkText, mySQL, strInfo As String
        Dim myDataGridItem As DataGridItem
        For Each myDataGridItem In DataArtList.Items '登记被选择的进行删除
            Chk = CType(myDataGridItem.FindControl("ChkSelect"), CheckBox)
            If Chk.Checked = True Then
                chkText = CType(Chk, CheckBox).ToolTip.ToString
                ' Each ticked row's tooltip is appended with a trailing "*". Ticking rows 5 and 9
                ' gives "5*9*".
                strInfo = strInfo & chkText & "*"
            End If
        Next
        If strInfo = "" Then
            Response.Write(Me.SkyToolAlertMessage("请选择要删除的记录"))
            Exit Sub
        End If
        '以下是删除信息
        Dim ID, signCount As Integer
        Dim aryCaption() As String
        ' "5*9*" splits into {"5","9",""}. The loop stops at UBound-1, which skips the empty last
        ' element.
        aryCaption = strInfo.Split("*".ToCharArray)
        mySQL = "Delete From SkyEmail Where"
        For ID = 0 To UBound(aryCaption) - 1
            mySQL = mySQL & " ID=" & aryCaption(ID).ToString & " or"
        Next
        ' Drops the trailing " or" (three characters). "Where ID=5 or ID=9 or" becomes "Where ID=5
        ' or ID=9".
        mySQL = mySQL.Substring(0, mySQL.Length - 3)
        signCount = SkyDataSQLOpr(mySQL)
        ' A return value of 0 counts as success here. Any other value shows the failure alert and
        ' echoes the SQL text.
        If signCount = 0 Then
            LiteralScript.Text = Me.SkyToolAlertShowMess("删除成功!", SkyToolCurrentUrl)
        Else
            LiteralScript.Text = Me.SkyToolAlertMessage("删除失败!")
            Response.Write(mySQL)
        End If
    End Sub

    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        ' Header, footer and pager rows are skipped. Only data rows (including edit rows) have
        ' their status cell rewritten.
        If e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
            Dim strInfo As String
            ' Column index 2 holds the read flag. Only the exact text "1" shows as read; anything
            ' else, including blank, shows as unread.
            strInfo = e.Item.Cells(2).Text.ToString
            If strInfo = "1" Then
                strInfo = "<u>已读</u>"
            Else
                strInfo = "<b>未读</b>"
            End If
            e.Item.Cells(2).Text = strInfo.ToString
        End If
    End Sub
End Class
