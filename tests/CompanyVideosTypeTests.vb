' The CompanyVideosType view page (Admin/CompanyVideosTypeview.aspx), on the row of tests/data/companyvideostype.sql
Public Class CompanyVideosTypeTests
    <Fact>
    Public Sub ViewShowsTheTypeWithItsLookupsAndTheAllowedLinks()
        ' The admin sees the full view of row 1.
        Dim admin = Site.SignedIn().Get("CompanyVideosTypeview.aspx?CompanyVideosTypeID=1")
        Assert.Equal(200, admin.Status)
        ' The created-by and changed-by users show as names and their times in full. The admin
        ' also gets the add, edit, delete and print links.
        For Each part In {"Promo Clips", ">3<", " checked ", ">Administrator<", ">06/05/2024 07:08:09<", ">Staff Member<", ">07/06/2024 10:11:12<",
                          "CompanyVideosTypeadd.aspx", "CompanyVideosTypeedit.aspx?CompanyVideosTypeID=1", "CompanyVideosTypedelete.aspx?CompanyVideosTypeID=1", "export=print"}
            Assert.Contains(part, admin.Body)
        Next
        ' Staff may view and go back to the list, but get none of the add, edit or delete links.
        Dim staff = Site.SignedIn("staff", "staff").Get("CompanyVideosTypeview.aspx?CompanyVideosTypeID=1")
        Assert.Contains("Promo Clips", staff.Body)
        Assert.Contains("CompanyVideosTypelist.aspx", staff.Body)
        Assert.DoesNotContain("CompanyVideosTypeadd.aspx", staff.Body)
        Assert.DoesNotContain("CompanyVideosTypeedit.aspx", staff.Body)
        Assert.DoesNotContain("CompanyVideosTypedelete.aspx", staff.Body)
        ' The printer friendly view drops the list, edit and print links.
        Dim print = Site.SignedIn().Get("CompanyVideosTypeview.aspx?export=print&CompanyVideosTypeID=1")
        Assert.Contains("Promo Clips", print.Body)
        Assert.DoesNotContain("CompanyVideosTypelist.aspx", print.Body)
        Assert.DoesNotContain("CompanyVideosTypeedit.aspx", print.Body)
        Assert.DoesNotContain("export=print", print.Body)
    End Sub

    <Fact>
    Public Sub UnknownOrMissingKeyGoesToTheListWithTheNoRecordMessage()
        Dim s = Site.SignedIn()
        ' A key with no row and a missing key are handled the same way.
        For Each path In {"CompanyVideosTypeview.aspx?CompanyVideosTypeID=999", "CompanyVideosTypeview.aspx"}
            Dim answer = s.Get(path)
            Assert.Equal(302, answer.Status)
            ' Both answer with a redirect to the list instead of an error page.
            Assert.EndsWith("CompanyVideosTypelist.aspx", answer.Location)
            ' The message waits in the session for the next page that shows messages
            Assert.Contains("<p class=""ewErrorMessage"">No records found</p>", s.Get("CompanyVideosTypeview.aspx?CompanyVideosTypeID=1").Body)
        Next
    End Sub
End Class
