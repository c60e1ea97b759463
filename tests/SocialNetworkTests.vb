' The SocialNetwork list page (Admin/SocialNetworklist.aspx), on the 25 rows "SN nn" of tests/data/socialnetwork.sql
' (other data files may add rows to the table: totals are read from the page)
Public Class SocialNetworkTests
    ' The names "SN nn" in the order the page shows them
    Private Shared Function Names(ByVal body As String) As String()
        ' Matching is case-sensitive, so upload file names such as sn25.png are not counted. Each
        ' row is expected to show its name once.
        Return Text.RegularExpressions.Regex.Matches(body, "SN \d\d").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Value).ToArray()
    End Function

    ' The pager's "Records from to of total"
    Private Shared Function Records(ByVal body As String) As Integer()
        ' This reads the first pager text on the page. If there is none, the groups are empty and
        ' CInt throws.
        Dim m = Text.RegularExpressions.Regex.Match(body, "Records&nbsp;(\d+)&nbsp;to&nbsp;(\d+)&nbsp;of&nbsp;(\d+)")
        Return {CInt(m.Groups(1).Value), CInt(m.Groups(2).Value), CInt(m.Groups(3).Value)}
    End Function

    <Fact>
    Public Sub ListsRowsInPagesWithTheAllowedLinksIconsAndPrintView()
        Dim s = Site.SignedIn()
        ' This shows every row in the default order, whatever an earlier request in the session
        ' left.
        Dim all = s.Get("SocialNetworklist.aspx?RecPerPage=all&cmd=resetsort")
        Assert.Equal(25, Names(all.Body).Length)
        ' A row with an icon links its name to the upload in a new window.
        Assert.Contains("<a target=""_blank"" href=""/uploads/sn25.png"">SN 25</a>", all.Body)
        Assert.Contains("<div>" & vbCrLf & "SN 07" & vbCrLf, all.Body) ' no icon, no link
        For Each link In {"view", "edit", "delete"}
            Assert.Contains("href=""SocialNetwork" & link & ".aspx?SocialNetworkID=1""", all.Body)
        Next
        ' This sets 20 rows per page for this session's later requests.
        Dim first = s.Get("SocialNetworklist.aspx?RecPerPage=20")
        Dim total = Records(first.Body)(2)
        Assert.Equal({1, 20, total}, Records(first.Body))
        ' start=21 and pageno=2 both give the second page. Math.Min covers a total under 40, for
        ' example 25 rows giving 21 to 25.
        Assert.Equal({21, Math.Min(40, total), total}, Records(s.Get("SocialNetworklist.aspx?start=21").Body))
        Assert.Equal({21, Math.Min(40, total), total}, Records(s.Get("SocialNetworklist.aspx?pageno=2").Body))
        ' Staff may list and view only
        Dim staff = Site.SignedIn("staff", "staff").Get("SocialNetworklist.aspx")
        Assert.Contains("SocialNetworkview.aspx?SocialNetworkID=1", staff.Body)
        For Each link In {"add", "edit", "delete"}
            Assert.DoesNotContain("SocialNetwork" & link & ".aspx", staff.Body)
        Next
        ' Printer friendly: every row, no pager or links, icon links in full
        Dim print = s.Get("SocialNetworklist.aspx?export=print")
        ' The print view lists all 25 rows even though this session asked for 20 per page.
        Assert.Equal(25, Names(print.Body).Length)
        ' In print, icon links carry the full site address.
        Assert.Contains("href=""" & Site.BaseUrl & "/uploads/sn05.png"">SN 05</a>", print.Body)
        Assert.DoesNotContain("ewRowLink", print.Body)
        Assert.DoesNotContain("pageno", print.Body)
    End Sub

    <Fact>
    Public Sub PagingPastTheLastPageComesBackToIt()
        Dim s = Site.SignedIn()
        Dim total = Records(s.Get("SocialNetworklist.aspx?RecPerPage=20").Body)(2)
        ' The first record of the last page. For a total of 25: (24 \ 20) * 20 + 1 = 21, giving
        ' {21, 25, 25}. For a total of 40: (39 \ 20) * 20 + 1 = 21.
        Dim last = {((total - 1) \ 20) * 20 + 1, total, total}
        Assert.Equal(last, Records(s.Get("SocialNetworklist.aspx?start=9999").Body))
        Assert.Equal(last, Records(s.Get("SocialNetworklist.aspx?pageno=999").Body))
        ' A start inside a page moves back to that page's first row: 25 with 20 per page gives 21.
        Assert.Equal({21, Math.Min(40, total), total}, Records(s.Get("SocialNetworklist.aspx?start=25").Body)) ' to the page's first row
    End Sub

    <Fact>
    Public Sub SortsBothWaysAndResets()
        Dim s = Site.SignedIn()
        ' Showing all rows lets Names see every row in each sorted page.
        s.Get("SocialNetworklist.aspx?RecPerPage=all")
        Dim sorted = Enumerable.Range(1, 25).Select(Function(i) "SN " & i.ToString("00")).ToArray()
        Dim asc = s.Get("SocialNetworklist.aspx?order=SocialNetworkName&ordertype=ASC").Body
        Assert.Equal(sorted, Names(asc))
        ' The ascending header shows the up arrow and links to the descending sort.
        Assert.Contains("sortup.gif", asc)
        Assert.Contains("order=SocialNetworkName&ordertype=DESC", asc)
        Dim desc = s.Get("SocialNetworklist.aspx?order=SocialNetworkName&ordertype=DESC").Body
        Assert.Equal(sorted.Reverse().ToArray(), Names(desc))
        Assert.Contains("sortdown.gif", desc)
        ' A request without sort parameters keeps the last sort.
        Assert.Equal(sorted.Reverse().ToArray(), Names(s.Get("SocialNetworklist.aspx").Body)) ' kept in the session
        Dim reset = s.Get("SocialNetworklist.aspx?cmd=resetsort").Body
        ' k * 7 Mod 26 for k = 1 to 25 gives each of 01 to 25 once, for example k=1 gives 07 and
        ' k=4 gives 28 Mod 26 = 02.
        Assert.Equal(Enumerable.Range(1, 25).Select(Function(k) "SN " & (k * 7 Mod 26).ToString("00")).ToArray(), Names(reset)) ' insertion order
        Assert.DoesNotContain("sortup.gif", reset)
        Assert.DoesNotContain("sortdown.gif", reset)
    End Sub

    <Fact>
    Public Sub SortLinkWithoutATypeTogglesTheDirection()
        Dim s = Site.SignedIn()
        s.Get("SocialNetworklist.aspx?RecPerPage=all")
        Dim sorted = Enumerable.Range(1, 25).Select(Function(i) "SN " & i.ToString("00")).ToArray()
        ' With no ordertype, the first request sorts ascending and the same link sent again
        ' switches to descending.
        Assert.Equal(sorted, Names(s.Get("SocialNetworklist.aspx?order=SocialNetworkName").Body))
        Assert.Equal(sorted.Reverse().ToArray(), Names(s.Get("SocialNetworklist.aspx?order=SocialNetworkName").Body))
    End Sub

    <Fact>
    Public Sub RecPerPageAllShowsEveryRowAndIsKept()
        Dim s = Site.SignedIn()
        ' RecPerPage=all is kept in the session.
        Dim total = Records(s.Get("SocialNetworklist.aspx?RecPerPage=all").Body)(2)
        Dim again = s.Get("SocialNetworklist.aspx")
        ' A request without parameters still shows records 1 to total.
        Assert.Equal({1, total, total}, Records(again.Body))
        Assert.Equal(25, Names(again.Body).Length)
        ' The chosen page size is marked selected in the page-size list, and stays selected on the
        ' next request.
        Assert.Contains("<option value=""50"" selected=""selected"">", s.Get("SocialNetworklist.aspx?RecPerPage=50").Body)
        Assert.Contains("<option value=""50"" selected=""selected"">", s.Get("SocialNetworklist.aspx").Body)
    End Sub
End Class
