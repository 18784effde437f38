''' <summary>
''' Covers the login form: where a successful sign-in redirects, the message each wrong attempt
''' gets, and the remember-me cookie. Each test starts from a fresh Site with an empty cookie
''' container and checks sign-in state by requesting a protected edit page, which redirects to login
''' while the session is signed out.
''' </summary>
Public Class SignInTests

    <Fact>
    Public Sub SignsInAndGoesBackToTheSavedPage()
        Dim s As New Site()
        ' Requesting a protected page first makes the site save it as the target of the next
        ' successful login.
        Assert.Equal("/Admin/login.aspx", Site.Location(s.Get("Company_AboutDictionaryedit.aspx?DictionaryID=1")))
        Dim r = s.Post("login.aspx", "username", "admin", "password", "admin")
        Assert.Equal("/Admin/Company_AboutDictionaryedit.aspx?DictionaryID=1", Site.Location(r))
        Assert.Equal(HttpStatusCode.OK, s.Get("Company_AboutDictionaryedit.aspx?DictionaryID=1").StatusCode)
    End Sub

    <Fact>
    Public Sub WithoutASavedPageGoesToTheVideoTypesList()
        ' With no saved page, a successful login goes to the video types list.
        Assert.Equal("/Admin/CompanyVideosTypelist.aspx", Site.Location(New Site().Post("login.aspx", "username", "admin", "password", "admin")))
    End Sub

    <Theory>
    <InlineData("", "admin", "Please enter user name")>
    <InlineData("admin", "", "Please enter password")>
    <InlineData("admin", "wrong", "Incorrect user name or password")>
    <InlineData("nobody", "admin", "Incorrect user name or password")>
    Public Sub AWrongSignInShowsAMessageAndStays(user As String, password As String, message As String)
        Dim s As New Site()
        Dim r = s.Post("login.aspx", "username", user, "password", password)
        Assert.Equal(HttpStatusCode.OK, r.StatusCode)
        Assert.Contains(message, Site.Body(r))
        ' A failed attempt must leave the session signed out.
        Assert.Equal("/Admin/login.aspx", Site.Location(s.Get("Company_AboutDictionaryedit.aspx?DictionaryID=1")))
    End Sub

    <Fact>
    Public Sub RememberMeSignsInOnALaterVisit()
        Dim first As New Site()
        first.Post("login.aspx", "username", "admin", "password", "admin", "rememberme", "1")
        Dim later As New Site()
        ' Copying every cookie except the session ID shows that the remember-me cookie alone signs
        ' in the later visitor.
        For Each c As Cookie In first.Cookies.GetAllCookies()
            If c.Name <> "ASP.NET_SessionId" Then later.Cookies.Add(c)
        Next
        Assert.Equal(HttpStatusCode.OK, later.Get("Company_AboutDictionaryedit.aspx?DictionaryID=1").StatusCode)
        ' Without "remember me" nothing is kept
        Dim plain = Site.SignedIn()
        Assert.DoesNotContain(plain.Cookies.GetAllCookies(), Function(c) c.Name <> "ASP.NET_SessionId")
    End Sub
End Class
