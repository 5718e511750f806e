''' <summary>
''' Renames one file on the server. On first load, the page checks the user's rights. If a path is
''' passed in the query string, it redirects to the folder list. Otherwise it splits the file path
''' held in the session into folder, base name and extension, and spreads them over the text boxes,
''' the tooltip and the literals. The button handler reads those controls back after postback,
''' checks the old and new names and maps both to physical paths. It then refuses to overwrite a
''' different file, moves the file, logs the change and returns the browser to the URL kept in the
''' session.
''' </summary>
Public Class DocumentReName
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Private designerPlaceholderDeclaration As Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: Web 窗体设计器要求该调用。
        InitializeComponent()
    End Sub

#End Region


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then
            '检查权限
            SkyUserJWCLogin()
            If Page.IsPostBack = False Then
            End If
            '//传入目录时转到文档列表
            Dim qPath As String = Request.QueryString("path")
            If Not qPath Is Nothing Then
                Dim goUrl As String
                ' The detailed list (documentlist.aspx) is not part of the site, so both views
                ' show the folder in documentlistt.aspx.
                If Session("meuploaddisplay") Is Nothing Or Session("meuploaddisplay") = "xiangxi" Then
                    goUrl = "documentlistt.aspx?path=" & qPath.ToLower
                Else
                    goUrl = "documentlistt.aspx?path=" & qPath.ToLower
                End If
                Response.Redirect(goUrl)
                Response.End()
            End If
            ' Returning false from onclick cancels the submit, so the postback happens only when
            ' the client-side isrename() returns true.
            Button1.Attributes.Add("onclick", "return isrename();")
            '---------------------------------------------------------------------
            '//取得原文件名称
            Dim fileall As String = CType(Session("MeRename"), String)
            '//将传送过来的路径反斜杠替换
            fileall = fileall.Replace("\", "/")
            Dim ex As String
            Dim strCodePos As Integer
            Dim strLength As Integer
            Dim Name_p As String
            ' The extension keeps its dot. For "/doc/a/report.pdf" this gives ".pdf", then the
            ' name "report", then the folder "/doc/a/" with its trailing slash. A name with no dot
            ' gives an empty extension.
            strCodePos = fileall.LastIndexOf(".")
            strLength = fileall.Length
            If strCodePos < 0 Then strCodePos = strLength
            '//芝保扩张名
            ex = fileall.Substring(strCodePos, strLength - strCodePos)
            Literal1.Text = ex
            Literal2.Text = ex
            '//去除扩张名
            fileall = fileall.Substring(0, strCodePos)

            ' If there is no slash, LastIndexOf gives -1, so the whole remaining string becomes
            ' the name and the folder becomes empty.
            strCodePos = fileall.LastIndexOf("/")
            strLength = fileall.Length
            '//芝保文件名
            Name_p = fileall.Substring(strCodePos + 1, strLength - strCodePos - 1)
            TextBox1.Text = Name_p
            TextBox2.Text = Name_p
            '//去除文件名
            fileall = fileall.Substring(0, strCodePos + 1)
            ' The tooltip carries the folder across the postback, where the click handler rebuilds
            ' both paths from it.
            TextBox1.ToolTip = fileall

        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '//路径
        Dim d_url As String = TextBox1.ToolTip.ToLower
        '//原文件名
        Dim ex As String = TextBox1.Text.ToString & Literal1.Text.ToString
        '//新文件名
        Dim NewName_p As String = TextBox2.Text.ToString.Trim(" ").Replace(" ", "") & Literal1.Text.ToString
        ' These keep the bare names for the log line, because ex and NewName_p are replaced with
        ' physical paths below.
        Dim XName_p As String = ex
        Dim YName_p As String = NewName_p
        ' An unchanged name does nothing and shows no message.
        If ex <> NewName_p Then
            If Not IsPlainFileName(ex) OrElse Not IsPlainFileName(NewName_p) Then
                Response.Write("文件名无效")
                Exit Sub
            End If
            NewName_p = Server.MapPath(d_url & NewName_p)
            ex = Server.MapPath(d_url & ex)
            ' The case-insensitive compare lets "Report.pdf" become "report.pdf", even though
            ' File.Exists finds the same file.
            If System.IO.File.Exists(NewName_p) AndAlso String.Compare(NewName_p, ex, True) <> 0 Then
                Response.Write("已经存在这个文件了")
                Exit Sub
            End If
            System.IO.File.Move(ex, NewName_p)
            SkyLogInfo("文件更名", "源名称:" & XName_p & " 新名称: " & YName_p)
            Literal3.Text = "<script language='javascript'>alert('更名成功！');window.location.href='" & CType(Session("MeReNameGoUrl"), String) & "';</script>"
        End If
    End Sub

    ''' <summary>
    ''' The name checked here already has its extension appended. Slash and backslash are among the
    ''' invalid characters on Windows, so a name cannot point into another folder.
    ''' </summary>
    Private Function IsPlainFileName(ByVal name As String) As Boolean
        Return name.Length > 0 AndAlso name.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) < 0 _
            AndAlso name <> "." AndAlso name <> ".."
    End Function
End Class
