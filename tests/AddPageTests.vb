''' <summary>
''' Checks the video-type add page by posting its form as multipart content, the way a browser sends
''' it, then reading the list page and the database to see what was stored. PostAdd builds its own
''' HttpClient on the visitor's cookie container so the signed-in session carries over, with
''' redirects off so Location can read the 302. A rejected post must show the form again with every
''' typed value and add no row.
''' </summary>
Public Class AddPageTests

    ' Posts the add form as the browser does (multipart), with its hidden fields
    Private Shared Function PostAdd(s As Site, typeName As String, sort As String, show As Boolean) As HttpResponseMessage
        Dim form As New MultipartFormDataContent()
        ' t and a_add are the form's hidden fields; a_add set to A marks the post as an add.
        form.Add(New StringContent("CompanyVideosType"), "t")
        form.Add(New StringContent("A"), "a_add")
        form.Add(New StringContent(typeName), "x_TypeName")
        form.Add(New StringContent(sort), "x_Sort")
        ' An unticked checkbox sends no field at all, so x_Show is left out rather than posted as
        ' 0.
        If show Then form.Add(New StringContent("1"), "x_Show")
        ' A separate client is needed because Site.Post only sends form-encoded data; sharing
        ' s.Cookies keeps the session signed in.
        Return New HttpClient(New HttpClientHandler With {.CookieContainer = s.Cookies, .AllowAutoRedirect = False}).PostAsync(Site.BaseUrl & "CompanyVideosTypeadd.aspx", form).Result
    End Function

    <Fact>
    Public Sub AddsAVideoType()
        Dim s = Site.SignedIn()
        Assert.Contains("<input type=""text"" name=""x_TypeName""", Site.Body(s.Get("CompanyVideosTypeadd.aspx")))
        Assert.Equal("/Admin/CompanyVideosTypelist.aspx", Site.Location(PostAdd(s, "Added", "7", True)))
        ' The regex ties the new name, its Sort of 7 and a checked Show box together, in that
        ' order.
        Assert.Matches("Add succeeded(?s).*<div>Added</div>.*?<div>7</div>\s*</td>\s*<td>\s*<input type=""checkbox"" value=""1"" checked", Site.Body(s.Get("CompanyVideosTypelist.aspx")))
        Assert.Equal("1", Site.Scalar("SELECT Show FROM CompanyVideosType WHERE TypeName = 'Added' AND Sort = 7"))
        ' The same name with another Sort is a second row; without x_Show its column is stored as
        ' 0.
        PostAdd(s, "Added", "8", False)
        Assert.Equal("0", Site.Scalar("SELECT Show FROM CompanyVideosType WHERE TypeName = 'Added' AND Sort = 8"))
    End Sub

    <Theory>
    <InlineData("", "5", "Please enter required field - TypeName")>
    <InlineData("Typed", "", "Please enter required field - Sort")>
    <InlineData("Typed", "4x", "Incorrect integer")>
    Public Sub AWrongFormAddsNothing(typeName As String, sort As String, message As String)
        ' Counting before and after shows that the rejected post inserted nothing.
        Dim count = Site.Scalar("SELECT COUNT(*) FROM CompanyVideosType")
        Dim page = Site.Body(PostAdd(Site.SignedIn(), typeName, sort, True))
        Assert.Contains("<p class=""ewErrorMessage"">" & message, page)
        Assert.Contains("name=""x_TypeName"" id=""x_TypeName"" size=""80"" maxlength=""500"" value=""" & typeName & """", page)
        Assert.Contains("name=""x_Sort"" id=""x_Sort"" size=""30"" value=""" & sort & """", page)
        ' Show was posted ticked in every case, so the redisplayed checkbox must stay checked.
        Assert.Contains("id=""x_Show"" value=""1"" checked=""checked""", page)
        Assert.Equal(count, Site.Scalar("SELECT COUNT(*) FROM CompanyVideosType"))
    End Sub

    <Fact>
    Public Sub NotSignedInOrWithoutAddRightGoesElsewhere()
        ' A visitor with no cookies goes to login, while a signed-in reader without the add right
        ' goes to the list.
        Assert.Equal("/Admin/login.aspx", Site.Location(New Site().Get("CompanyVideosTypeadd.aspx")))
        Assert.Equal("/Admin/CompanyVideosTypelist.aspx", Site.Location(Site.SignedIn("reader", "reader").Get("CompanyVideosTypeadd.aspx")))
    End Sub
End Class
