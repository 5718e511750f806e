Imports System.Web.UI.WebControls

Public Class TeacherCxjgList
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' SkySQLErrorInit runs only on the first request, but SkyUserJWCLogin runs on every request,
    ''' including postbacks, so a button click still passes the login check before its handler runs.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        ' The grid, pager and links are built only on the first request. On postbacks the grid
        ' rows come back from view state, and those are the rows the delete handler scans for
        ' checked boxes.
        If Page.IsPostBack = False Then


            ShowFpage()
            ShowURLLink()
            SkyShowDefaultInfo()
        End If

    End Sub

#Region "初始化参数并为数据绑定了事件"

    Protected WithEvents LitTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralFY As System.Web.UI.WebControls.Literal
    Protected WithEvents DataArtList As System.Web.UI.WebControls.DataGrid
    Protected WithEvents LitFc As System.Web.UI.WebControls.Literal

    ''' <summary>
    ''' This runs once for each bound data row and skips header, footer and pager rows. In the tenth
    ''' cell (index 9), exactly "1" is shown as 学生 (student), and any other text, including empty,
    ''' is shown as 教师 (teacher).
    ''' </summary>
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        Dim TStrSex As String
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            SkyToolColorChange(e)
            TStrSex = e.Item.Cells(9).Text.ToString()
            If TStrSex = "1" Then
                TStrSex = "学生"
            Else
                TStrSex = "教师"
            End If
            e.Item.Cells(9).Text = TStrSex
        End If
    End Sub

#End Region

#Region "显示功能"

    ''' <summary>
    ''' Reads the shared link template and points its two placeholder targets at this page and at
    ''' its chart view, both carrying the same "a" value, so switching views keeps the same course
    ''' filter.
    ''' </summary>
    Function ShowURLLink()
        Dim TStrURLText As String
        Dim SkyCID As String = SkyToolReplace(SkyToolReplaceBadR(Request.QueryString("a")))

        Dim TStrFilePath As String = "/admin/Xml/Link.txt"
        TStrURLText = SkyFileRead(TStrFilePath)
        TStrURLText = TStrURLText.Replace("Link1.aspx", "TeacherCxjgListImages.aspx?a=" & SkyCID)
        TStrURLText = TStrURLText.Replace("Link2.aspx", "TeacherCxjgList.aspx?a=" & SkyCID)

        LiteralLink.Text = TStrURLText
    End Function

    ''' <summary>
    ''' Slot 0 of the argument array stays unused. Slot 1 holds the count query, slot 2 the row
    ''' query sorted by InUsertype ascending then ID descending, slot 3 the table name and slot 4
    ''' the key column. SkyPageDataGrid binds the page given by SkyToolPageCurrent.
    ''' </summary>
    Function ShowFpage()
        Dim SkyCID As String = SkyToolReplace(SkyToolReplaceBadR(Request.QueryString("a")))
        Dim TStrTName() As String = New String(4) {}
        Dim TstrTBName As String = "SkyTeacherCorse"
        TStrTName(1) = "Select Count(*) From " & TstrTBName & " Where SkyCID='" & SkyCID & "'"
        TStrTName(2) = "Select * From " & TstrTBName & " Where SkyCID='" & SkyCID & "'" & "  Order by " & "InUsertype Asc,ID Desc"
        TStrTName(3) = TstrTBName
        TStrTName(4) = "id"
        Dim TintPage As String
        TintPage = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, TStrTName, LiteralFY, TintPage)
    End Function
#End Region

    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnSearch As System.Web.UI.WebControls.Button

    ''' <summary>
    ''' Gathers the ID kept in each checked row's ChkSelect ToolTip into a star-terminated list,
    ''' then deletes all those rows with one statement.
    ''' </summary>
    Private Function SkyDeleteDataGrid()
        Dim CkSelect As New CheckBox
        Dim TstrCid As String
        Dim TstrSelcid As String
        Dim dgRow As DataGridItem
        For Each dgRow In DataArtList.Items
            CkSelect = CType(dgRow.FindControl("ChkSelect"), CheckBox)
            If CkSelect.Checked = True Then
                TstrCid = CkSelect.ToolTip.ToString()
                TstrSelcid = TstrSelcid & TstrCid & "*"
            End If
        Next
        If TstrSelcid = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
        Else
            Dim Tint As Integer
            Dim Sqlstr As String
            Dim TstrArr() As String
            TstrArr = TstrSelcid.Split("*"c)
            Sqlstr = "Delete From SkyTeacherCorse Where"
            ' The list always ends with a star, so Split yields an empty last element, which this
            ' loop stops before. For example, IDs 5 and 9 give "5*9*", which splits into three
            ' elements and builds " ID=5 or ID=9 or".
            For Tint = 0 To UBound(TstrArr) - 1
                Sqlstr &= " ID=" & TstrArr(Tint).ToString() & " or"
            Next
            ' Removes the trailing " or" (three characters), which leaves "... Where ID=5 or
            ' ID=9".
            Sqlstr = Sqlstr.Substring(0, Sqlstr.Length - 3)

            Tint = SkyDataSQLOpr(Sqlstr)
            ' A return of 0 counts as success, and the grid is rebound so the deleted rows
            ' disappear. Any other value reports failure and leaves the grid unchanged.
            If Tint = 0 Then
                LiteralScript.Text = SkyToolAlertMessage("删除成功!")
                ShowFpage()
            Else
                LiteralScript.Text = SkyToolAlertMessage("删除失败!")
            End If
        End If
    End Function
    Protected WithEvents LiteralLink As System.Web.UI.WebControls.Literal
    Protected WithEvents LSelectAll As System.Web.UI.WebControls.Literal
    Protected WithEvents LnkBAdd As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBModify As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBDelete As System.Web.UI.WebControls.LinkButton

    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub
    Protected WithEvents BtnExcel As System.Web.UI.WebControls.Button

    Private Sub BtnExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExcel.Click
        ' QueryString keys match regardless of case, so "A" reads the same value as "a". The
        ' course ID is then turned into a name for the file.
        Dim TSkyCID As String = SkyToolReplace(Request.QueryString("A"))
        TSkyCID = SkyGetScoreName(TSkyCID)
        Dim FileName As String
        Dim FilexlsName As String
        FileName = TSkyCID & "课程-教师评价成绩表"
        Dim Cn As String = Session("SchoolName")
        ' A missing school name in session also takes this branch, because Nothing compares equal
        ' to "".
        If Cn = "" Then
            Cn = "无名"
        End If
        FilexlsName = FileName & ".xls"
        Dim filexls As String = Server.MapPath("/Upload/Excel/" & FilexlsName)
        TName = "SkyTeacherContent"
        ' The grid's current content is written to the mapped file under /Upload/Excel. On success
        ' that file is streamed back as a GB2312 attachment, and Response.End stops the rest of
        ' the page from rendering.
        If SkyExcelApplicationDataGrid(DataArtList, filexls, FileName, Cn, TName) Then
            Response.Clear()
            Response.Charset = "GB2312"
            Response.Buffer = True
            Me.EnableViewState = False
            Response.ContentEncoding = System.Text.Encoding.GetEncoding("GB2312")
            Response.AddHeader("Content-Disposition", "attachment; filename=" & FilexlsName)
            Response.ContentType = "application/ms-excel" '设置输出文件类型为excel文件  
            Response.WriteFile(filexls)
            Response.Flush()
            Response.Close()
            Response.End()
        Else
            LiteralScript.Text = SkyToolAlertMessage("系统提示您导出数据失败！")
        End If
    End Sub
End Class
