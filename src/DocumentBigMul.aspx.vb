Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports Sky.Education.Data
Imports Sky.Education.Upload
Imports Sky.Education.Upload.WebbUpload
Imports System.IO

''' <summary>
''' Page that takes up to ten posted files, names and checks each one, saves the accepted ones under
''' the folder in Session("MeUpLoadPath") and reports one line per slot in ListBox1.
''' </summary>
Public Class DocumentBigMul
    Inherits PriteTecSoft
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '此调用是 Web 窗体设计器所必需的。
        InitializeComponent()
    End Sub

#Region " Web 窗体设计器生成的代码 "
    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub
    Protected WithEvents BtnUpBig As System.Web.UI.WebControls.Button
    Protected WithEvents LitScript As System.Web.UI.WebControls.Literal
    Protected WithEvents LiteralCss As System.Web.UI.WebControls.Literal
    Protected WithEvents ChkRName As System.Web.UI.WebControls.CheckBox
    Protected WithEvents TxtName As System.Web.UI.WebControls.TextBox
    Protected WithEvents File1 As System.Web.UI.HtmlControls.HtmlInputFile
    Protected WithEvents File2 As System.Web.UI.HtmlControls.HtmlInputFile
    Protected WithEvents File3 As System.Web.UI.HtmlControls.HtmlInputFile
    Protected WithEvents File4 As System.Web.UI.HtmlControls.HtmlInputFile
    Protected WithEvents File5 As System.Web.UI.HtmlControls.HtmlInputFile
    Protected WithEvents File6 As System.Web.UI.HtmlControls.HtmlInputFile
    Protected WithEvents File7 As System.Web.UI.HtmlControls.HtmlInputFile
    Protected WithEvents File8 As System.Web.UI.HtmlControls.HtmlInputFile
    Protected WithEvents File9 As System.Web.UI.HtmlControls.HtmlInputFile
    Protected WithEvents File10 As System.Web.UI.HtmlControls.HtmlInputFile
    Protected WithEvents ListBox1 As System.Web.UI.WebControls.ListBox
    Protected WithEvents TxtName1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtName2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtName3 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtName4 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtName5 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtName6 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtName7 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtName8 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtName9 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtName10 As System.Web.UI.WebControls.TextBox

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object
#End Region

    ''' <summary>
    ''' SkyUserJWCLogin runs on every request, the upload postback included; SkySQLErrorInit runs
    ''' only on the first load.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置清理页面的用户代码
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
        End If
    End Sub

    ''' <summary>
    ''' Clearing first keeps the list to this click's results; slot A pairs input FileA with text
    ''' box TxtNameA, for A from 1 to 10.
    ''' </summary>
    Private Sub BtnUpBig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpBig.Click
        Me.ListBox1.Items.Clear()
        For A As Integer = 1 To 10
            Me.UpLoadInfoall("File" & A.ToString, A)

        Next
    End Sub
    ''' <summary>
    ''' Builds the target name, then saves the file only when its extension is allowed and its size
    ''' fits, adding "N:message" to ListBox1. Any exception is caught by the outer Try, so that slot
    ''' then gets no list line.
    ''' </summary>
    Public Function UpLoadInfoall(ByVal InputFName As String, ByVal N As Integer)
        Try
            Dim FileNameX As String, NewFullFileName As String
            Dim NewPath As String
            Dim Restr As String

            Dim UpLSize As Long
            Dim strNewFile As String
            Dim Upfsize As Long

            Dim TxtNewName As System.Web.UI.WebControls.TextBox
            Dim TxtNN As String
            TxtNN = "TxtName" & N.ToString
            Dim LI As System.Web.UI.WebControls.ListItem
            Dim MyWebbUpload As New Sky.Education.Upload.WebbUpload()
            Dim MyUploadFile As Sky.Education.Upload.UploadFile = MyWebbUpload.GetUploadFile(InputFName)
            Dim TypeWWW As String = MyUploadFile.ExtendName '获取文件的扩展名

            Dim AE() As String
            ' The text after the first dot is taken as the extension: ".JPG" splits into {"",
            ' "JPG"}, so AE(1).ToLower is "jpg".
            AE = TypeWWW.Split(".")
            Dim TempPath As String = System.IO.Path.Combine(MapPath("/"), "UpLoad")
            Dim UpPath As String
            UpPath = Server.MapPath(Session("MeUpLoadPath"))

            FileNameX = Me.SkyToolNowStr.ToString & N.ToString & "." & AE(1).ToLower
            TxtNewName = New TextBox
            ' Unchecked means the name typed in TxtName N is used, minus % # @ ! and *; if that
            ' control is missing, the caught exception keeps the default name built above.
            If ChkRName.Checked = False Then
                Try
                    TxtNewName = Me.FindControl(TxtNN)
                    FileNameX = TxtNewName.Text.ToString.Replace("%", "").Replace("#", "").Replace("@", "").Replace("!", "").Replace("*", "")

                Catch ex As Exception

                End Try
            Else
                FileNameX = Me.SkyToolNowStr.ToString.ToLower & N.ToString & "." & AE(1).ToLower
            End If

            ' Slashes become backslashes so GetFileName keeps only the last segment: "a/b c.doc"
            ' loses its space here, then becomes "bc.doc".
            FileNameX = FileNameX.Replace(" ", "")
            FileNameX = System.IO.Path.GetFileName(FileNameX.Replace("/", "\"))
            ' The extension is appended when missing, compared without case: "report" becomes
            ' "report.doc", "Report.DOC" is kept, and an empty name stays empty.
            If FileNameX <> "" AndAlso Not FileNameX.ToLower.EndsWith("." & AE(1).ToLower) Then
                FileNameX = FileNameX & "." & AE(1).ToLower
            End If
            NewFullFileName = System.IO.Path.Combine(UpPath, FileNameX)


            MyWebbUpload.SetTempPath(TempPath)

            ' Both values are in kilobytes; FileSize / 1024 is a Double rounded to a whole Long on
            ' assignment, halves going to even, so 1536 bytes gives 2 and 2560 bytes also gives 2.
            UpLSize = 10240 '//设置限定文件大小的外部存储
            Upfsize = MyUploadFile.FileSize / 1024 '获得上传文件大小
            Dim chks As String
            chks = "|rar|zip|doc|xls|chm|hlp|cur|swf|rm|mp3|wav|mid|midi|ra|avi|mpg|mpeg|asf|asx|wma|mov|ram|gif|jpg|jpeg|bmp|cert"
            ' The surrounding pipes make only whole entries match: "jpg" finds "|jpg|", while "jp"
            ' or an empty extension matches nothing.
            If (chks & "|").IndexOf("|" & AE(1).ToLower & "|") < 0 Then

                Restr = "不支持的文件格式\n系统只支持：" & chks.ToLower
            Else

                ' Only a rounded size above 10240 is refused; exactly 10240 is saved.
                If UpLSize < Upfsize Then
                    Restr = "上传文件长过您的空间可以保存的大小，保存失败！"
                Else

                    ' The log entry is written only after SaveAs returns.
                    MyUploadFile.SaveAs(NewFullFileName)
                    Restr = "文件上传成功！文件名称为:" & FileNameX & "文件大小为:" & Upfsize.ToString & "k 上传时间:" & Now.ToString
                    Me.SkyLogInfo("文件上传", Restr)

                End If
            End If
            LI = New System.Web.UI.WebControls.ListItem()
            LI.Text = N.ToString & ":" & Restr

            Me.ListBox1.Items.Add(LI)
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Builds a script calling UpJsOpr with Strok in single quotes and IsS lowercased as a bare
    ''' argument: ("Done","True") yields UpJsOpr('Done',true);.
    ''' </summary>
    Public Function ShowMessAdd(ByVal Strok As String, ByVal IsS As String)
        Dim LableStr As String
        LableStr = String.Concat(LableStr, "<Script Language=JavaScript>", vbCr)
        LableStr = String.Concat(LableStr, "UpJsOpr('" & Strok & "'," & IsS.ToLower & ");", vbCr)

        LableStr = String.Concat(LableStr, "</" + "Script>", vbCr)
        Return LableStr
    End Function

    ''' <summary>
    ''' On each load of the upload button a new WebbUpload registers its progress bar on that
    ''' button.
    ''' </summary>
    Private Sub BtnUpBig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpBig.Load
        Dim up As New WebbUpload
        Dim T As System.Web.UI.WebControls.Button
        T = sender
        up.RegisterProgressBar(T)
    End Sub
End Class
