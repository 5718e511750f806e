Imports System.Web.UI.WebControls

Partial Public Class report_Course
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 该方法调用是 Web 窗体设计器所必需的
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' SkyUserJWCLogin sits outside the postback check, so it runs on every request, including sort
    ''' and export postbacks. The remaining setup and the first grid fill run only on the initial
    ''' load.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
            SkyUserJwcNoUser()
            SkyShowDefaultInfo()
            Call ShowFpage()
        End If
    End Sub
    ''' <summary>
    ''' SkyPageDataGrid reads a four-slot array: slot 1 is the count query, 2 the row query, 3 the
    ''' table name and 4 the key column. Slot 0 is left unused. The current page comes from
    ''' SkyToolPageCurrent as a string, so CInt throws if that string is not numeric.
    ''' </summary>
    Private Function ShowFpage()
        Const Tmp_TName = "SkyCourse"
        Dim Tmp_Sql(4) As String
        Tmp_Sql(1) = "Select Count(*) From " + Tmp_TName
        Tmp_Sql(2) = "Select * From " + Tmp_TName + " Order by ID Desc"
        Tmp_Sql(3) = Tmp_TName
        Tmp_Sql(4) = "id"
        Dim Tmp_fPage As String = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, Tmp_Sql, LiteralFY, CInt(Tmp_fPage))
    End Function

    ''' <summary>
    ''' The whole SkyCourse table is reloaded and sorted in memory through the DataView. The result
    ''' is bound straight to the grid instead of through SkyPageDataGrid, so the pager text in
    ''' LiteralFY is not refreshed here.
    ''' </summary>
    Private Sub DataArtList_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles DataArtList.SortCommand
        Const Tmp_TName = "SkyCourse"
        Dim Tmp_Sql As String = "Select * From " + Tmp_TName + "  Order by ID Desc"
        Dim Tmp_Ds As New DataSet
        Tmp_Ds = SkyDataCreateDs(Tmp_Sql, Tmp_TName)
        Dim dataView As DataView = Tmp_Ds.Tables(Tmp_TName).DefaultView

        Dim Tmp_SortExpress As String = e.SortExpression.ToString()
        Dim Tmp_Sort As String

        ' The sort direction toggles per column through a Session counter keyed by the raw sort
        ' expression. The first click stores 0 and sorts Desc. After that each click increments
        ' the counter: 1 gives Asc, 2 gives Desc, 3 gives Asc, and so on.
        If Session(Tmp_SortExpress) Is Nothing Then
            Session(Tmp_SortExpress) = 0
            Tmp_Sort = " Desc"
        Else
            Dim Tmp_H As Integer = CType(Session(Tmp_SortExpress), Integer)
            Tmp_H = Tmp_H + 1
            Session(Tmp_SortExpress) = Tmp_H
            If Tmp_H Mod 2 = 0 Then
                Tmp_Sort = " Desc"
            Else
                Tmp_Sort = " Asc"
            End If
        End If
        ' The leading space in Tmp_Sort is required. For example, "ID" plus " Asc" gives the valid
        ' DataView sort "ID Asc".
        dataView.Sort = Tmp_SortExpress + Tmp_Sort
        DataArtList.DataSource = dataView
        DataArtList.DataBind()
    End Sub

    ''' <summary>
    ''' The export file is named from the link text plus "-简" and ".xls", and is written under
    ''' /Upload/Excel on disk. TName is an inherited field and must be set before
    ''' SkyExcelApplicationDataGrid is called.
    ''' </summary>
    Private Sub LinkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkButton.Click
        Dim FileName, FilePath, SchoolName, FileFullName As String
        FileName = LinkButton.Text.ToString + "-简"
        SchoolName = Session.Item("SchoolName")
        ' In VB a Nothing string compares equal to "", so a missing session entry also falls back
        ' to "无名".
        If SchoolName = "" Then SchoolName = "无名"
        FilePath = FileName + ".xls"

        FileFullName = Server.MapPath("/Upload/Excel/" + FilePath)
        TName = "SkyScoreSum"

        ' On success the page output is replaced by the saved file, sent as an attachment. GB2312
        ' is set for both the charset and the encoding so the Chinese file name and text keep one
        ' encoding. Response.End stops the rest of the page from running.
        If SkyExcelApplicationDataGrid(DataArtList, FileFullName, FileName, SchoolName, TName) Then
            Response.Clear()
            Response.Charset = "GB2312"
            Response.Buffer = True
            Me.EnableViewState = False
            Response.ContentEncoding = System.Text.Encoding.GetEncoding("GB2312")
            Response.AddHeader("Content-Disposition", "attachment; filename=" + FilePath)
            Response.ContentType = "application/ms-excel"
            Response.WriteFile(FileFullName)
            Response.Flush()
            Response.Close()
            Response.End()
        Else
            LiteralScript.Text = SkyToolAlertMessage("系统提示您导出数据失败！")
        End If


    End Sub

    ''' <summary>
    ''' Only data rows (Item and AlternatingItem) are changed. Cells 4 to 7 hold raw stored values
    ''' that are swapped for display text: 4 by SkyGetTeacherName, 5 by SkyGetTermName, 6 by
    ''' SkyGetDepartMent and 7 by SkyGetClass. These indexes depend on the grid's column order.
    ''' </summary>
    Private Sub DataArtList_ItemDataBound(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        If Not (e.Item.ItemType = ListItemType.Item Or _
       e.Item.ItemType = ListItemType.AlternatingItem) Then
            Exit Sub
        Else
            Dim i As Integer
            Dim rowStr As String
            i = 4
            rowStr = CType(e.Item, DataGridItem).Cells(i).Text.ToString()
            rowStr = SkyGetTeacherName(rowStr)
            CType(e.Item, DataGridItem).Cells(i).Text = rowStr

            i = 5
            rowStr = CType(e.Item, DataGridItem).Cells(i).Text.ToString()
            rowStr = SkyGetTermName(rowStr)
            CType(e.Item, DataGridItem).Cells(i).Text = rowStr
            i = 6
            rowStr = CType(e.Item, DataGridItem).Cells(i).Text.ToString()
            rowStr = SkyGetDepartMent(rowStr)
            CType(e.Item, DataGridItem).Cells(i).Text = rowStr

            i = 7
            rowStr = CType(e.Item, DataGridItem).Cells(i).Text.ToString()
            rowStr = SkyGetClass(rowStr)
            CType(e.Item, DataGridItem).Cells(i).Text = rowStr
        End If
    End Sub

End Class
