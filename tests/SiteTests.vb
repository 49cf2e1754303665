''' <summary>
''' Talks HTTP to the site as start.sh serves it; test.sh starts it first.
''' </summary>
Public Class SiteTests

    ''' <summary>
    ''' Every request resolves relative to this base, so the site must already be listening on this
    ''' address and port.
    ''' </summary>
    Private Shared ReadOnly Site As New Uri("http://127.0.0.1:8080/")

    <Fact>
    Public Sub PingAnswersHelloWorld()
        Using client As New HttpClient()
            ' Result blocks until the response arrives, so a refused connection surfaces as an
            ' exception that fails the test.
            Dim response As HttpResponseMessage = client.GetAsync(New Uri(Site, "ping.ashx")).Result
            Assert.Equal(HttpStatusCode.OK, response.StatusCode)
            Assert.Equal("text/plain", response.Content.Headers.ContentType.MediaType)
            Assert.Equal("Hello World", response.Content.ReadAsStringAsync().Result)
        End Using
    End Sub

    <Fact>
    Public Sub StartRendersForm1AndStartsSession()
        Dim cookies As New CookieContainer()
        ' The handler records cookies in this shared container, so cookies the response sets can
        ' be checked after the request.
        Using client As New HttpClient(New HttpClientHandler With {.CookieContainer = cookies})
            Dim response As HttpResponseMessage = client.GetAsync(New Uri(Site, "start.aspx")).Result
            Assert.Equal(HttpStatusCode.OK, response.StatusCode)
            Assert.Equal("text/html", response.Content.Headers.ContentType.MediaType)
            Assert.Contains("<form method=""post"" action=""start.aspx"" id=""form1"">", response.Content.ReadAsStringAsync().Result)
            ' A cookie with this name shows that rendering the page started a session.
            Assert.NotNull(cookies.GetCookies(Site)("ASP.NET_SessionId"))
        End Using
    End Sub

    <Fact>
    Public Sub StartPostbackAcceptsMarkup()
        Using client As New HttpClient()
            Dim page As String = client.GetStringAsync(New Uri(Site, "start.aspx")).Result
            ' The hidden view state is copied from the rendered form so the post reads as a
            ' postback of that page; with no such field, the empty group value is sent.
            Dim viewState As String = Regex.Match(page, "id=""__VIEWSTATE"" value=""([^""]*)""").Groups(1).Value
            ' The field carries HTML tags, so the OK status shows that a postback containing
            ' markup is not refused.
            Dim fields As New Dictionary(Of String, String) From {{"__VIEWSTATE", viewState}, {"field", "<b>x</b>"}}
            Dim response As HttpResponseMessage = client.PostAsync(New Uri(Site, "start.aspx"), New FormUrlEncodedContent(fields)).Result
            Assert.Equal(HttpStatusCode.OK, response.StatusCode)
            Assert.Contains("id=""form1""", response.Content.ReadAsStringAsync().Result)
        End Using
    End Sub

End Class
