''' <summary>The built site with a fixture page, in a temporary folder served by ./start.</summary>
Public Class Site
    Implements IDisposable

    ''' <summary>
    ''' Builds a copy of the site in a temporary folder, starts it through ./start on a free
    ''' loopback port, and lets tests fetch loggedout.aspx after seeding the session. The
    ''' constructor copies src, adds set.aspx, picks the port, starts the server and polls until
    ''' set.aspx answers. LoggedOut seeds the session through set.aspx and then reads the page with
    ''' the same client. LoggedOutTests shares one Site among its tests as an xUnit class fixture,
    ''' and Dispose stops the server and deletes the folder.
    ''' </summary>
    Private ReadOnly Folder As String = Directory.CreateTempSubdirectory().FullName
    Private ReadOnly Server As Process
    Public ReadOnly Address As Uri

    Public Sub New()
        Dim root = AppContext.BaseDirectory
        ' Walks up from the test binaries, one parent at a time, until it reaches the folder that
        ' holds start.
        Do Until File.Exists(Path.Combine(root, "start"))
            root = Path.GetDirectoryName(root)
        Loop
        Process.Start("cp", {"-rT", Path.Combine(root, "src"), Folder}).WaitForExit()
        ' Stands in for the sign-in pages of the larger program, which fill the session.
        File.WriteAllText(Path.Combine(Folder, "set.aspx"), "<%@ Page Language=""VB"" %><% Session(Request(""key"")) = Request(""value"") %>")
        ' Binding to port 0 makes the system choose a free port, which is then released so the
        ' server can bind it.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Address = New Uri($"http://127.0.0.1:{port}/")
        Server = Process.Start(Path.Combine(root, "start"), {Folder, port.ToString()})
        Using client As New HttpClient()
            ' Up to 120 tries a second apart; refused connections surface from Result as
            ' AggregateException and are ignored.
            For tries = 1 To 120
                Try
                    If client.GetAsync(New Uri(Address, "set.aspx")).Result.IsSuccessStatusCode Then Exit Sub
                Catch ex As AggregateException
                End Try
                Threading.Thread.Sleep(1000)
            Next
        End Using
        ' A constructor that throws hands no object to any caller, so the server and folder are
        ' cleaned up here.
        Dispose()
        Throw New TimeoutException(Address.ToString())
    End Sub

    ''' <summary>Gets /loggedout.aspx in a new session that first stores the given keys and values.</summary>
    Public Function LoggedOut(ParamArray keysAndValues As String()) As String
        ' A new client per call starts a new session, and its cookies carry that session from
        ' set.aspx to loggedout.aspx.
        Using client As New HttpClient() With {.BaseAddress = Address}
            ' Arguments come in key and value pairs; only the value is URL-escaped.
            For i = 0 To keysAndValues.Length - 1 Step 2
                client.GetAsync($"set.aspx?key={keysAndValues(i)}&value={Uri.EscapeDataString(keysAndValues(i + 1))}").Result.EnsureSuccessStatusCode()
            Next
            Dim page = client.GetAsync("loggedout.aspx").Result.EnsureSuccessStatusCode().Content.ReadAsStringAsync().Result
            ' Fetching each ScriptResource reference makes a broken AJAX script fail the test;
            ' HtmlDecode turns &amp; in the attribute back into &.
            For Each script As Match In Regex.Matches(page, "src=""(/ScriptResource\.axd[^""]+)""")
                client.GetAsync(Net.WebUtility.HtmlDecode(script.Groups(1).Value)).Result.EnsureSuccessStatusCode()
            Next
            Return page
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", Server.Id.ToString()).WaitForExit()
        Server.WaitForExit()
        Directory.Delete(Folder, True)
    End Sub
End Class

Public Class LoggedOutTests
    Implements IClassFixture(Of Site)

    Private Const DefaultTitle = "<title>\s*Passwordstate\s*</title>"
    Private ReadOnly Site As Site

    Public Sub New(site As Site)
        Me.Site = site
    End Sub

    <Fact>
    Public Sub NewSessionGetsBrandedPageThatMovesOnToLogin()
        Dim page = Site.LoggedOut()
        Assert.Matches(DefaultTitle, page)
        Assert.Contains(".BaseColor { background-color: #2E6DA4; }", page)
        Assert.Contains("<body class=""BaseColor"">", page)
        Assert.Contains("myURL = ""/Login.aspx"";", page)
        Assert.Contains("Sys.Application.initialize();", page)
    End Sub

    <Fact>
    Public Sub SessionValuesGiveTitleAndRedirectTarget()
        Dim page = Site.LoggedOut("PageTitle", "Tom & ""Co""", "RemoteSiteLocationLogout", "https://remote.example/logout")
        ' The title must come out HTML-encoded.
        Assert.Matches("<title>\s*Tom &amp; &quot;Co&quot;\s*</title>", page)
        Assert.Contains("var RemoteSiteLocationLogout = 'https://remote.example/logout';", page)
        ' An empty PageTitle falls back to the default title.
        Assert.Matches(DefaultTitle, Site.LoggedOut("PageTitle", ""))
    End Sub

    <Fact>
    Public Sub SessionThatHoldsBaseColorKeepsIt()
        Assert.Contains(".BaseColor { background-color: #123456; }", Site.LoggedOut("BaseColor", "#123456"))
    End Sub
End Class
