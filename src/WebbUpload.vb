'文件上传：取得表单中的上传文件并保存。
Imports System.IO

Namespace Global.Sky.Education.Upload

    Public Class WebbUpload

        Private TempPath As String

        '取得表单中名为 Name 的上传文件，没有选择文件时返回 Nothing
        Public Function GetUploadFile(ByVal Name As String) As UploadFile
            ' Files(Name) is Nothing when the form has no file field of that name. An empty
            ' FileName means the field was sent with no file chosen.
            Dim Posted As HttpPostedFile = HttpContext.Current.Request.Files(Name)
            If Posted Is Nothing OrElse Posted.FileName = "" Then Return Nothing
            Return New UploadFile(Posted)
        End Function

        '上传临时目录：ASP.NET 自己缓存请求，这里只记下目录
        Public Sub SetTempPath(ByVal Path As String)
            TempPath = Path
        End Sub

        '上传进度条：ASP.NET 在页面运行前已收完整个请求，没有进度可报
        Public Sub RegisterProgressBar(ByVal Button As System.Web.UI.WebControls.Button)
        End Sub

    End Class

    Public Class UploadFile

        Private Posted As HttpPostedFile

        Public Sub New(ByVal File As HttpPostedFile)
            Posted = File
        End Sub

        '扩展名，如 ".jpg"
        Public ReadOnly Property ExtendName() As String
            Get
                ' The dot is kept and the case is not changed; a name with no extension gives "".
                Return Path.GetExtension(Posted.FileName)
            End Get
        End Property

        '文件大小（字节）
        Public ReadOnly Property FileSize() As Long
            Get
                ' ContentLength is an Integer, widened here to Long.
                Return Posted.ContentLength
            End Get
        End Property

        Public Sub SaveAs(ByVal FileName As String)
            ' HttpPostedFile.SaveAs expects a full path on the server.
            Posted.SaveAs(FileName)
        End Sub

    End Class

End Namespace
