Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

'A browser for the tests: keeps cookies, follows redirects, and posts WebForms postbacks with the
'hidden fields (__VIEWSTATE ...) of the page it got last.
Public Class SiteClient

    ''' <summary>
    ''' Paths not starting with "http" are appended to this, e.g. "/admin/skyLogin.aspx".
    ''' </summary>
    Private ReadOnly BaseUrl As String
    ''' <summary>
    ''' Shared by every request of this client, so a session cookie from one response goes with the
    ''' next.
    ''' </summary>
    Private ReadOnly Cookies As New CookieContainer
    ''' <summary>
    ''' Last response body; Post and PostFiles take hidden inputs from it.
    ''' </summary>
    Public Html As String = ""
    ''' <summary>
    ''' Final address after redirects; PostBack posts to its path and query, so it needs a prior
    ''' request.
    ''' </summary>
    Public Url As String = ""
    Public ContentType As String = ""

    Public Sub New(ByVal Base As String)
        BaseUrl = Base
    End Sub

    Public Function [Get](ByVal Path As String) As String
        Return Send(Path, Nothing)
    End Function

    '提交表单：Fields 为 名称, 值, 名称, 值 …；页面上的隐藏字段一并提交
    Public Function Post(ByVal Path As String, ByVal ParamArray Fields() As String) As String
        Dim Form As New List(Of String)
        ' Only inputs with attributes in exactly this order are matched; values are HTML-decoded,
        ' then percent-encoded.
        For Each M As Match In Regex.Matches(Html, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            ' Fields is scanned whole, values included, so a hidden field is dropped whenever its
            ' name occurs in it, letting callers override it.
            If Array.IndexOf(Fields, M.Groups(1).Value) < 0 Then Form.Add(M.Groups(1).Value & "=" & Uri.EscapeDataString(WebUtility.HtmlDecode(M.Groups(2).Value)))
        Next
        For I As Integer = 0 To Fields.Length - 2 Step 2
            Form.Add(Uri.EscapeDataString(Fields(I)) & "=" & Uri.EscapeDataString(Fields(I + 1)))
        Next
        Return Send(Path, String.Join("&", Form))
    End Function

    '回发到同一页面，如 LinkButton：Target 为控件的 name
    Public Function PostBack(ByVal Target As String, ByVal ParamArray Fields() As String) As String
        Dim All As New List(Of String)(Fields)
        ' Appended after the caller's fields, so Post skips the page's own event fields instead of
        ' sending them twice.
        All.AddRange({"__EVENTTARGET", Target, "__EVENTARGUMENT", ""})
        Return Post(New Uri(Url).PathAndQuery, All.ToArray)
    End Function

    '上传文件（multipart/form-data）：Files 为 控件名, 文件名, 内容 …；Fields 与隐藏字段同 Post
    Public Function PostFiles(ByVal Path As String, ByVal Files() As String, ByVal ParamArray Fields() As String) As String
        ' The GUID makes the boundary unlikely to occur in any part's content.
        Dim Boundary As String = "----SiteClient" & Guid.NewGuid().ToString("N")
        Dim Body As New StringBuilder
        ' A non-null FileName adds a filename and an octet-stream type; values go in unescaped.
        Dim Part = Sub(Name As String, FileName As String, Value As String)
                       Body.Append("--" & Boundary & vbCrLf & "Content-Disposition: form-data; name=""" & Name & """")
                       If FileName IsNot Nothing Then Body.Append("; filename=""" & FileName & """" & vbCrLf & "Content-Type: application/octet-stream")
                       Body.Append(vbCrLf & vbCrLf & Value & vbCrLf)
                   End Sub
        For Each M As Match In Regex.Matches(Html, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            If Array.IndexOf(Fields, M.Groups(1).Value) < 0 Then Part(M.Groups(1).Value, Nothing, WebUtility.HtmlDecode(M.Groups(2).Value))
        Next
        For I As Integer = 0 To Fields.Length - 2 Step 2
            Part(Fields(I), Nothing, Fields(I + 1))
        Next
        ' Files come in threes: control name, file name, content; an incomplete trailing group is
        ' ignored.
        For I As Integer = 0 To Files.Length - 3 Step 3
            Part(Files(I), Files(I + 1), Files(I + 2))
        Next
        Body.Append("--" & Boundary & "--" & vbCrLf)
        Dim Request As HttpWebRequest = WebRequest.Create(If(Path.StartsWith("http"), Path, BaseUrl & Path))
        Request.CookieContainer = Cookies
        Request.Timeout = 300000
        Request.Method = "POST"
        Request.ContentType = "multipart/form-data; boundary=" & Boundary
        Dim Bytes As Byte() = Encoding.UTF8.GetBytes(Body.ToString)
        Using Stream As Stream = Request.GetRequestStream()
            Stream.Write(Bytes, 0, Bytes.Length)
        End Using
        ' Unlike Send, ContentType is not updated and a WebException is not wrapped.
        Using Response As HttpWebResponse = Request.GetResponse()
            Html = Read(Response)
            Url = Response.ResponseUri.ToString
        End Using
        Return Html
    End Function

    Private Function Send(ByVal Path As String, ByVal Body As String) As String
        Dim Request As HttpWebRequest = WebRequest.Create(If(Path.StartsWith("http"), Path, BaseUrl & Path))
        Request.CookieContainer = Cookies
        Request.Timeout = 300000
        ' Nothing means GET; any other body, even empty, makes a urlencoded POST.
        If Body IsNot Nothing Then
            Request.Method = "POST"
            Request.ContentType = "application/x-www-form-urlencoded"
            Dim Bytes As Byte() = Encoding.UTF8.GetBytes(Body)
            Using Stream As Stream = Request.GetRequestStream()
                Stream.Write(Bytes, 0, Bytes.Length)
            End Using
        End If
        Try
            Using Response As HttpWebResponse = Request.GetResponse()
                Html = Read(Response)
                Url = Response.ResponseUri.ToString
                ContentType = Response.ContentType
            End Using
        Catch ex As WebException When ex.Response IsNot Nothing
            Throw New Exception(ex.Message & " " & Path & vbLf & Read(ex.Response), ex)
        End Try
        Return Html
    End Function

    Private Shared Function Read(ByVal Response As WebResponse) As String
        ' Decodes as UTF-8 whatever charset the server declares.
        Using Reader As New StreamReader(Response.GetResponseStream(), Encoding.UTF8)
            Return Reader.ReadToEnd()
        End Using
    End Function

End Class

Public Module SitePage

    '页面弹出的提示文字（window.alert）
    Public Function Alert(ByVal Html As String) As String
        ' Returns the first matching alert text, or an empty string when none matches.
        Return Regex.Match(Html, "window\.alert\('lanvevan教务管理系统提示您:(.*?)'\);").Groups(1).Value
    End Function

End Module
