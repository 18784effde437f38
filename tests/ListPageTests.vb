Imports System.Text.RegularExpressions

Public Class ListPageTests

    ''' <summary>
    ''' Pulls row names from a list page, where each row's first cell is a div followed by an
    ''' anchor. Country and App names contain a space and a number, so they get their own
    ''' alternatives beside the single-word \w+.
    ''' </summary>
    Private Shared Function Rows(page As String) As String()
        Return Regex.Matches(page, "<div>(Country \d+|App \d+|\w+)</div>\s*<a name=").Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    <Fact>
    Public Sub ListsApplications()
        Dim page = Site.Body(Site.SignedIn().Get("Applicationlist.aspx"))
        ' Matches one row's cells in order across lines: name, English name, two ticked boxes, two
        ' unticked, then 10 and 1.
        Assert.Matches("<div>App 01</div>(?s).*<div>App EN 01</div>.*value=""1"" checked.*value=""1"" checked.*value=""0"" .*value=""0"" .*<div>10</div>\s*</td>\s*<td>\s*<div>1</div>", page)
        Assert.Contains("href=""Applicationadd.aspx?showdetail=ApplicationDetails""", page)
    End Sub

    <Fact>
    Public Sub ListsCompanyVideoTypes()
        Dim page = Site.Body(Site.SignedIn().Get("CompanyVideosTypelist.aspx"))
        ' The lazy .*? keeps the match within the Hotels row, whose Show box must be unticked.
        Assert.Matches("<div>Hotels</div>(?s).*?<div>1</div>\s*</td>\s*<td>\s*<input type=""checkbox"" value=""0"" onclick", page)
        Assert.Contains("<a class=""ewGridLink"" href=""CompanyVideosTypeadd.aspx"">Add</a>", page)
    End Sub

    <Fact>
    Public Sub ListsCountryActivationsAPageAtATime()
        Dim s = Site.SignedIn()
        Dim page = Site.Body(s.Get("View_Cus_Country_Activationlist.aspx"))
        Assert.Contains("Custom View: ", page)
        ' 25 rows at 20 per page give two pages: rows 1 to 20 and rows 21 to 25.
        Assert.Contains("Records&nbsp;1&nbsp;to&nbsp;20&nbsp;of&nbsp;25", page)
        Assert.Matches("<div>Country 01</div>(?s).*?value=""1"" checked.*?<div>101</div>", page)
        Assert.Contains("href=""View_Cus_Country_Activationlist.aspx?start=21""", page)
        ' All three URLs must reach the second page: start=21 by record, pageno=2 by page number,
        ' and the bare URL because the session keeps the last page.
        For Each url In {"View_Cus_Country_Activationlist.aspx?start=21", "View_Cus_Country_Activationlist.aspx?pageno=2", "View_Cus_Country_Activationlist.aspx"}
            page = Site.Body(s.Get(url)) ' the page is kept for the session
            Assert.Contains("Records&nbsp;21&nbsp;to&nbsp;25&nbsp;of&nbsp;25", page)
            Assert.Equal({"Country 21", "Country 22", "Country 23", "Country 24", "Country 25"}, Rows(page))
            Assert.Contains("nextdisab.gif", page)
            Assert.Contains("lastdisab.gif", page)
        Next
        ' start=5 shows rows 1 to 20, so a start inside a page is snapped back to that page's
        ' first row.
        Assert.Contains("Records&nbsp;1&nbsp;to&nbsp;20&nbsp;of&nbsp;25", Site.Body(s.Get("View_Cus_Country_Activationlist.aspx?start=5")))
        ' RecPerPage=50 fits all 25 rows on one page, and the next request shows the session keeps
        ' that size.
        Assert.Equal(25, Rows(Site.Body(s.Get("View_Cus_Country_Activationlist.aspx?RecPerPage=50"))).Length)
        Assert.Equal(25, Rows(Site.Body(s.Get("View_Cus_Country_Activationlist.aspx"))).Length)
    End Sub

    <Fact>
    Public Sub SortsByAColumnBothWays()
        Dim s = Site.SignedIn()
        Dim page = Site.Body(s.Get("CompanyVideosTypelist.aspx?order=TypeName&ordertype=ASC"))
        ' Added is filtered out because AddPageTests inserts rows with that name and never removes
        ' them.
        Assert.Equal({"Cruises", "Hotels", "Tours"}, Rows(page).Where(Function(r) r <> "Added").ToArray())
        ' The header link offers the opposite direction to the current sort.
        Assert.Contains("order=TypeName&amp;ordertype=DESC", page)
        Assert.Matches("<td>TypeName</td><td style=""width: 10px;""><img src=""aspximages/sortup.gif""", page)
        page = Site.Body(s.Get("CompanyVideosTypelist.aspx?order=Sort&ordertype=DESC"))
        Assert.Matches("<td>Sort</td><td style=""width: 10px;""><img src=""aspximages/sortdown.gif""", page)
        Assert.DoesNotContain("sortup.gif", page)
        ' The bare URL keeps the Sort DESC order from the previous request in this session.
        Assert.Equal({"Cruises", "Tours", "Hotels"}, Rows(Site.Body(s.Get("CompanyVideosTypelist.aspx"))).Where(Function(r) r <> "Added").ToArray())
    End Sub

    <Fact>
    Public Sub PrintsEveryRowWithoutPagerOrLinks()
        ' Print export drops paging, so all 25 rows appear, and leaves out the pager form, the
        ' print link and scripts.
        Dim page = Site.Body(Site.SignedIn().Get("View_Cus_Country_Activationlist.aspx?export=print"))
        Assert.Equal(25, Rows(page).Length)
        Assert.DoesNotContain("ewpagerform", page)
        Assert.DoesNotContain("export=print""", page)
        Assert.DoesNotContain("<script language=""JavaScript""", page)
        Assert.DoesNotContain("CompanyVideosTypeadd.aspx", Site.Body(Site.SignedIn().Get("CompanyVideosTypelist.aspx?export=print")))
    End Sub

    <Fact>
    Public Sub AnEmptyTableSaysNoRecord()
        ' Scalar's command runs both statements; the rows are copied aside before the table is
        ' emptied.
        Site.Scalar("CREATE TABLE Saved AS SELECT * FROM Application; DELETE FROM Application;")
        Try
            Assert.Contains("No records found", Site.Body(Site.SignedIn().Get("Applicationlist.aspx")))
        Finally
            ' Finally puts the rows back even when the assertion fails, since other tests read
            ' Application; tests run one at a time, so none sees the empty table.
            Site.Scalar("INSERT INTO Application SELECT * FROM Saved; DROP TABLE Saved;")
        End Try
    End Sub

    <Fact>
    Public Sub WithoutListRightShowsNoRowsAndNotSignedInGoesToLogin()
        ' nolist signs in but lacks the list right: the page answers with a message instead of a
        ' redirect, and shows no rows.
        Dim page = Site.Body(Site.SignedIn("nolist", "nolist").Get("CompanyVideosTypelist.aspx"))
        Assert.Contains("You do not have permission to access this page", page)
        Assert.Empty(Rows(page))
        Assert.Equal("/Admin/login.aspx", Site.Location(New Site().Get("Applicationlist.aspx")))
    End Sub

    <Fact>
    Public Sub TheMenuLinksToTheLists()
        Dim page = Site.Body(Site.SignedIn().Get("Applicationlist.aspx"))
        For Each list In {"Applicationlist.aspx", "CompanyVideosTypelist.aspx", "View_Cus_Country_Activationlist.aspx"}
            Assert.Contains("<li><a href=""" & list & """>", page)
        Next
    End Sub
End Class
