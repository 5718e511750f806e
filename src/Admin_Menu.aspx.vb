' Shows the menu table in a grid with editable text boxes per row, saves every row back in one
' click, and can delete ticked rows. Page_Load runs the inherited login calls on every request and
' binds the grid only on first load, so the handlers work on the rows already in the grid.
' BtnSave_Click builds one Update per row and tallies successes and failures into a summary alert.
' BtnDel_Click joins digit-only IDs from ticked checkboxes into one Delete statement, and both
' handlers log their outcome.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class AdminMenu
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents LitTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralFY As System.Web.UI.WebControls.Literal
    Protected WithEvents DataArtList As System.Web.UI.WebControls.DataGrid
    Protected WithEvents LitFc As System.Web.UI.WebControls.Literal
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnSearch As System.Web.UI.WebControls.Button
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents BtnSave As System.Web.UI.WebControls.Button

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub

#End Region


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Not Page.IsPostBack Then
            ShowFpage()
        End If
    End Sub
    Private Function ShowFpage()
        Dim SkyAction As String
        Dim SQL(4) As String
        Dim strTable As String = "SkyMenu"
        SQL(1) = "Select Count(*) From " & strTable & ""
        ' Rows sort by ShowID ascending, ties showing the newest ID first; SQL(0) is left unused.
        SQL(2) = "Select * From " & strTable & "  Order by ShowID Asc,ID Desc"
        SQL(3) = strTable
        SQL(4) = "id"
        SkyAction = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, SQL, LiteralFY, SkyAction)
    End Function 'ShowPage End

    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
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
            Exit Sub
        End If
        Dim myArraysd() As String
        myArraysd = Sdel.Split("*")
        Sdel = "Delete From SkyMenu Where"
        Dim intCount As Integer
        ' The loop skips the empty piece after the trailing '*', so '3*9*' gives 'Delete From
        ' SkyMenu Where ID=3 or ID=9 or' before the last ' or' is cut.
        For intCount = 0 To UBound(myArraysd) - 1
            Sdel = Sdel & " ID=" & myArraysd(intCount).ToString & " or"
        Next
        Sdel = Sdel.Substring(0, Sdel.Length - 3)
        Dim FS As Integer = SkyDataSQLOpr(Sdel)
        If FS = 0 Then
            SkyLog = "删除菜单信息成功!"
            LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl())
        Else
            SkyLog = "删除菜单信息失败！"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        SkyLogInfo(SkyLog, "str=" & Sdel.ToString)
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        Dim Lemp As New TextBox
        Dim MyArraysd(10) As String
        Dim i As Integer
        Dim StrId As String
        Dim ItemX As DataGridItem
        Dim TName, SQL As String
        Dim FS As Integer
        Dim ReStr As String
        Dim NoOk As Integer = 0
        Dim OkInt As Integer = 0
        TName = "SkyMenu"
        For Each ItemX In DataArtList.Items()    '循环控件的DataGrid每一个Row
            ' Cell 0 holds the record ID; TextBox1 to TextBox8 in the same row fill MyArraysd(1)
            ' to (8), with single quotes doubled so each value stays inside its quoted literal.
            StrId = CType(ItemX.Cells(0).Text, String)

            For i = 1 To 8
                Lemp = ItemX.FindControl("Textbox" & i.ToString)
                MyArraysd(i) = Replace(Lemp.Text.ToString, "'", "''")
            Next
            ' A row is written only if PiD (box 1) and ShowID (box 6) pass IsNumeric and the ID is
            ' all digits; IsNumeric also accepts values such as '-3' or '1.5', which go into the
            ' statement as typed. A rejected row gets an empty SQL and FS=1, so it counts as a
            ' failure.
            If IsNumeric(MyArraysd(1)) And IsNumeric(MyArraysd(6)) And IsRecordId(StrId) Then
                SQL = "Update " & TName & " Set "
                SQL = SQL & " PiD=" & MyArraysd(1) & ""
                SQL = SQL & ",NName='" & MyArraysd(2) & "'"
                SQL = SQL & ",NtoolTip='" & MyArraysd(3) & "'"
                SQL = SQL & ",NUrl='" & MyArraysd(4) & "'"
                SQL = SQL & ",NTarget='" & MyArraysd(5) & "'"
                SQL = SQL & ",ShowID=" & MyArraysd(6) & ""
                SQL = SQL & ",Np='" & MyArraysd(7) & "'"
                SQL = SQL & ",NpAdmin='" & MyArraysd(8) & "'"
                SQL = SQL & " Where ID=" & StrId.ToString & ""
                FS = SkyDataSQLOpr(SQL)
            Else
                SQL = ""
                FS = 1
            End If
            If FS = 0 Then
                OkInt = OkInt + 1
            Else
                NoOk = NoOk + 1
                ' A failed Update echoes its statement, HTML-encoded, into the response; a
                ' rejected row writes nothing because its SQL is empty.
                Response.Write(Server.HtmlEncode(SQL))
            End If
        Next
        ' VB has no escape sequences, so each \n is the two characters backslash and n, passed
        ' unchanged to the alert helper. With 10 rows of which 2 fail, the text reads 10 in total,
        ' 8 succeeded, 2 failed, plus the hint line.
        ReStr = "更新菜单信息提示\n"
        ReStr = ReStr & "共更新菜单信息〖" & (OkInt + NoOk) & "〗条\n"
        ReStr = ReStr & "成功更新〖" & OkInt.ToString & "〗条\n失败更新〖" & NoOk.ToString & "〗条"
        If NoOk <> 0 Then
            ReStr = ReStr & "\n失败的原因可能是您输入的信息不合法,或者没有填写!"
        End If
        SkyLogInfo("批量更新菜单", ReStr)
        LiteralScript.Text = SkyToolAlertMessage(ReStr)
    End Sub

    ''' <summary>
    ''' Digits-only check shared by save and delete: Nothing or empty fails, '12' passes, '1 2'
    ''' fails.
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
