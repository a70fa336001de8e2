''' <summary>
''' Tests default_getscreenwidth.aspx against the shared Site fixture over HTTP, checking the
''' sign-in redirect, the stylesheet link, and the HostID and HostFolder values the page writes into
''' its script. xUnit builds a new instance for each test, so every test gets its own cookie
''' container and client, and session state persists only across requests made within one test.
''' </summary>
Public Class PageTests
    Implements IClassFixture(Of Site)

    Private ReadOnly Site As Site
    Private ReadOnly Cookies As New CookieContainer()
    ''' <summary>
    ''' Automatic redirects are off so the 302 sent to the sign-in page can be asserted itself
    ''' rather than followed.
    ''' </summary>
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = Cookies, .AllowAutoRedirect = False})

    Public Sub New(ByVal Site As Site)
        Me.Site = Site
    End Sub

    Private Function Page(ByVal Query As String) As String
        Return Client.GetStringAsync(Site.Url & "default_getscreenwidth.aspx" & Query).Result
    End Function

    ' What the page rendered into its script: HostID and HostFolder
    Private Function Host(ByVal Query As String) As String()
        Dim Body As String = Page(Query)
        ' An absent variable yields an empty string, since a failed match's group value is empty;
        ' "." stops at a line end, so each value is taken from its own line.
        Return {Regex.Match(Body, "var HostID = '(.*)';").Groups(1).Value, Regex.Match(Body, "var HostFolder = '(.*)';").Groups(1).Value}
    End Function

    <Fact>
    Public Sub ExpiredSessionIsSentToSignIn()
        ' A session cookie the server never issued starts a new session while the cookie is
        ' present, which is the expired-session case.
        Cookies.Add(New Uri(Site.Url), New Cookie("ASP.NET_SessionId", "0123456789ABCDEF01234567"))
        Dim Response As HttpResponseMessage = Client.GetAsync(Site.Url & "default_getscreenwidth.aspx").Result
        Assert.Equal(HttpStatusCode.Found, Response.StatusCode)
        Assert.Equal("/login.aspx?ReturnUrl=%2fdefault_getscreenwidth.aspx", Response.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub FreshRequestLinksTheServedStylesheet()
        Dim Link As Match = Regex.Match(Page(""), "<head>.*<link href=""([^""]+)"" rel=""stylesheet""", RegexOptions.Singleline)
        Assert.True(Link.Success)
        Assert.Contains("body", Client.GetStringAsync(New Uri(New Uri(Site.Url), Link.Groups(1).Value)).Result)
    End Sub

    <Fact>
    Public Sub NavTreeNodeIsDecryptedAndLookedUp()
        Assert.Equal({"12345", "True"}, Host("?FromNavTree=True&SortSeed=0803020D0C"))
        Assert.Equal({"7", "False"}, Host("?FromNavTree=True&SortSeed=0E"))
        Assert.Equal("0", Host("?FromNavTree=True")(0))
    End Sub

    <Fact>
    Public Sub NewFolderIsAFolder()
        Assert.Equal("True", Host("?NavFrom=AddNewFolder")(1))
    End Sub

    <Fact>
    Public Sub LastNodeIsLookedUpAgain()
        ' This first request and the following one share a session through the cookie container.
        Page("?NavFrom=AddNewFolder")
        Assert.Equal({"", "False"}, Host(""))
    End Sub

    <Fact>
    Public Sub PermalinksSetTheRecordType()
        Assert.Equal({"", "True"}, Host("?FromNavTree=True&ViewHostFolder=true"))
        Assert.Equal({"", "False"}, Host("?NavFrom=AddNewFolder&ViewHost=true"))
    End Sub

End Class
