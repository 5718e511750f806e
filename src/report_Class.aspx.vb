Option Explicit On

Imports System.Data


Partial Class report_Class
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求该方法调用
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Both login checks run on every request, postbacks included, before anything else. The grid,
    ''' the default info and the department list are filled only on the first load.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsPostBack Then  '如果不是第一次加载页面
            SkySQLErrorInit()
        End If

        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Not IsPostBack Then  '如果不是第一次加载页面
            ShowFpage()

            SkyShowDefaultInfo()
            SkyInitDepart()
        End If
    End Sub
    ''' <summary>
    ''' Puts a leading 请选择院系 item with value 0 into DrpSearch, then adds one item per department in
    ''' ShowID order. Each item's text comes from SkyDepart and its value from SkyDID.
    ''' BtnSearchyx_Click treats the value 0 as no search. With no departments the method exits
    ''' before clearing, so the list keeps its existing items.
    ''' </summary>
    Private Sub SkyInitDepart()  '初始化院系列表
        Dim i As Integer
        TName = "SkyDepartMent"
        SQL = "Select * From " & TName & "  Order by ShowID Asc"
        Dim ds As New DataSet
        ds = SkyDataCreateDs(SQL, TName)
        '检测记录是否为0  
        If ds.Tables(TName).Rows.Count = 0 Then
            Exit Sub
        End If
        DrpSearch.Items.Clear()
        Dim ListItem As New ListItem
        ListItem.Text = "请选择院系"
        ListItem.Value = "0"
        DrpSearch.Items.Add(ListItem)
        For i = 0 To ds.Tables(TName).Rows.Count - 1
            ListItem = New ListItem
            ListItem.Text = ds.Tables(TName).Rows(i).Item("SkyDepart")
            ListItem.Value = ds.Tables(TName).Rows(i).Item("SkyDID")
            DrpSearch.Items.Add(ListItem)
        Next
    End Sub

    ''' <summary>
    ''' Builds the SkyUrl array that SkyPageDataGrid reads. Slot 1 holds the count query, slot 2 the
    ''' row query, slot 3 the table name and slot 4 the key column. Slot 0 is left empty.
    ''' </summary>
    Private Function ShowFpage() As Object
        Dim T_Count As String
        Dim TName As String
        TName = "SkyClass"
        Dim PostUrl As String
        Dim SkyUrl() As String
        ReDim SkyUrl(4)
        PostUrl = SkyToolGetUrl()
        ' The session can hold a row query under the page URL plus A and its count query under the
        ' URL plus B. When the A key is set, these two queries replace the default listing of all
        ' classes.
        If IsNothing(Session(PostUrl & "A")) Then
            SkyUrl(1) = "Select Count(*) From " + TName + ""
            SkyUrl(2) = "Select * From " & TName & "  Order by ID Desc"
        Else
            SkyUrl(1) = Session(PostUrl & "B")
            SkyUrl(2) = Session(PostUrl & "A")
        End If
        SkyUrl(3) = TName
        SkyUrl(4) = "id"
        Dim CurrentPage As String
        CurrentPage = SkyToolPageCurrent()
        ' CurrentPage comes back as a string, and CType must be able to turn it into an Integer.
        SkyPageDataGrid(Me.DataArtList, SkyUrl, Me.LiteralFY, CType(CurrentPage, Integer))
    End Function

    ''' <summary>
    ''' For each data row, the link button in the eighth cell (index 7) gets a client-side confirm.
    ''' If the user cancels, the click does not post back.
    ''' </summary>
    Private Sub DataArtList_ItemCreated(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemCreated
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.EditItem Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim strInfo As String = "您确实要查看学生花名册吗？"
            Dim MyLinkButton As LinkButton
            MyLinkButton = CType(e.Item.Cells(7).Controls(0), LinkButton)
            MyLinkButton.Attributes.Add("onclick", "return confirm('" + strInfo + "');")
        End If
    End Sub

    Private Sub BtnSearchyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchyx.Click
        Dim SkySearchType, SkySearchKey As String
        Dim strSQL, strCount As String
        Dim TName As String
        SkySearchType = DrpSearch.Items(DrpSearch.SelectedIndex).Value.Trim()
        If SkySearchType = "0" Then  '不搜索
            Me.TxtSql.Text = ""
        Else  '搜索

            TName = "SkyClass"
            ' For example, a department whose value is 12 gives Where SkyDiD='12' Order by ID
            ' Desc. Single quotes are doubled to keep the SQL literal intact.
            strSQL = "Select * From " & TName & " Where SkyDiD='" & SkySearchType.Trim().Replace("'", "''") & "' Order by ID Desc"
            strCount = "Select Count(*) From " & TName & " Where SkyDiD='" & SkySearchType.Trim().Replace("'", "''") & "'"

        End If
        ' When the placeholder was chosen, TxtSql is cleared and both strings reach this call
        ' still unset.
        SkyToolGoSession(strSQL, strCount)
    End Sub
    Private Sub BtnSearchxx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSearchxx.Click '按信息搜索
        '$SkySearchType的值为字段名
        Dim SkySearchType, SkySearchKey As String
        Dim strSQL, strCount As String
        Dim TName As String

        SkySearchType = DrpType.Items(DrpType.SelectedIndex).Value.Trim()
        SkySearchKey = TxtKeyWord.Text.Trim()
        If SkySearchKey = "" Then Exit Sub
        TName = "SkyClass"
        ' The ID field is matched exactly. The key must parse as a Long, so 42 gives Where iD=42,
        ' while abc ends the handler with nothing passed on.
        If SkySearchType = "ID" Then
            Dim RowID As Long
            If Not Long.TryParse(SkySearchKey, RowID) Then Exit Sub
            strSQL = "Select * From " + TName + " Where iD=" + RowID.ToString + " Order by ID Desc"
            strCount = "Select Count(*) From " + TName + " Where iD=" + RowID.ToString + ""
        Else
            ' Because Where 1=0 returns no rows, this call yields only the table schema. The
            ' chosen field must be a real column, and its exact ColumnName then replaces the
            ' dropdown value in the Like clause.
            Dim dsColumns As DataSet = SkyDataCreateDs("Select * From " & TName & " Where 1=0", TName)
            If Not dsColumns.Tables(TName).Columns.Contains(SkySearchType) Then Exit Sub
            SkySearchType = dsColumns.Tables(TName).Columns(SkySearchType).ColumnName
            ' With % on both sides, Like matches the key anywhere in the field. For example, key
            ' 01 finds any value containing 01.
            strSQL = "Select * From " + TName + " Where " + SkySearchType + " Like '%" + SkySearchKey.Trim().Replace("'", "''") + "%' Order by ID Desc"
            strCount = "Select Count(*) From " + TName + " Where " + SkySearchType + " Like '%" + SkySearchKey.Trim().Replace("'", "''") + "%'"
        End If

        SkyToolGoSession(strSQL, strCount)   '自己定义的函数，存储数据库的sql语句
    End Sub

    Private Sub DataArtList_ItemCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim ID As String
        ' The row key is read from the text of the third cell (index 2), so the grid must keep the
        ' ID column there. Only the modify command redirects, passing that key as classID.
        ID = e.Item.Cells(2).Text.ToString()
        If e.CommandName.ToLower() = "modify" Then
            Response.Redirect("report_ClassInfo.aspx?classID=" + ID.ToString())
        End If
    End Sub
End Class
