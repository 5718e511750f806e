Imports System.Web
Imports System.Web.SessionState

Partial Public Class [Global]
    Inherits System.Web.HttpApplication

#Region " Component Designer Generated Code "

    ''' <summary>
    ''' ASP.NET may create several Global instances, so this constructor can run more than once;
    ''' one-time setup belongs in Application_Start.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

    ''' <summary>
    ''' These handlers are bound by their names, not by Handles, so renaming one stops it being
    ''' called.
    ''' </summary>
    Public Sub Application_Start(ByVal sender As Object, ByVal e As System.EventArgs)

        ' 在应用程序启动时引发
    End Sub

    Public Sub Session_Start(ByVal sender As Object, ByVal e As System.EventArgs)

        ' 在会话开始时引发
    End Sub

    Public Sub Application_BeginRequest(ByVal sender As Object, ByVal e As System.EventArgs)

        ' 在每个请求开始时引发
        ' The site names its pages and folders in any case, as IIS allowed: on a case-sensitive
        ' file system, send the request to the file whose path matches it ignoring case.
        If IO.File.Exists(Request.PhysicalPath) OrElse IO.Directory.Exists(Request.PhysicalPath) Then Exit Sub
        Dim Found As String = Request.PhysicalApplicationPath
        Dim Url As String = "~"
        For Each Part As String In Request.AppRelativeCurrentExecutionFilePath.Substring(2).Split("/"c)
            If Not IO.Directory.Exists(Found) Then Exit Sub
            Found = IO.Directory.GetFileSystemEntries(Found).FirstOrDefault(Function(Entry) String.Equals(IO.Path.GetFileName(Entry), Part, StringComparison.OrdinalIgnoreCase))
            If Found Is Nothing Then Exit Sub
            Url = Url & "/" & IO.Path.GetFileName(Found)
        Next
        Context.RewritePath(Url, Request.PathInfo, Request.Url.Query.TrimStart("?"c))
    End Sub

    Public Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As System.EventArgs)

        ' 试图使用时引发
    End Sub

    Public Sub Application_Error(ByVal sender As Object, ByVal e As System.EventArgs)

        ' 在出现错误时引发
    End Sub

    ''' <summary>
    ''' Raised only when session state is kept in process.
    ''' </summary>
    Public Sub Session_End(ByVal sender As Object, ByVal e As System.EventArgs)

        ' 在会话结束时引发
    End Sub

    Public Sub Application_End(ByVal sender As Object, ByVal e As System.EventArgs)

        ' 在应用程序结束时引发
    End Sub

End Class
