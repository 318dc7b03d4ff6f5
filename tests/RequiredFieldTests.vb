Imports System.IO
Imports System.Net.WebSockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Xunit

''' <summary>
''' The required fields stop Save only in a browser: the page in headless Chromium, driven over its
''' DevTools protocol.
''' </summary>
<Collection("Licence page")>
Public Class RequiredFieldTests

    Private ReadOnly Site As Host

    ''' <summary>
    ''' Shares the collection's Host with the licence page tests and reseeds its database before the
    ''' test.
    ''' </summary>
    Public Sub New(ByVal Site As Host)
        Me.Site = Site
        Site.ResetDatabase()
    End Sub

    <Fact>
    Public Sub EmptyRequiredFieldStopsSaveWithTheSummaryMessageBox()
        Using Chrome As New Chromium()
            ' Network.enable comes first; the extra header then goes with every request, so the
            ' sign-in module takes the page's requests as admin.
            Chrome.Send("Network.enable", "{}")
            Chrome.Send("Network.setExtraHTTPHeaders", "{""headers"":{""Authorization"":""Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes("admin:any")) & """}}")
            Chrome.Send("Page.navigate", "{""url"":""" & Site.BaseUrl & "/admin/licenses/edit.aspx?LicenseType=Annual%20Support""}")
            ' Page_Validators is defined once ASP.NET's client validation script has run, so the
            ' form is ready to be driven.
            Chrome.WaitFor("typeof Page_Validators")

            ' Replacing alert stores the message in window.shown instead of opening a dialog; the
            ' three steps run as one comma expression in a single evaluation.
            Chrome.Evaluate("window.alert = function (m) { window.shown = m; }, document.getElementById('RegistrationName').value = '', document.getElementById('SaveButton').click()")

            Assert.Contains("Registration Name is a required field", Chrome.WaitFor("window.shown"))
            ' A postback that validation failed to stop has a second to reach the server; the
            ' seeded name Trial must still be stored.
            Thread.Sleep(1000)
            Assert.Equal("Trial", Site.Sql("SELECT RegistrationName FROM Licenses WHERE LicenseType = 'Annual Support'"))
        End Using
    End Sub

End Class

''' <summary>
''' Debian's headless Chromium with one page, and the DevTools protocol connection to that page.
''' </summary>
Public Class Chromium
    Implements IDisposable

    Private ReadOnly Browser As Process
    ''' <summary>
    ''' A fresh profile folder for each browser, into which Chromium writes DevToolsActivePort.
    ''' </summary>
    Private ReadOnly Profile As String = Path.Combine(Path.GetTempPath(), "chromium-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Socket As New ClientWebSocket()
    ''' <summary>
    ''' Raised by each Send so that an answer can be matched to its command by id.
    ''' </summary>
    Private LastId As Integer

    Public Sub New()
        ' Port 0 lets Chromium choose its debugging port, which it writes as the first line of
        ' DevToolsActivePort in the profile.
        Browser = Process.Start(New ProcessStartInfo("chromium", "--headless --no-sandbox --disable-gpu --disable-quic --no-first-run --disable-background-networking --disable-component-update --disable-sync --remote-debugging-port=0 --user-data-dir=" & Profile & " about:blank") With {
            .UseShellExecute = False, .RedirectStandardError = True})
        Browser.BeginErrorReadLine()
        Dim PortFile As String = Path.Combine(Profile, "DevToolsActivePort")
        ' Waits up to 100 times 200 ms for the file to hold a complete first line.
        For Attempt As Integer = 1 To 100
            If File.Exists(PortFile) AndAlso File.ReadAllText(PortFile).Contains(vbLf) Then Exit For
            Thread.Sleep(200)
        Next
        Dim Port As String = File.ReadAllLines(PortFile)(0)
        ' The first webSocketDebuggerUrl in the target list is the debugging connection of the
        ' about:blank page.
        Dim Pages As String = New Net.WebClient().DownloadString("http://127.0.0.1:" & Port & "/json/list")
        Socket.ConnectAsync(New Uri(Regex.Match(Pages, """webSocketDebuggerUrl"":\s*""([^""]+)""").Groups(1).Value), CancellationToken.None).Wait()
    End Sub

    ''' <summary>
    ''' Sends a command and returns its answer, passing over the events that come before it.
    ''' </summary>
    Public Function Send(ByVal Method As String, ByVal Parameters As String) As String
        LastId += 1
        Dim Message As Byte() = Encoding.UTF8.GetBytes("{""id"":" & LastId & ",""method"":""" & Method & """,""params"":" & Parameters & "}")
        Socket.SendAsync(New ArraySegment(Of Byte)(Message), WebSocketMessageType.Text, True, CancellationToken.None).Wait()
        Do
            Dim Answer As New MemoryStream()
            ' A message may arrive in several frames, which are appended from a 64 KiB buffer
            ' until EndOfMessage; each receive waits at most 30 seconds.
            Dim Buffer(65535) As Byte
            Dim Part As WebSocketReceiveResult
            Do
                Part = Socket.ReceiveAsync(New ArraySegment(Of Byte)(Buffer), New CancellationTokenSource(30000).Token).Result
                Answer.Write(Buffer, 0, Part.Count)
            Loop Until Part.EndOfMessage
            Dim Text As String = Encoding.UTF8.GetString(Answer.ToArray())
            ' Answers begin with their id while events begin with method and are passed over; for
            ' id 3 the answer starts {"id":3,.
            If Text.StartsWith("{""id"":" & LastId & ",") Then Return Text
        Loop
    End Function

    ''' <summary>
    ''' The page's value of a script expression, as a string.
    ''' </summary>
    Public Function Evaluate(ByVal Expression As String) As String
        ' String(...) makes every result a string, so undefined comes back as "undefined";
        ' backslashes and quotes are escaped to keep the expression inside the JSON string.
        Dim Answer As String = Send("Runtime.evaluate", "{""expression"":""String(" & Expression.Replace("\", "\\").Replace("""", "\""") & ")"",""returnByValue"":true}")
        ' Regex.Unescape turns the backslash escapes of the JSON value back into characters.
        Return Regex.Unescape(Regex.Match(Answer, """value"":""((?:[^""\\]|\\.)*)""").Groups(1).Value)
    End Function

    ''' <summary>
    ''' Waits until a script expression is defined in the page, and returns its value.
    ''' </summary>
    Public Function WaitFor(ByVal Expression As String) As String
        ' At least ten seconds in all; an empty string also counts as not yet defined, and the
        ' "undefined" returned at the end makes the caller's assertion fail.
        For Attempt As Integer = 1 To 100
            Dim Value As String = Evaluate(Expression)
            If Value <> "undefined" AndAlso Value <> "" Then Return Value
            Thread.Sleep(100)
        Next
        Return "undefined"
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Socket.Dispose()
        Browser.Kill()
        Browser.WaitForExit(10000)
        ' Chromium's helper processes may still be writing to the profile for a moment.
        For Attempt As Integer = 1 To 50
            Try
                Directory.Delete(Profile, True)
                Exit For
            Catch ex As IOException
                Thread.Sleep(100)
            End Try
        Next
    End Sub

End Class
