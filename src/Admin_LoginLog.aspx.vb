' Lists the login log table page by page in a grid and deletes the rows an administrator ticks.
' Page_Load runs the inherited login calls on every request and binds the grid through ShowFpage
' only on first load. ItemDataBound rewrites the user-type cell as each row binds. The delete link
' gathers ticked IDs, filters them with IsRecordId, runs one Delete statement and logs the result.
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Public Class AdminLoginLog
    Inherits PriteTecSoft


#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents LitTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralFY As System.Web.UI.WebControls.Literal
    Protected WithEvents LitFc As System.Web.UI.WebControls.Literal
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnSearch As System.Web.UI.WebControls.Button
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents DataArtList As System.Web.UI.WebControls.DataGrid
    Protected WithEvents LnkBDelete As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBModify As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBAdd As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LSelectAll As System.Web.UI.WebControls.Literal

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub

#End Region


    ''' <summary>
    ''' SkySQLErrorInit and the grid binding run only on first load, while the two inherited login
    ''' calls run on every request, postbacks included, before any click handler.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Not Page.IsPostBack Then
            ShowFpage()
            SkyShowDefaultInfo() '恢复上次搜索
        End If
    End Sub
    Private Function ShowFpage()
        Dim Sort As String = CType(Session(SkyUserType), String)
        Dim ID As String = CType(Session(SkyUserID), String)
        Dim SkyAction As String
        ' SQL(0) stays empty; slot 1 is the count query, 2 the row query with the newest ID first,
        ' 3 the table and 4 the key column, the layout handed to SkyPageDataGrid.
        Dim SQL(4) As String
        Dim strTable As String
        strTable = "SkyLoginLog"
        SQL(1) = "Select Count(*) From " & strTable & ""
        SQL(2) = "Select * From " & strTable & "  Order by ID Desc"
        SQL(3) = strTable
        SQL(4) = "id"
        SkyAction = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, SQL, LiteralFY, SkyAction)
    End Function 'ShowPage End

    '-----------------显示数据———————————
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        ' Only data rows are rewritten, so header and footer rows keep their text; in cell 2 '1'
        ' becomes an underlined 学生, '2' an underlined 教师, and any other text, empty included, a
        ' bold 管理员.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim MySort As String
            MySort = CType(e.Item.Cells(2).Text, String)
            If MySort = "1" Then
                MySort = "<u>学生</u>"
            ElseIf MySort = "2" Then
                MySort = "<u>教师</u>"
            Else
                MySort = "<b>管理员</b>"
            End If
            CType(e.Item.Cells(2), TableCell).Text = MySort.ToString
        End If
    End Sub
    Function SkyDeleteDataGrid()
        Dim l1 As New CheckBox
        Dim S1 As String
        Dim ItemX As DataGridItem
        Dim Sdel As String
        For Each ItemX In DataArtList.Items
            l1 = ItemX.FindControl("ChkSelect")
            If l1.Checked = True AndAlso IsRecordId(l1.ToolTip) Then
                S1 = l1.ToolTip.ToString
                Sdel = Sdel & S1 & "*"
            End If
        Next

        If Sdel = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
            Exit Function
        End If
        Dim myArraysd() As String
        ' Sdel ends with '*', so IDs 5 and 12 split into {'5','12',''} and the loop stops at
        ' UBound-1 to skip the empty tail; the text becomes 'Delete From SkyLoginLog Where ID=5 or
        ' ID=12 or' and Substring drops the last three characters, ' or'.
        myArraysd = Sdel.Split("*")
        Sdel = "Delete From SkyLoginLog Where"
        Dim intCount As Integer
        For intCount = 0 To UBound(myArraysd) - 1
            Sdel = Sdel & " ID=" & myArraysd(intCount).ToString & " or"
        Next
        Sdel = Sdel.Substring(0, Sdel.Length - 3)
        Dim FS As Integer = SkyDataSQLOpr(Sdel)
        ' A result of 0 counts as success; either way the message and the full statement are
        ' logged.
        If FS = 0 Then
            SkyLog = "删除登录日志成功!"
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl())
        Else
            SkyLog = "删除登录日志失败！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        SkyLogInfo(SkyLog, "str=" & Sdel.ToString)
    End Function

    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub

    ''' <summary>
    ''' True only for a non-empty run of ASCII digits, so '007' passes while signs, spaces and
    ''' decimal points fail, keeping anything but digits out of the ID list.
    ''' </summary>
    Private Function IsRecordId(ByVal Value As String) As Boolean
        If Value Is Nothing OrElse Value.Length = 0 Then
            Return False
        End If
        Dim c As Char
        For Each c In Value
            If c < "0"c Or c > "9"c Then
                Return False
            End If
        Next
        Return True
    End Function
End Class
