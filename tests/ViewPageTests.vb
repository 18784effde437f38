''' <summary>
''' Checks the read-only view pages for clients and social network entries: their field values,
''' linked IDs shown as names, and the links around the record. Theories run the same checks against
''' both tables, building each URL from the table name as the view page with the table's ID key, and
''' expecting a missing key to redirect to that table's list page.
''' </summary>
Public Class ViewPageTests

    <Fact>
    Public Sub ShowsAClient()
        Dim page = Site.Body(Site.SignedIn().Get("Clientview.aspx?ClientID=1"))
        Assert.Contains("<div>Nour Travel</div>", page)
        Assert.Contains("<div>Booking App</div>", page) ' the application's name
        Assert.Contains("<div>Read Only</div>", page) ' UserID as the user's full name
        Assert.Contains("<div>Administrator</div>", page) ' UserID_Add
        ' The date is shown as year/month/day with a 24-hour time.
        Assert.Contains("<div>2026/01/03 04:05:06</div>", page)
        Assert.Contains("<a href=""mailto:nour@example.com"">nour@example.com</a>", page)
        Assert.Contains("<a href=""Clientedit.aspx?ClientID=1"">Edit</a>", page)
    End Sub

    <Theory>
    <InlineData(1, True)>
    <InlineData(2, False)>
    Public Sub ShowsASocialNetworkEntryTickedOrNot(id As Integer, ticked As Boolean)
        Dim page = Site.Body(Site.SignedIn().Get("WebsiteInfoSocialNetworkview.aspx?WebsiteInfoSocialNetworkID=" & id))
        Assert.Contains("<div>https://" & If(ticked, "social", "other") & ".example/travel</div>", page)
        ' Only a ticked box renders checked just before its onclick attribute, so Contains tells
        ' ticked from unticked.
        Assert.Equal(ticked, page.Contains(" checked onclick"))
    End Sub

    <Theory>
    <InlineData("Client")>
    <InlineData("WebsiteInfoSocialNetwork")>
    Public Sub AMissingOrUnknownKeyGoesToTheList(table As String)
        Dim s = Site.SignedIn()
        Assert.Equal("/Admin/" & table & "list.aspx", Site.Location(s.Get(table & "view.aspx")))
        ' A key with no matching row redirects to the list just as a missing key does.
        Assert.Equal("/Admin/" & table & "list.aspx", Site.Location(s.Get(table & "view.aspx?" & table & "ID=999")))
        Assert.Contains("No records found", Site.Body(s.Get(table & "view.aspx?" & table & "ID=1")))
    End Sub

    <Theory>
    <InlineData("Client")>
    <InlineData("WebsiteInfoSocialNetwork")>
    Public Sub WithoutSignInOrViewRightShowsNothing(table As String)
        Dim url = table & "view.aspx?" & table & "ID=1"
        Dim s As New Site()
        Assert.Equal("/Admin/login.aspx", Site.Location(s.Get(url)))
        ' After sign-in, the login post redirects back to the view URL saved on the first request.
        Assert.Equal("/Admin/" & url, Site.Location(s.Post("login.aspx", "username", "admin", "password", "admin")))
        ' lister signs in but is sent to the list instead of the record.
        Assert.Equal("/Admin/" & table & "list.aspx", Site.Location(Site.SignedIn("lister", "lister").Get(url)))
    End Sub

    <Theory>
    <InlineData("Client")>
    <InlineData("WebsiteInfoSocialNetwork")>
    Public Sub PrinterFriendlyLeavesOutTheLinks(table As String)
        Dim s = Site.SignedIn()
        Dim page = Site.Body(s.Get(table & "view.aspx?" & table & "ID=1"))
        ' The print link repeats the record key, with & escaped as &amp; in the HTML.
        Assert.Contains("<a href=""" & table & "view.aspx?export=print&amp;" & table & "ID=1"">Printer Friendly</a>", page)
        Assert.Contains(">Back to List</a>", page)
        Dim print = Site.Body(s.Get(table & "view.aspx?export=print&" & table & "ID=1"))
        ' The print version still shows the record's rows, checked here through the UserID_Add
        ' row, while the links and scripts are dropped.
        Assert.Contains("<tr id=""r_UserID_Add""", print)
        Assert.DoesNotContain(">Printer Friendly</a>", print)
        Assert.DoesNotContain(">Back to List</a>", print)
        Assert.DoesNotContain(">Edit</a>", print)
        Assert.DoesNotContain("<script language", print)
    End Sub
End Class
