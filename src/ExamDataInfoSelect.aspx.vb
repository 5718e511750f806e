Imports System.Web.UI.WebControls

''' <summary>
''' Lists the exam items of one sort and type in a ListBox to pick from. Items whose IDs appear in a
''' comma-separated query value are preselected.
''' </summary>
Public Class ExamDataInfoSelect
    Inherits PriteTecSoft

    Protected WithEvents LiteralScript As Literal
    Protected WithEvents LiteralSort As Literal
    Protected WithEvents LiteralNumber As Literal
    Protected WithEvents LiteralType As Literal
    Protected WithEvents ListSelect As ListBox

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    'NOTE: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 此方法调用是 Web 窗体设计器所必需的
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置初始化页的用户代码
        If Not Page.IsPostBack Then ShowListBoxInfo()
    End Sub
    Private Sub ShowListBoxInfo()
        Dim SQLStr, ExamSort, ExamType, ExamNumber, ExamPoint, ExamValue As String
        Dim DBTable, ID, Temp, DBSQL As String
        Dim DBData As DataTable
        ' Query A is the sort and C the type. B is only shown as encoded text, and D lists the IDs
        ' already chosen.
        ExamSort = SkyToolReplaceBadR(Request.QueryString("A"))
        ExamNumber = SkyToolReplaceBadR(Request.QueryString("B"))
        ExamType = SkyToolReplaceBadR(Request.QueryString("C"))
        ExamValue = SkyToolReplaceBadR(Request.QueryString("D"))
        LiteralSort.Text = SkyExamSortName(ExamSort)
        LiteralType.Text = SkyExamItemName(ExamType)
        LiteralNumber.Text = Server.HtmlEncode(ExamNumber)
        ' All three attributes call the same client function, SkyDoSelect.
        ListSelect.Attributes.Add("onClick", "SkyDoSelect();")
        ListSelect.Attributes.Add("onchange", "SkyDoSelect();")
        ListSelect.Attributes.Add("OnSelectedIndexChange", "SkyDoSelect();")
        ' Type and sort are concatenated into the SQL, so a non-numeric value of either stops here
        ' with the list left empty of rows.
        If Not IsNumeric(ExamType) Or Not IsNumeric(ExamSort) Then Exit Sub
        DBTable = "SkyExamData"
        DBSQL = "Select * From " & DBTable & " Where IID=" & ExamType & " And SID=" & ExamSort & " Order By ID Desc"
        DBData = SkyDataCreateDT(DBSQL, DBTable)
        Dim SelectItem As ListItem
        ListSelect.Items.Clear()
        If DBData.Rows.Count <> 0 Then
            For k As Integer = 0 To DBData.Rows.Count - 1
                SelectItem = New ListItem
                ID = CStr(DBData.Rows(k).Item("ID"))
                SelectItem.Value = ID
                ' Each item's text is the ID, SkyExamDot, then DName, and Order By ID Desc puts
                ' the newest first.
                SelectItem.Text = SkyToolDBNull(DBData.Rows(k).Item("ID")) & SkyExamDot & SkyToolDBNull(DBData.Rows(k).Item("DName"))
                ' Wrapping both sides in commas matches whole IDs only. With D = "3,12", ID 12
                ' matches, but ID 1 does not, since ",1," is not in ",3,12,".
                If ("," & ExamValue & ",").IndexOf("," & ID & ",") >= 0 Then
                    SelectItem.Selected = True
                Else
                    SelectItem.Selected = False
                End If
                ListSelect.Items.Add(SelectItem)
            Next
        End If
    End Sub

End Class
