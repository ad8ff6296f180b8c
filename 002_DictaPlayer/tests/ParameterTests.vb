Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Tests the version comparison used for update checks and the detection of files in use.
''' </summary>
Public Class ParameterTests
    ''' <summary>
    ''' The first differing numeric part decides. A version with more parts, such as 1.2.1 against
    ''' 1.2, does not count as newer, and a non-numeric part like x makes the result False.
    ''' </summary>
    <Theory>
    <InlineData("1.2.9", "1.3.0", True)>
    <InlineData("1.3.0", "1.2.9", False)>
    <InlineData("1.2.3", "1.2.3", False)>
    <InlineData("1.2", "1.2.1", False)>
    <InlineData("1.2.3", "1.2", False)>
    <InlineData("1.2", "1.x", False)>
    Public Sub UpdateVersion_isGreaterLetsTheFirstDifferingPartDecide(Programm As String, Update As String, Neuer As Boolean)
        Assert.Equal(Neuer, Parameter.UpdateVersion_isGreater(Programm, Update))
    End Sub

    <Fact>
    Public Sub DateiInBenutzungIsTrueForALockedOrMissingFile()
        ' GetTempFileName creates an empty file, so this first check sees a free, existing file.
        Dim Datei = Path.GetTempFileName()
        Assert.False(Parameter.DateiInBenutzung(Datei))
        ' No sharing is allowed while this stream is open, so any other open fails until it is
        ' disposed.
        Using New FileStream(Datei, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Assert.True(Parameter.DateiInBenutzung(Datei))
        End Using
        Assert.False(Parameter.DateiInBenutzung(Datei))
        ' A missing file also counts as in use, which is why Datei_Öffnen also checks File.Exists
        ' to end its wait.
        Assert.True(Parameter.DateiInBenutzung(Datei & ".fehlt"))
    End Sub
End Class

''' <summary>
''' WebClientProcessor against an HttpListener on 127.0.0.1 that asks for Basic credentials and
''' answers each request with what it received.
''' </summary>
Public Class WebClientProcessorTests
    Implements IDisposable

    ''' <summary>
    ''' With Basic authentication, each request's Context.User carries the user name and password
    ''' that the client sent.
    ''' </summary>
    Private ReadOnly Listener As New HttpListener With {.AuthenticationSchemes = AuthenticationSchemes.Basic}
    Private ReadOnly Adresse As String

    Public Sub New()
        ' Port 0 makes the system pick a free port; it is freed again so that the HttpListener can
        ' register its prefix on it.
        Dim Frei As New TcpListener(IPAddress.Loopback, 0)
        Frei.Start()
        Adresse = "http://127.0.0.1:" & CType(Frei.LocalEndpoint, IPEndPoint).Port & "/"
        Frei.Stop()
        Listener.Prefixes.Add(Adresse)
        Listener.Start()
        ' The answering loop runs in the background, so the tests can send requests synchronously
        ' on their own thread.
        Threading.Tasks.Task.Run(AddressOf Antworten)
    End Sub

    Private Sub Antworten()
        Do While Listener.IsListening
            Dim Context As HttpListenerContext
            Try
                ' GetContext blocks until a request arrives; Listener.Close in Dispose makes it
                ' throw HttpListenerException, which ends the loop.
                Context = Listener.GetContext()
            Catch ex As HttpListenerException
                Return
            End Try
            Dim Anmeldung = CType(Context.User.Identity, HttpListenerBasicIdentity)
            Dim Inhalt = New StreamReader(Context.Request.InputStream).ReadToEnd()
            ' The answer lists method, content type, user, password and body, separated by |, so a
            ' single string comparison checks everything the client sent.
            Dim Antwort = Encoding.UTF8.GetBytes(String.Join("|", Context.Request.HttpMethod, Context.Request.ContentType, Anmeldung.Name, Anmeldung.Password, Inhalt))
            ' The path /fehler gives status 500, so the error handling can be tested at the same
            ' address.
            Context.Response.StatusCode = If(Context.Request.Url.AbsolutePath = "/fehler", 500, 200)
            Context.Response.OutputStream.Write(Antwort, 0, Antwort.Length)
            Context.Response.Close()
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Close()
    End Sub

    <Fact>
    Public Sub GetPutAndPostSendTheJsonBodyAndTheCredentials()
        Dim Client As New WebClientProcessor("benutzer", "geheim")
        Dim Json = "{""a"":1}"

        Dim Antwort = Client.HttpAction(Adresse, HttpMethod.Get)
        Assert.True(Antwort.Success)
        ' Even a GET without a body sends application/json as its content type, and the body part
        ' after the last | stays empty.
        Assert.Equal("GET|application/json|benutzer|geheim|", Antwort.ReturnedString)
        Assert.Equal("PUT|application/json|benutzer|geheim|" & Json, Client.HttpAction(Adresse, HttpMethod.Put, Json).ReturnedString)
        Assert.Equal("POST|application/json|benutzer|geheim|" & Json, Client.HttpAction(Adresse, HttpMethod.Post, Json).ReturnedString)
    End Sub

    <Fact>
    Public Sub AnErrorStatusGivesNoSuccessAndKeepsTheExceptionAndTheBody()
        Dim Antwort = New WebClientProcessor("benutzer", "geheim").HttpAction(Adresse & "fehler", HttpMethod.Get)

        Assert.False(Antwort.Success)
        ' On an error status, Exception holds the WebException together with its response, and
        ' ReturnedString still holds the body of that response.
        Assert.Equal(HttpStatusCode.InternalServerError, CType(CType(Antwort.Exception, WebException).Response, HttpWebResponse).StatusCode)
        Assert.Equal("GET|application/json|benutzer|geheim|", Antwort.ReturnedString)
    End Sub
End Class
