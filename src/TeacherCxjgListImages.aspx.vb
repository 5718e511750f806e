Imports System.Web.UI.WebControls

Partial Public Class TeacherCxjgListImages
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
    ''' The login check runs on every request. On the first request ShowFpage must bind the grid
    ''' before ShowGDIImages runs, because the chart reads its data from DataArtList.Items.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        If Page.IsPostBack = False Then

            ShowFpage()
            ShowGDIImages()
            ShowURLLink()
        End If
    End Sub

    ''' <summary>
    ''' Builds the same view-switching links as the list page, but passes the "a" value through
    ''' SkyToolReplaceBadR only.
    ''' </summary>
    Function ShowURLLink()
        Dim TStrURLText As String
        Dim SkyCID As String = SkyToolReplaceBadR(Request.QueryString("a"))

        Dim TStrFilePath As String = "/admin/Xml/Link.txt"
        TStrURLText = SkyFileRead(TStrFilePath)
        TStrURLText = TStrURLText.Replace("Link1.aspx", "TeacherCxjgListImages.aspx?a=" & SkyCID)
        TStrURLText = TStrURLText.Replace("Link2.aspx", "TeacherCxjgList.aspx?a=" & SkyCID)

        LiteralLink.Text = TStrURLText
    End Function

    ''' <summary>
    ''' The arrays are sized to the bound row count, so an empty page gives zero-length arrays. Each
    ''' row adds its seventh cell (index 6) as a value and its tenth cell as a label, and that label
    ''' has already become 学生 or 教师 during binding.
    ''' </summary>
    Function ShowGDIImages()
        Dim TStrArray(DataArtList.Items.Count - 1) As String
        Dim TStrArrayTitle(DataArtList.Items.Count - 1) As String
        Dim Tint As Integer = 0
        Dim TclsDataGridItem As DataGridItem
        For Each TclsDataGridItem In DataArtList.Items
            TStrArray(Tint) = TclsDataGridItem.Cells(6).Text.ToString()
            TStrArrayTitle(Tint) = TclsDataGridItem.Cells(9).Text.ToString()
            Tint = Tint + 1
        Next
        ' The chart is drawn from the config string and two parallel arrays whose indexes follow
        ' row order.
        GDIChartImages.ShowIMGInfo(MyChartConfigString, TStrArrayTitle, TStrArray)
    End Function

    ''' <summary>
    ''' Same paging setup as the list page: slot 0 unused, then the count query, the sorted row
    ''' query, the table name and the key column.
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

#Region "初始化参数并为数据绑定了事件"

    ''' <summary>
    ''' A value of "1" at index 9 becomes 学生 and any other value becomes 教师. Only item and
    ''' alternating rows are changed.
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

    ''' <summary>
    ''' Collects the checked rows' IDs into one star-joined string and deletes them with a single
    ''' OR-chained statement.
    ''' </summary>
    Private Sub BtnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDel.Click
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
            ' Stops before the empty element left by the final star, and the Substring below then
            ' removes the last " or".
            For Tint = 0 To UBound(TstrArr) - 1
                Sqlstr &= " ID=" & TstrArr(Tint).ToString() & " or"
            Next
            Sqlstr = Sqlstr.Substring(0, Sqlstr.Length - 3)

            Tint = SkyDataSQLOpr(Sqlstr)
            If Tint = 0 Then
                LiteralScript.Text = SkyToolAlertMessage("删除成功!")
                ' The chart is rebuilt after the grid because it reads the freshly bound rows.
                ShowFpage()
                ShowGDIImages()
            Else
                LiteralScript.Text = SkyToolAlertMessage("删除失败!")
                Response.Write(Sqlstr)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Exports straight from the database rather than from the grid. Only slot 2 is used, holding
    ''' an unpaged query with a fixed column list. The DataSet's table is looked up by the same
    ''' table name and written under the title 评价成绩.
    ''' </summary>
    Private Sub BtnExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExcel.Click
        Dim SkyCID As String = SkyToolReplace(SkyToolReplaceBadR(Request.QueryString("a")))
        Dim TStrTName() As String = New String(4) {}
        Dim TstrTBName As String = "SkyTeacherCorse"
        TStrTName(2) = "Select ID,SkyCID,SkyCName,UserID,UserName,SkyCorseInt,SkyTime,SkyIp,InUserType From " & TstrTBName & " Where SkyCID='" & SkyCID & "'" & "  Order by " & "InUserType Asc,ID Desc"
        Dim TDataSet As New DataSet()
        TDataSet = SkyDataCreateDs(TStrTName(2), TstrTBName)
        SkyExcelDataTable2(TDataSet.Tables(TstrTBName), "评价成绩")
    End Sub
End Class
