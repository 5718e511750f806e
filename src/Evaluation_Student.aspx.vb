''' <summary>
''' Lists the student evaluation items (SkyEvaluationDetail rows with UserTypeID=1) for the course
''' type chosen in drpCourseType, and lets an administrator open, add or delete them. Page_Load runs
''' the login checks on every request and, on the first one, fills the course type list before
''' calling SkyShowDefaultInfo. btnGo_Click sets the title from the chosen type and rebuilds the
''' grid through ShowFpage. While the grid binds, each row gets hover colours, a confirmation on its
''' edit link and the group name in place of the group ID. Deleting gathers the record IDs held in
''' the ToolTips of the checked ChkSelect boxes into a single DELETE.
''' </summary>
Public Class Evaluation_Student
    Inherits PriteTecSoft

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object
    Protected WithEvents LitTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralFY As System.Web.UI.WebControls.Literal
    Protected WithEvents DataArtList As System.Web.UI.WebControls.DataGrid
    Protected WithEvents LitFc As System.Web.UI.WebControls.Literal
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents BtnSearch As System.Web.UI.WebControls.Button
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents LSelectAll As System.Web.UI.WebControls.Literal
    Protected WithEvents LnkBAdd As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBModify As System.Web.UI.WebControls.LinkButton
    Protected WithEvents LnkBDelete As System.Web.UI.WebControls.LinkButton
    Protected WithEvents drpCourseType As System.Web.UI.WebControls.DropDownList
    Protected WithEvents btnGo As System.Web.UI.WebControls.Button
    Protected WithEvents LiteralSType As System.Web.UI.WebControls.Literal

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Page.IsPostBack = False Then
            SkyInitCourseType(Me.drpCourseType)
            SkyShowDefaultInfo()
        End If
    End Sub

    Private Function ShowFpage()
        ' Index 1 holds the count query, 2 the row query sorted by group and then ShowID, 3 the
        ' table and 4 the key column, in the layout passed to SkyPageDataGridNotPage.
        Dim HT(4) As String
        Dim Sstr As String = "SkyEvaluationDetail" 'Show Table Sql
        Dim CourseTypeID As String

        CourseTypeID = Me.drpCourseType.Items(Me.drpCourseType.SelectedIndex).Value.ToString
        ' Quotes are doubled so a value like a'b becomes a''b inside the literal.
        CourseTypeID = CourseTypeID.Replace("'", "''")
        HT(1) = "Select Count(*) From " & Sstr & " where CourseTypeID='" & CourseTypeID & "' and UserTypeID=1"
        HT(2) = "Select * From " & Sstr & " where CourseTypeID='" & CourseTypeID & "'" & " and UserTypeID=1 Order by EvaluationGroupID asc,ShowID Asc"
        HT(3) = Sstr
        HT(4) = "id"

        Dim SCurrentPage As String
        SCurrentPage = SkyToolPageCurrent()
        SkyPageDataGridNotPage(Me.DataArtList, HT, Me.LiteralFY, CInt(SCurrentPage))

        ' Runs after binding on column 0, which by then holds the group names set in
        ' DataArtList_ItemDataBound; the rows are already sorted by group.
        SkyToolDataGridGroupRows(DataArtList, 0)
    End Function


    Private Sub DataArtList_ItemDataBound(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")

            Dim sIsDel As String
            Dim sTitle As String
            Dim HypLink1 As HyperLink

            ' JavaScriptStringEncode escapes quotes in the title so it cannot end the
            ' confirm('...') string early.
            sTitle = HttpUtility.JavaScriptStringEncode(e.Item.Cells(3).Text.ToString)

            sIsDel = "您确实要进入〖" & sTitle & "〗信息的修改界面吗？"

            ' Relies on column 9 holding a HyperLink as its first control; if that column moves,
            ' the cast fails.
            HypLink1 = CType(e.Item.Cells(9).Controls(0), HyperLink)
            HypLink1.Attributes.Add("onclick", "return confirm('" & sIsDel & "');")

            e.Item.Cells(0).Text = SkyGetEvaluationGroupName(e.Item.Cells(0).Text.ToString)

        End If
    End Sub

    Private Function SkyDeleteDataGrid()
        Dim MyCheck As New CheckBox
        Dim sItem As DataGridItem
        Dim sRet As String

        Dim Sstr As String
        For Each sItem In DataArtList.Items
            MyCheck = sItem.FindControl("ChkSelect")

            If MyCheck.Checked = True Then
                ' Each checked box adds its ToolTip and a '*', so IDs 5 and 9 give "5*9*".
                sRet = MyCheck.ToolTip.ToString
                Sstr = Sstr & sRet & "*"
            End If
        Next
        ' Sstr starts as Nothing, which VB treats as equal to "", so when no box is checked the
        ' user gets an alert and no query runs.
        If Sstr = "" Then
            Response.Write(SkyToolAlertMessage("请选择要删除的记录"))
            Exit Function
        End If
        Dim iRet As Integer
        Dim sIn() As String
        sIn = Sstr.Split("*")

        Sstr = "Delete From SkyEvaluationDetail Where"
        Dim i As Integer
        ' Splitting "5*9*" gives 5, 9 and a trailing empty piece, and stopping at UBound - 1 skips
        ' that piece; Long.Parse throws on a ToolTip that is not a number.
        For i = 0 To UBound(sIn) - 1
            Sstr = Sstr & " ID=" & Long.Parse(sIn(i).ToString.Trim()).ToString & " or"
        Next

        ' Drops the final " or", turning "... ID=5 or ID=9 or" into "... ID=5 or ID=9".
        Sstr = Sstr.Substring(0, Sstr.Length - 3)
        iRet = SkyDataSQLOpr(Sstr)
        If iRet = 0 Then
            SkyLog = "删除指标分组信息成功!"
            Me.LiteralScript.Text = SkyToolAlertShowMess(SkyLog, SkyToolCurrentUrl)
        Else
            SkyLog = "删除指标分组信息失败！"
            Me.LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        SkyLogInfo(SkyLog, "str=" & Sstr.ToString)
    End Function

    Private Sub LnkBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBDelete.Click
        SkyDeleteDataGrid()
    End Sub

    Private Sub LnkBAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LnkBAdd.Click
        Response.Redirect("EvaluationListManage.aspx?UserTypeID=1")
    End Sub

    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        Dim sValue As String
        sValue = Me.drpCourseType.Items(Me.drpCourseType.SelectedIndex).Text.ToString

        Me.LiteralSType.Text = "[" & sValue & "]类型课程-学生评价指标"
        ShowFpage()
    End Sub
End Class
