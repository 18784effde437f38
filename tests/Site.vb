Imports Microsoft.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' A visitor of the site through nginx (SITE_URL), with its own cookies, and a look into the
' stand-in's database file (TEST_DB) to check what a page wrote
Public Class Site
    ''' <summary>
    ''' SITE_URL overrides the default; the trailing slash matters because relative paths such as
    ''' login.aspx are resolved against it as BaseAddress.
    ''' </summary>
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080/Admin/")
    ''' <summary>
    ''' Public so tests can copy its cookies to another visitor or hand them to their own
    ''' HttpClient.
    ''' </summary>
    Public ReadOnly Cookies As New CookieContainer()
    Private ReadOnly Client As HttpClient

    Public Sub New()
        ' Redirects are not followed, so each 302 and its Location header reach the test.
        Client = New HttpClient(New HttpClientHandler With {.CookieContainer = Cookies, .AllowAutoRedirect = False}) With {.BaseAddress = New Uri(BaseUrl)}
    End Sub

    Public Shared Function SignedIn(Optional user As String = "admin", Optional password As String = "admin") As Site
        Dim s As New Site()
        Dim r = s.Post("login.aspx", "username", user, "password", password)
        ' A good sign-in answers with a 302; anything else fails the test at this point.
        Assert.Equal(HttpStatusCode.Found, r.StatusCode)
        Return s
    End Function

    Public Function [Get](path As String) As HttpResponseMessage
        Return Client.GetAsync(path).Result
    End Function

    Public Function Post(path As String, ParamArray fields As String()) As HttpResponseMessage
        Dim pairs As New List(Of KeyValuePair(Of String, String))
        ' fields alternates name and value, so its length must be even.
        For i = 0 To fields.Length - 1 Step 2
            pairs.Add(New KeyValuePair(Of String, String)(fields(i), fields(i + 1)))
        Next
        Return Client.PostAsync(path, New FormUrlEncodedContent(pairs)).Result
    End Function

    Public Shared Function Body(r As HttpResponseMessage) As String
        Return r.Content.ReadAsStringAsync().Result
    End Function

    Public Shared Function Location(r As HttpResponseMessage) As String
        Assert.Equal(HttpStatusCode.Found, r.StatusCode)
        ' OriginalString returns the header as sent, such as /Admin/login.aspx, without making it
        ' absolute.
        Return r.Headers.Location.OriginalString
    End Function

    ' First column of the first row of a query on the stand-in's database file
    Public Shared Function Scalar(sql As String) As String
        ' A new connection is opened for each call, on the file named by TEST_DB.
        Using c As New SqliteConnection("Data Source=" & Environment.GetEnvironmentVariable("TEST_DB"))
            c.Open()
            Using cmd = c.CreateCommand()
                cmd.CommandText = sql
                ' Convert.ToString turns a null or DBNull result into an empty string and a count
                ' into its digits, so tests always compare strings.
                Return Convert.ToString(cmd.ExecuteScalar())
            End Using
        End Using
    End Function
End Class
