' On first load only, the page checks the date from SkySoftEndTime, then reads the Skyadmin table
' and fills three literals from its first row. An expired date stops the whole response before any
' database read.
Imports Raldano.Education.Upload
Partial Public Class Index1
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN:  Web 窗体设计器要求该方法的调用
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.Page.IsPostBack = False Then
            RaldanoUserShowInfo()
        End If
    End Sub
    Private Sub RaldanoUserShowInfo()
        '检查是否为假冒注册
        Dim mysj As New DateTime
        mysj = SkySoftEndTime
        ' Response.End ends the request, so once the end time has passed only SkyChinaNoRegInfo is
        ' sent and the literals are never filled.
        If mysj < Now Then
            Response.Write(SkyChinaNoRegInfo)
            Response.End()
            Exit Sub
        End If

        '检查完成
        Dim myDt As DataTable
        Dim mysm As String
        Dim myTableName As String = "Skyadmin"
        mysm = "Select * From " & myTableName

        myDt = New DataTable
        myDt = SkyDataCreateDT(mysm, myTableName)
        ' Only row zero is read; an empty table leaves all three literals at their markup
        ' defaults.
        If myDt.Rows.Count <> 0 Then
            Me.LiteralBQ.Text = SkyToolDBNull(myDt.Rows(0).Item("Sbanquan")) & SkyChinaLink
            ' The Stel column's value becomes the image source path.
            Me.LiteralIMG.Text = "<img src='" & SkyToolDBNull(myDt.Rows(0).Item("Stel")) & "' title='高校教务管理系统'>"

            Me.LiteralTitle.Text = SkyToolDBNull(myDt.Rows(0).Item("SchoolName")) & _
            "" & SkyToolDBNull(myDt.Rows(0).Item("SLIc"))
        End If

        myDt.Dispose()
        myDt = Nothing
    End Sub

End Class
