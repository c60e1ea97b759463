' The WebsiteInfoSocialNetwork list page (rows from tests/data/websiteinfosocialnetwork.sql:
' 1 Linked Beta /c sort 1 shown, 2 Linked Gamma /a sort 3 hidden, 3 Linked Alpha /b sort 2 shown).
Public Class WebsiteInfoSocialNetworkTests
    Private Const Page As String = "WebsiteInfoSocialNetworklist.aspx"

    <Fact>
    Public Sub ListsRowsInPagesWithTheLinksTheRightsAllow()
        ' Without signing in, the list redirects to the login page.
        Assert.Contains("login.aspx", New Site().Get(Page).Location)

        Dim admin = Site.SignedIn()
        Dim body = admin.Get(Page).Body
        ' The admin sees all three rows, the hidden Gamma included, with view, edit and delete
        ' links for id 2, plus add and print links.
        For Each t In {"Linked Alpha", "Linked Beta", "Linked Gamma", "https://social.example/a", "Records&nbsp;1&nbsp;to&nbsp;3&nbsp;of&nbsp;3",
                          "WebsiteInfoSocialNetworkview.aspx?WebsiteInfoSocialNetworkID=2", "WebsiteInfoSocialNetworkedit.aspx?WebsiteInfoSocialNetworkID=2",
                          "WebsiteInfoSocialNetworkdelete.aspx?WebsiteInfoSocialNetworkID=2", "WebsiteInfoSocialNetworkadd.aspx", "?export=print"}
            Assert.Contains(t, body)
        Next

        ' With two rows per page, the first page holds records 1 to 2, which leaves Linked Alpha
        ' for the second page.
        body = admin.Get(Page & "?RecPerPage=2").Body
        Assert.Contains("Records&nbsp;1&nbsp;to&nbsp;2&nbsp;of&nbsp;3", body)
        Assert.DoesNotContain("Linked Alpha", body)
        ' Only three rows exist, so start=9 is out of range; the last page shown holds Linked
        ' Alpha and not Linked Beta.
        body = admin.Get(Page & "?start=9").Body ' past the end: back to the last page
        Assert.Contains("Linked Alpha", body)
        Assert.DoesNotContain("Linked Beta", body)

        ' The print export lists the rows without row links or the page-size control.
        body = admin.Get(Page & "?export=print").Body
        Assert.Contains("Linked Alpha", body)
        Assert.Contains("Linked Beta", body)
        Assert.DoesNotContain("ewRowLink", body)
        Assert.DoesNotContain("RecPerPage", body)

        ' staff keeps the view links, but the edit, delete and add links are gone.
        body = Site.SignedIn("staff", "staff").Get(Page).Body
        Assert.Contains("WebsiteInfoSocialNetworkview.aspx?WebsiteInfoSocialNetworkID=2", body)
        Assert.DoesNotContain("WebsiteInfoSocialNetworkedit.aspx", body)
        Assert.DoesNotContain("WebsiteInfoSocialNetworkdelete.aspx", body)
        Assert.DoesNotContain("WebsiteInfoSocialNetworkadd.aspx", body)
    End Sub

    <Fact>
    Public Sub SortsOnEachOfItsFourColumns()
        Dim s = Site.SignedIn()
        ' Each column's ascending order of the rows; Show puts the hidden row (Linked Gamma) before the two shown
        For Each c In {({"SocialNetworkID", "Linked Alpha", "Linked Beta", "Linked Gamma"}), ({"Link", "Linked Gamma", "Linked Alpha", "Linked Beta"}),
                       ({"Sort", "Linked Beta", "Linked Alpha", "Linked Gamma"}), ({"Show", "Linked Gamma", "Linked Beta", "Linked Beta"})}
            ' An ascending sort shows sortup.gif, and the column header then links to DESC.
            Dim body = s.Get(Page & "?order=" & c(0) & "&ordertype=ASC").Body
            Assert.Contains("sortup.gif", body)
            Assert.Contains("order=" & c(0) & "&ordertype=DESC", body)
            ' IndexOf finds each name's first appearance; <= lets the second and third entries
            ' name the same row.
            Assert.True(body.IndexOf(c(1)) < body.IndexOf(c(2)) AndAlso body.IndexOf(c(2)) <= body.IndexOf(c(3)), c(0))
            body = s.Get(Page & "?order=" & c(0) & "&ordertype=DESC").Body
            Assert.Contains("sortdown.gif", body)
            ' Descending order must reverse the checked positions.
            Assert.True(body.IndexOf(c(3)) <= body.IndexOf(c(2)) AndAlso body.IndexOf(c(2)) < body.IndexOf(c(1)), c(0))
        Next
    End Sub
End Class
