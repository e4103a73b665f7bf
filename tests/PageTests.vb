''' <summary>Serves the site with the README's start script on a free port, and stops it after.</summary>
Public Class Site
    Implements IDisposable

    ''' <summary>
    ''' Starts the site once for the whole test class and checks the error page over HTTP. Site
    ''' finds a free port, runs start.sh with that port in PORT, and polls the page until it
    ''' answers; xUnit's class fixture then hands that one Site to each PageTests instance. The
    ''' tests read the rendered HTML for layout, links, the FunctionCall label, rejected markup and
    ''' the logged-out redirect script.
    ''' </summary>
    Public ReadOnly Client As New HttpClient()
    Public ReadOnly Page As Uri
    Private ReadOnly server As Process

    Public Sub New()
        ' Binding to port 0 lets the OS pick a free port; the listener is stopped so the server
        ' can bind it.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Dim root = AppContext.BaseDirectory
        ' Walks up from the test output folder until one holds start.sh.
        While Not IO.File.Exists(IO.Path.Combine(root, "start.sh"))
            root = IO.Path.GetDirectoryName(root.TrimEnd("/"c))
        End While
        Dim start As New ProcessStartInfo("bash", IO.Path.Combine(root, "start.sh"))
        start.Environment("PORT") = port.ToString()
        server = Process.Start(start)
        Page = New Uri($"http://127.0.0.1:{port}/error/recordnotfound.aspx")
        ' Waits up to 120 × 500 ms, about a minute; refused connections surface from Result as
        ' AggregateException and are ignored.
        For attempt = 1 To 120
            Try
                If Client.GetAsync(Page).Result.IsSuccessStatusCode Then Return
            Catch ex As AggregateException
            End Try
            Threading.Thread.Sleep(500)
        Next
        Throw New TimeoutException("The site did not start.")
    End Sub

    Public Function [Get](query As String) As HttpResponseMessage
        ' Expects "" or a query with its leading "?", e.g. "?FunctionCall=LoadOrder" gives
        ' /error/recordnotfound.aspx?FunctionCall=LoadOrder.
        Return Client.GetAsync(New Uri(Page, Page.AbsolutePath & query)).Result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Sends SIGTERM to the bash process, then waits for it to exit.
        Process.Start("kill", "-TERM " & server.Id).WaitForExit()
        server.WaitForExit()
    End Sub
End Class

Public Class PageTests
    Implements IClassFixture(Of Site)

    Private ReadOnly site As Site

    Public Sub New(site As Site)
        Me.site = site
    End Sub

    <Fact>
    Public Sub ServesThePageAndAllItLinks()
        Dim response = site.Get("")
        Assert.Equal(200, CInt(response.StatusCode))
        Dim html = response.Content.ReadAsStringAsync().Result
        Assert.Matches("(?s)id=""outerPageContainer"".*id=""MainPanel"".*black-error-16\.png.*Record Not Found.*Debug Information", html)
        ' Replacing &amp; fetches ScriptResource.axd query strings as the browser would.
        Dim links = Regex.Matches(html, "(?:src|href)=""([^""]+)""").Select(Function(m) m.Groups(1).Value.Replace("&amp;", "&")).ToList()
        Assert.Contains(links, Function(l) l.EndsWith("stylesheet-8000.css"))
        Assert.Contains(links, Function(l) l.StartsWith("/ScriptResource.axd"))
        For Each link In links
            Assert.True(site.Client.GetAsync(New Uri(site.Page, link)).Result.IsSuccessStatusCode, link)
        Next
    End Sub

    <Fact>
    Public Sub ShowsWhereTheUserCameFromAndRefusesMarkup()
        Assert.Contains("<strong><span id=""FunctionCall"">LoadOrder</span></strong>", site.Get("?FunctionCall=LoadOrder").Content.ReadAsStringAsync().Result)
        Assert.Contains("<strong><span id=""FunctionCall""></span></strong>", site.Get("").Content.ReadAsStringAsync().Result)
        ' %3Cscript%3E decodes to <script>, which request validation rejects with a 500.
        Dim refused = site.Get("?FunctionCall=%3Cscript%3E")
        Assert.Equal(500, CInt(refused.StatusCode))
        Dim errorPage = refused.Content.ReadAsStringAsync().Result
        Assert.DoesNotContain("FunctionCall=""<script>", errorPage)
        Assert.DoesNotContain("<span id=""FunctionCall""><script>", errorPage)
    End Sub

    <Fact>
    Public Sub SendsTheTopWindowToLoggedOutWithoutASessionUser()
        Dim html = site.Get("").Content.ReadAsStringAsync().Result
        Assert.Matches("(?s)\$\(document\)\.ready\(function \(\) \{\s*var UserID = '';\s*if \(UserID == ''\)\s*top\.document\.location\.href = '/loggedout\.aspx';", html)
    End Sub
End Class
