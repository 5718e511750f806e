Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

'Starts the site the way the README does (start.sh: nginx and mono-fastcgi-server4) on a free port,
'over a copy of the web root with a fresh database, once for all the tests of the "Site" collection.
Public Class SiteFixture
    Implements IDisposable

    Public ReadOnly BaseUrl As String
    Public ReadOnly WebRoot As String
    Private ReadOnly Work As String
    Private ReadOnly Host As Process

    Public Sub New()
        ' Four levels up from the test output directory, where src and start.sh are expected.
        Dim Top As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))
        ' A GUID-named temp folder keeps each run's copy separate.
        Work = Path.Combine(Path.GetTempPath(), "pritetec-" & Guid.NewGuid().ToString("N"))
        WebRoot = Path.Combine(Work, "site")
        Directory.CreateDirectory(Work)
        ' WebRoot does not exist yet, so cp creates it as the copy of src.
        Run("cp", "-r " & Path.Combine(Top, "src") & " " & WebRoot)
        File.Delete(Path.Combine(WebRoot, "App_Data/lanvevan.db"))
        ' Binding to port 0 lets the system pick a free port; stopping the listener frees it for
        ' the server, as in FreePort.
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        Dim Port As Integer = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Listener.Stop()
        BaseUrl = "http://127.0.0.1:" & Port
        ' setsid puts start.sh in a new session whose process group id is its own pid, which
        ' Dispose relies on to stop the whole group.
        Dim Start As New ProcessStartInfo("setsid", Path.Combine(Top, "start.sh")) With {.UseShellExecute = False}
        Start.EnvironmentVariables("PORT") = Port.ToString
        Start.EnvironmentVariables("FCGI_PORT") = FreePort().ToString
        Start.EnvironmentVariables("WEB_ROOT") = WebRoot
        Start.EnvironmentVariables("RUN_DIR") = Path.Combine(Work, "run")
        Start.EnvironmentVariables("NO_BUILD") = "1"
        Host = Process.Start(Start)
        Dim Client As New SiteClient(BaseUrl)
        ' Polls up to 240 times a second apart; any exception counts as not ready and the first
        ' successful GET ends the wait.
        For I As Integer = 1 To 240
            Try
                Client.Get("/admin/skyLogin.aspx")
                Exit For
            Catch ex As Exception
                Threading.Thread.Sleep(1000)
            End Try
        Next
    End Sub

    Private Shared Function FreePort() As Integer
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        FreePort = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Listener.Stop()
    End Function

    Private Shared Sub Run(ByVal Command As String, ByVal Arguments As String)
        Process.Start(New ProcessStartInfo(Command, Arguments) With {.UseShellExecute = False}).WaitForExit()
    End Sub

    '以某种身份登录后的客户端
    Public Function Login(ByVal UserType As String, ByVal User As String, ByVal Pwd As String) As SiteClient
        Dim Client As New SiteClient(BaseUrl)
        ' The GET loads the login page so Post resubmits its hidden fields with the credentials.
        Client.Get("/admin/skyLogin.aspx")
        Client.Post("/admin/skyLogin.aspx", "RadUserType", UserType, "TxtUser", User, "TxtPwd", Pwd, "BtnLogin", "登录")
        Return Client
    End Function

    '直接在测试数据库上执行SQL（sqlite3），返回输出
    Public Function Sql(ByVal Statement As String) As String
        Dim Info As New ProcessStartInfo("sqlite3", Path.Combine(WebRoot, "App_Data/lanvevan.db")) With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Using Sqlite As Process = Process.Start(Info)
            ' Closing stdin ends sqlite3 input; output is read fully before WaitForExit so a full
            ' pipe cannot block.
            Sqlite.StandardInput.WriteLine(Statement)
            Sqlite.StandardInput.Close()
            Sql = Sqlite.StandardOutput.ReadToEnd().Trim()
            Sqlite.WaitForExit()
        End Using
    End Function

    Public Function LoginAdmin() As SiteClient
        Return Login("3", "admin", "admin")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The negative id signals the whole process group started via setsid, then the copy is
        ' deleted.
        Run("kill", "-TERM -- -" & Host.Id)
        Host.WaitForExit()
        Directory.Delete(Work, True)
    End Sub

End Class

''' <summary>
''' xUnit builds one SiteFixture for all test classes in the "Site" collection and disposes it after
''' they finish.
''' </summary>
<CollectionDefinition("Site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of SiteFixture)
End Class
