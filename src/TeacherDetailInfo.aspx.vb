Option Strict Off
Option Explicit On 
Imports System
Imports System.Web.UI.WebControls
Public Class TeacherDetailInfo : Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' The login check runs on every request, postbacks included, while the grid is filled only on
    ''' first load, so after a postback the grid is rebuilt from view state or by the delete
    ''' handler.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then '第一次加载
            '检查用户登录
            SkySQLErrorInit()
            ShowFpage()
            SkyShowDefaultInfo()
        End If
    End Sub

    ''' <summary>
    ''' Fills slots 1 to 4 of a five-slot array (slot 0 stays empty): a count query, the row query,
    ''' the table name and the key column. These go to SkyPageDataGrid with the current page number,
    ''' and then columns 2 and 3 of DataArtList are passed to the grouping call.
    ''' </summary>
    Function ShowFpage()

        Dim sPage As String
        Dim sSQL(4), iCount As String

        Dim TName As String = "SkyTeacherCorse"

        ' The count and the listing use the same non-empty DetailInfo filter, so the total matches
        ' the rows that are paged.
        sSQL(1) = "Select Count(*) From " & TName & " Where DetailInfo <>''"
        sSQL(2) = "Select * From " & TName & "  Where DetailInfo <>''  Order by InUsertype Asc,ID Desc"
        sSQL(3) = TName
        sSQL(4) = "id"

        '传入当前页数

        sPage = SkyToolPageCurrent()

        ' CInt needs sPage to be numeric text.
        Call SkyPageDataGrid(DataArtList, sSQL, LiteralFY, CInt(sPage))
        Call SkyToolDataGridGroupRows(DataArtList, 2)
        Call SkyToolDataGridGroupRows(DataArtList, 3)

    End Function

    ''' <summary>
    ''' Only data rows are touched, not header or footer. A cell 4 value of "1" becomes 学生
    ''' (student), and any other value, even an empty one, becomes 教师 (teacher).
    ''' </summary>
    Private Sub DataArtList_ItemDataBound(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then
            SkyToolColorChange(e)
            Dim UserType As String = e.Item.Cells(4).Text.ToString
            If UserType = "1" Then
                UserType = "学生"
            Else
                UserType = "教师"
            End If
            e.Item.Cells(4).Text = UserType
        End If

    End Sub

    ''' <summary>
    ''' Joins the ToolTip of each checked ChkSelect with a trailing "*". For IDs 5 and 9, DDid is
    ''' "5*9*" and Split gives {"5","9",""}. The loop stops before the empty last part, builds "...
    ''' Where ID=5 or ID=9 or", and Substring then drops the final " or".
    ''' </summary>
    Private Function SkyDeleteDataGrid()

        Dim ChkSelect As New CheckBox

        Dim DDid, sList As String

        For Each DataRow As DataGridItem In DataArtList.Items

            ChkSelect = DataRow.FindControl("ChkSelect")

            If ChkSelect.Checked = True Then
                sList = ChkSelect.ToolTip.ToString()

                DDid &= sList & "*"
            End If
        Next

        ' DDid starts as Nothing, and in VB Nothing = "" is True, so with no box checked the user
        ' gets an alert and no SQL is run.
        If DDid = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
        Else
            Dim sid() As String = DDid.Split("*")
            DDid = "Delete From SkyTeacherCorse Where"

            Dim iNumber As Integer

            For iNumber = 0 To UBound(sid, 1) - 1
                DDid = DDid & " ID=" & sid(iNumber).ToString() & " or"
            Next
            DDid = DDid.Substring(0, DDid.Length - 3)

            iNumber = SkyDataSQLOpr(DDid)

            ' A return of 0 is taken as success, and only then is the grid reloaded so the deleted
            ' rows disappear.
            If iNumber = 0 Then
                LiteralScript.Text = SkyToolAlertMessage("删除成功!")

                Call ShowFpage()
            Else
                LiteralScript.Text = SkyToolAlertMessage("删除失败!")

            End If
        End If
    End Function

    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        Call SkyDeleteDataGrid()
    End Sub

    Private Sub BtnExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExcel.Click

        Dim sTitle = "评价反馈列表" & "-" & "教师评价反馈列表"

        Dim sSchoolName As String

        ' A missing or empty session value also compares equal to "", so both fall back to 无名.
        sSchoolName = Session("SchoolName")
        If sSchoolName = "" Then sSchoolName = "无名"

        Dim filename = sTitle & ".xls"
        Dim path = Server.MapPath("/Upload/Excel/" & filename)

        TName = "SkyTeacherContent"

        ' On success the page output is replaced by the saved file as a GB2312 attachment.
        ' Response.End stops the rest of the page from rendering into the download.
        If SkyExcelApplicationDataGrid(DataArtList, path, sTitle, sSchoolName, TName) = True Then

            Response.Clear()
            Response.Charset = "GB2312"
            Response.Buffer = True
            EnableViewState = False
            Response.ContentEncoding = System.Text.Encoding.GetEncoding("GB2312")
            Response.AddHeader("Content-Disposition", "attachment; filename=" & filename)
            Response.ContentType = "application/ms-excel"
            Response.WriteFile(path)
            Response.Flush()
            Response.Close()
            Response.End()
        Else
            LiteralScript.Text = SkyToolAlertMessage("系统提示您导出数据失败！")
        End If
    End Sub

End Class
