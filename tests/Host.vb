Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' The licence page as the repository's start.sh serves it (nginx and fastcgi-mono-server4 on
''' free 127.0.0.1 ports), from a copy of src/ with its own database made from the shipped schema.
''' </summary>
Public Class Host
    Implements IDisposable

    ''' <summary>
    ''' The temporary copy of src/ that start.sh serves; Dispose deletes the whole directory.
    ''' </summary>
    Public ReadOnly Root As String
    Public ReadOnly BaseUrl As String
    ''' <summary>
    ''' The bash process running start.sh; its output and error lines are gathered in Output, which
    ''' the constructor's exception carries when the page never comes up.
    ''' </summary>
    Private ReadOnly Server As Process
    ''' <summary>
    ''' Filled from two event threads, one per redirected stream, so Record appends under a lock.
    ''' </summary>
    Private ReadOnly Output As New StringBuilder()

    Public Sub New()
        Me.New(False)
    End Sub

    ''' <summary>
    ''' The public constructor, which the collection fixture uses, passes False; only code in this
    ''' assembly can ask for a passive node.
    ''' </summary>
    Friend Sub New(ByVal PassiveNode As Boolean)
        Dim Repo As String = AppDomain.CurrentDomain.BaseDirectory
        ' Climbs from the test binary's folder to the first ancestor holding start.sh. TrimEnd
        ' drops a trailing slash first, since the directory name of "/repo/tests/bin/" is
        ' "/repo/tests/bin" itself, while that of "/repo/tests/bin" is "/repo/tests".
        While Not File.Exists(Path.Combine(Repo, "start.sh"))
            Repo = Path.GetDirectoryName(Repo.TrimEnd("/"c))
        End While

        Root = Path.Combine(Path.GetTempPath(), "licence-page-" & Guid.NewGuid().ToString("N"))
        Run("cp", "-r", Path.Combine(Repo, "src"), Root)
        ' The copied database is removed so no data from the source tree reaches the tests;
        ' ResetDatabase makes it again.
        File.Delete(Path.Combine(Root, "App_Data", "licenses.db"))
        If PassiveNode Then
            Dim Config As String = Path.Combine(Root, "web.config")
            ' Only the exact text key="PassiveNode" value="False" is replaced; if web.config
            ' spells the setting otherwise, the copy stays an active node.
            File.WriteAllText(Config, File.ReadAllText(Config).Replace("key=""PassiveNode"" value=""False""", "key=""PassiveNode"" value=""True"""))
        End If

        ' start.sh serves the page on Port and puts the FastCGI server on Port + 1, which
        ' FreePortPair also checked.
        Dim Port As Integer = FreePortPair()
        BaseUrl = "http://127.0.0.1:" & Port
        Server = New Process()
        Server.StartInfo = New ProcessStartInfo("bash", String.Format("""{0}"" {1} ""{2}""", Path.Combine(Repo, "start.sh"), Port, Root)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        AddHandler Server.OutputDataReceived, AddressOf Record
        AddHandler Server.ErrorDataReceived, AddressOf Record
        Server.Start()
        Server.BeginOutputReadLine()
        Server.BeginErrorReadLine()

        ' Ready when the sign-in stand-in answers.
        Using Client As New HttpClient()
            ' Polls up to 240 times at 500 ms, about two minutes. A 401 means the sign-in module
            ' answered, so the chain down to the application is up; a refused connection comes out
            ' of Result as an AggregateException and counts as not ready.
            For Attempt As Integer = 1 To 240
                Try
                    If Client.GetAsync(BaseUrl & "/admin/licenses/edit.aspx").Result.StatusCode = HttpStatusCode.Unauthorized Then Exit Sub
                Catch ex As AggregateException
                End Try
                ' Stops waiting once start.sh has exited, since the page can then no longer come
                ' up.
                If Server.HasExited Then Exit For
                Threading.Thread.Sleep(500)
            Next
        End Using
        ' A constructor that throws hands back no object to dispose, so the server and the copy
        ' are cleaned up here first.
        Dispose()
        Throw New Exception("start.sh did not serve the page:" & Environment.NewLine & Output.ToString())
    End Sub

    Private Sub Record(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        SyncLock Output
            Output.AppendLine(e.Data)
        End SyncLock
    End Sub

    Public ReadOnly Property Database As String
        Get
            Return Path.Combine(Root, "App_Data", "licenses.db")
        End Get
    End Property

    ''' <summary>
    ''' Makes the database anew from the shipped schema and seed.
    ''' </summary>
    Public Sub ResetDatabase()
        ' Deleting first lets schema.sql, read through sqlite3's .read command, build the tables
        ' and seed rows in a new empty file.
        File.Delete(Database)
        Sql(".read " & Path.Combine(Root, "App_Data", "schema.sql"))
    End Sub

    ''' <summary>
    ''' Runs SQL on the page's database with sqlite3 and returns what it prints.
    ''' </summary>
    Public Function Sql(ByVal Statement As String) As String
        ' sqlite3 prints columns joined by | and each row on its own line, and Run trims the
        ' result, so a row reads like "Trial|5|NULL|KEY-3|TRIAL-1".
        Return Run("sqlite3", Database, Statement)
    End Function

    Private Shared Function Run(ByVal Program As String, ParamArray Arguments() As String) As String
        ' Each argument is quoted, with inner quotes escaped by a backslash, so a SQL statement
        ' with spaces reaches the program as one argument: a"b becomes "a\"b".
        Dim Info As New ProcessStartInfo(Program, String.Join(" ", Arguments.Select(Function(a) """" & a.Replace("""", "\""") & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using Child As Process = Process.Start(Info)
            Dim Text As String = Child.StandardOutput.ReadToEnd()
            Dim Errors As String = Child.StandardError.ReadToEnd()
            Child.WaitForExit()
            ' A nonzero exit code becomes an exception carrying the program's error output, so a
            ' failing cp, sqlite3 or kill fails the test.
            If Child.ExitCode <> 0 Then Throw New Exception(Program & " failed: " & Errors)
            Return Text.Trim()
        End Using
    End Function

    ''' <summary>
    ''' A port whose next port is free as well: start.sh puts the FastCGI server there.
    ''' </summary>
    Private Shared Function FreePortPair() As Integer
        ' Binding port 0 lets the system pick a free port, which is released at once; the next
        ' port is then tried by binding it, and a SocketException sends the loop round for another
        ' pair.
        Do
            Dim Listener As New TcpListener(IPAddress.Loopback, 0)
            Listener.Start()
            Dim Port As Integer = CType(Listener.LocalEndpoint, IPEndPoint).Port
            Listener.Stop()
            Try
                Dim NextListener As New TcpListener(IPAddress.Loopback, Port + 1)
                NextListener.Start()
                NextListener.Stop()
                Return Port
            Catch ex As SocketException
            End Try
        Loop
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The bash process gets a TERM signal and up to ten seconds to exit; the copy is deleted
        ' either way.
        If Not Server.HasExited Then
            Run("kill", "-TERM", Server.Id.ToString())
            Server.WaitForExit(10000)
        End If
        Directory.Delete(Root, True)
    End Sub

End Class

''' <summary>
''' One signed-in browser session on the page: its cookie, its Basic credentials and the last page.
''' </summary>
Public Class Browser

    ''' <summary>
    ''' Redirects are not followed, so tests see the 302 and its Location; the cookie container
    ''' carries the session cookie from Open to PostBack, keeping one session.
    ''' </summary>
    Private ReadOnly Client As HttpClient
    Private ReadOnly BaseUrl As String
    Private Url As String
    Public Html As String

    Public Sub New(ByVal Host As Host, ByVal UserName As String, Optional ByVal Language As String = "en-GB")
        BaseUrl = Host.BaseUrl
        Client = New HttpClient(New HttpClientHandler() With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})
        ' The sign-in module reads only the name before the colon, so any password serves.
        Client.DefaultRequestHeaders.Authorization = New Headers.AuthenticationHeaderValue("Basic", Convert.ToBase64String(Encoding.UTF8.GetBytes(UserName & ":any password")))
        ' Sent as Accept-Language, whose first entry the application reads as the browser's
        ' language when it starts the session.
        Client.DefaultRequestHeaders.Add("Accept-Language", Language)
    End Sub

    Public Function Open(ByVal LicenseType As String) As HttpResponseMessage
        Url = BaseUrl & "/admin/licenses/edit.aspx?LicenseType=" & Uri.EscapeDataString(LicenseType)
        Return Keep(Client.GetAsync(Url).Result)
    End Function

    ''' <summary>
    ''' Posts the last page's form back as a browser does (hidden fields and enabled boxes), with
    ''' the boxes named in Changes ("Name=Value") changed, as a click on EventTarget.
    ''' </summary>
    Public Function PostBack(ByVal EventTarget As String, ParamArray Changes() As String) As HttpResponseMessage
        Dim Form As New Dictionary(Of String, String)
        ' Every input tag except disabled ones, as a browser would post; a later field with the
        ' same name overwrites an earlier one.
        For Each Input As Match In Regex.Matches(Html, "<input ([^>]*)>")
            If Not Input.Value.Contains("disabled=") Then Form(Attribute(Input.Value, "name")) = Attribute(Input.Value, "value")
        Next
        ' Textarea content is taken after its leading whitespace and HTML-decoded; Singleline lets
        ' it span lines.
        For Each Area As Match In Regex.Matches(Html, "<textarea [^>]*name=""([^""]*)""[^>]*>\s*(.*?)</textarea>", RegexOptions.Singleline)
            Form(Area.Groups(1).Value) = WebUtility.HtmlDecode(Area.Groups(2).Value)
        Next
        ' ASP.NET raises the postback event of the control named in this field.
        Form("__EVENTTARGET") = EventTarget
        For Each Change As String In Changes
            ' The name ends at the first =, and the value is everything after it, so "Key=a=b"
            ' posts a=b under Key.
            Form(Change.Split("="c)(0)) = Change.Substring(Change.IndexOf("="c) + 1)
        Next
        Return Keep(Client.PostAsync(Url, New FormUrlEncodedContent(Form)).Result)
    End Function

    ''' <summary>
    ''' The rendered tag of the control with this id.
    ''' </summary>
    Public Function Tag(ByVal Id As String) As String
        ' The first tag carrying the id, or Nothing when none is rendered, which tests use to show
        ' that a control is absent.
        Dim Found As Match = Regex.Match(Html, "<[a-z]+ [^>]*id=""" & Id & """[^>]*>")
        Return If(Found.Success, Found.Value, Nothing)
    End Function

    Public Function Value(ByVal Id As String) As String
        Return Attribute(Tag(Id), "value")
    End Function

    Private Shared Function Attribute(ByVal Element As String, ByVal Name As String) As String
        ' An absent attribute gives an empty string.
        Return WebUtility.HtmlDecode(Regex.Match(Element, "\b" & Name & "=""([^""]*)""").Groups(1).Value)
    End Function

    Private Function Keep(ByVal Response As HttpResponseMessage) As HttpResponseMessage
        Html = Response.Content.ReadAsStringAsync().Result
        Return Response
    End Function

End Class
