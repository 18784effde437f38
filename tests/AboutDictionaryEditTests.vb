''' <summary>
''' Drives the dictionary-entry edit page through a signed-in Site visitor and checks both the HTML
''' it returns and the rows it leaves in the database read through Site.Scalar. Each test opens its
''' own session with Site.SignedIn, then sends GETs or form-encoded posts whose a_edit value is U.
''' Redirects are read through Site.Location, which fails the test unless the answer is a 302. The
''' tests rely on fixed rows for DictionaryIDs 1, 2 and 3, and the first test's update is not undone
''' afterwards.
''' </summary>
Public Class AboutDictionaryEditTests

    <Fact>
    Public Sub EditsAnEntry()
        Dim s = Site.SignedIn()
        Dim page = Site.Body(s.Get("Company_AboutDictionaryedit.aspx?DictionaryID=1"))
        ' Both dropdowns must show the stored choice preselected; \s* lets the option text follow
        ' on a new line.
        Assert.Matches("<option value=""1"" selected=""selected"">\s*About us", page)
        Assert.Matches("<option value=""1"" selected=""selected"">\s*English", page)
        ' (?s) lets .* cross line breaks, so this only checks that Arabic appears somewhere before
        ' English.
        Assert.Matches("(?s)Arabic.*English", page) ' languages by name
        Assert.Contains("value=""Who we are""", page)
        Assert.Contains(">A travel company</textarea>", page)

        ' Post sends the pairs in the order given; x_DictionaryID repeats the key from the query
        ' string, and a successful update answers with a redirect to the list.
        Dim r = s.Post("Company_AboutDictionaryedit.aspx?DictionaryID=1", "a_edit", "U", "x_AboutID", "2", "x_LanguageID", "2", "x_Title", "New title", "x_Description", "New text", "x_DictionaryID", "1")
        Assert.Equal("/Admin/Company_AboutDictionarylist.aspx", Site.Location(r))
        ' Joining the columns with SQLite's || operator checks five values in one Scalar call;
        ' UserID_Edit must be 1 after this post.
        Assert.Equal("New title|New text|2|2|1", Site.Scalar("SELECT Title || '|' || Description || '|' || AboutID || '|' || LanguageID || '|' || UserID_Edit FROM Company_AboutDictionary WHERE DictionaryID = 1"))
        ' Date_Edit must now hold about the current time; Math.Abs makes the five-minute window
        ' apply in either direction.
        Assert.True(Math.Abs((CDate(Site.Scalar("SELECT Date_Edit FROM Company_AboutDictionary WHERE DictionaryID = 1")) - Now).TotalMinutes) < 5)
        ' The success message is checked on the next load in the same session, not in the redirect
        ' itself.
        Assert.Contains("Update succeeded", Site.Body(s.Get("Company_AboutDictionaryedit.aspx?DictionaryID=1")))
    End Sub

    ''' <summary>
    ''' Each row blanks one required field: either the title, or LanguageID while a title is kept.
    ''' </summary>
    <Theory>
    <InlineData("", "2")>
    <InlineData("Kept title", "")>
    Public Sub ARequiredFieldLeftEmptyChangesNothing(title As String, languageId As String)
        Dim s = Site.SignedIn()
        Dim page = Site.Body(s.Post("Company_AboutDictionaryedit.aspx?DictionaryID=2", "a_edit", "U", "x_AboutID", "2", "x_LanguageID", languageId, "x_Title", title, "x_Description", "Typed text", "x_DictionaryID", "2"))
        ' The expected message names whichever field the InlineData left empty.
        Assert.Contains("Please enter required field - " & If(title = "", "Title", "LanguageID"), page)
        ' The form comes back with the typed text, while the row keeps the values it had before
        ' the post.
        Assert.Contains(">Typed text</textarea>", page)
        Assert.Equal("Vision title|Vision text", Site.Scalar("SELECT Title || '|' || Description FROM Company_AboutDictionary WHERE DictionaryID = 2"))
    End Sub

    <Fact>
    Public Sub AMissingOrUnknownKeyGoesToTheList()
        Dim s = Site.SignedIn()
        Assert.Equal("/Admin/Company_AboutDictionarylist.aspx", Site.Location(s.Get("Company_AboutDictionaryedit.aspx")))
        Assert.Equal("/Admin/Company_AboutDictionarylist.aspx", Site.Location(s.Get("Company_AboutDictionaryedit.aspx?DictionaryID=999")))
        Assert.Contains("No records found", Site.Body(s.Get("Company_AboutDictionaryedit.aspx?DictionaryID=3")))
    End Sub

    <Fact>
    Public Sub AMasterEntryFixesAboutID()
        ' showmaster with AboutID fixes the parent: the field becomes a hidden input and the
        ' parent's title appears as text instead of a dropdown.
        Dim page = Site.Body(Site.SignedIn().Get("Company_AboutDictionaryedit.aspx?DictionaryID=3&showmaster=Company_About&AboutID=2"))
        Assert.Contains("<input type=""hidden"" id=""x_AboutID"" name=""x_AboutID"" value=""2"">", page)
        Assert.Contains(">Our vision</div>", page)
        Assert.DoesNotContain("<select id=""x_AboutID""", page)

        ' A key that is not a number is looked up as a value, not read as SQL: no title matches
        Dim r = Site.SignedIn().Get("Company_AboutDictionaryedit.aspx?DictionaryID=3&showmaster=Company_About&AboutID=abc")
        ' The page must still render with 200 and show the raw key where the parent's title would
        ' be.
        Assert.Equal(HttpStatusCode.OK, r.StatusCode)
        Assert.Contains("<div>abc</div>", Site.Body(r))
    End Sub

    <Fact>
    Public Sub WithoutEditRightGoesToTheList()
        ' reader can sign in but lacks the edit right, so the page sends it to the list.
        Dim s = Site.SignedIn("reader", "reader")
        Assert.Equal("/Admin/Company_AboutDictionarylist.aspx", Site.Location(s.Get("Company_AboutDictionaryedit.aspx?DictionaryID=3")))
    End Sub
End Class
