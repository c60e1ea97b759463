' The CompanyFAQDictionary list page (Admin/CompanyFAQDictionarylist.aspx) under its CompanyFAQ
' master, with the rows of tests/data/companyfaqdictionary.sql
Public Class CompanyFAQDictionaryTests
    ''' <summary>
    ''' A path relative to /Admin/, which Site puts in front of every request.
    ''' </summary>
    Private Const List As String = "CompanyFAQDictionarylist.aspx"

    ' A session showing the master with the name: other data files may insert CompanyFAQ rows first
    Private Shared Function ShowMaster(ByVal name As String, Optional ByVal user As String = "admin") As Site
        ' Both seeded accounts used here have the user name as their password.
        Dim s = Site.SignedIn(user, user)
        ' These tests rely on the master chosen by showmaster staying in the session, so later
        ' requests to List alone show that master's entries.
        For id = 1 To 40
            If s.Get(List & "?showmaster=CompanyFAQ&CompanyFAQID=" & id).Body.Contains(name) Then Return s
        Next
        Throw New Exception("no CompanyFAQ row " & name)
    End Function

    <Fact>
    Public Sub ListsTheEntriesOfOneFaqUnderItsMaster()
        Dim site = ShowMaster("list FAQ", "staff")
        Dim page = site.Get(List).Body
        ' The master row is shown above the grid, one cell per field.
        Assert.Contains("<td>list FAQ</td><td>7</td><td>Y</td>", page)
        Assert.Contains("<a href=""CompanyFAQlist.aspx"">Back to master page</a>", page)
        Assert.Contains("<div>Arabic</div>", page)
        Assert.Contains("Records&nbsp;1&nbsp;to&nbsp;3&nbsp;of&nbsp;3", page)
        Dim sorted = site.Get(List & "?order=Question&ordertype=DESC").Body
        ' Descending by Question puts C before B before A.
        Assert.True(sorted.IndexOf("Question C") < sorted.IndexOf("Question B") AndAlso sorted.IndexOf("Question B") < sorted.IndexOf("Question A"))
        Assert.Contains("Records&nbsp;1&nbsp;to&nbsp;2&nbsp;of&nbsp;3", site.Get(List & "?RecPerPage=2").Body)
        ' With 2 rows per page and the descending order kept in the session, record 3 of C, B, A
        ' is Question A, alone on the second page.
        Dim second = site.Get(List & "?start=3").Body
        Assert.Contains("Records&nbsp;3&nbsp;to&nbsp;3&nbsp;of&nbsp;3", second)
        Assert.Contains("<div>Question A</div>", second)
        ' The print export shows the master and every entry but no grid panel and no row links.
        Dim print = site.Get(List & "?export=print").Body
        Assert.Contains("<td>list FAQ</td>", print)
        Assert.Contains("<div>Question A</div>", print)
        Assert.Contains("<div>Question C</div>", print)
        Assert.DoesNotContain("ewGridUpperPanel", print)
        Assert.DoesNotContain("ewRowLink", print)
    End Sub

    <Fact>
    Public Sub RowsLinkToTheirKeysWithTheUsersRights()
        ' keys returns the first capture group of each match, in page order.
        Dim keys = Function(body As String, pattern As String) Text.RegularExpressions.Regex.Matches(body, pattern).Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value).ToArray()
        Dim site = ShowMaster("list FAQ")
        Dim page = site.Get(List).Body
        ' The grid edit form holds each row's DictionaryID, so it gives the keys in the order the
        ' rows are shown.
        Dim rowKeys = keys(site.Get(List & "?a=gridedit").Body, "id=""x\d_DictionaryID"" value=""(\d+)""")
        Assert.Equal(3, rowKeys.Length)
        For Each link In {"view", "edit", "delete"}
            ' Each of the view, edit and delete link lists must match the keys in the same order,
            ' so every row links to its own key.
            Assert.Equal(rowKeys, keys(page, "<a class=""ewRowLink"" href=""CompanyFAQDictionary" & link & "\.aspx\?DictionaryID=(\d+)"">"))
        Next
        ' Staff still get one view link per row but no edit or delete links.
        Dim staff = ShowMaster("list FAQ", "staff").Get(List).Body
        Assert.Equal(3, keys(staff, "CompanyFAQDictionaryview\.aspx\?DictionaryID=(\d+)").Length)
        Assert.DoesNotContain("CompanyFAQDictionaryedit.aspx", staff)
        Assert.DoesNotContain("CompanyFAQDictionarydelete.aspx", staff)
    End Sub

    <Fact>
    Public Sub GridAddInsertsTheFilledRowsUnderTheMaster()
        Dim site = ShowMaster("grid add FAQ")
        Dim form = site.Get(List & "?a=gridadd").Body
        Assert.Contains("name=""x5_Question""", form)
        Assert.Contains("value=""gridinsert""", form)
        ' key_count tells the page to read rows 1 to 3. Row 2 is all blank and is skipped. Row 3
        ' has no answer but is still inserted, so 3 posted rows give 2 records.
        Dim done = site.Post(List & "?a=gridadd", "a_list", "gridinsert", "key_count", "3",
            "x1_LanguageID", "1", "x1_Question", "Added one", "x1_Answer", "First answer",
            "x2_LanguageID", "", "x2_Question", "", "x2_Answer", "",
            "x3_LanguageID", "2", "x3_Question", "Added three", "x3_Answer", "")
        Assert.Contains("Add succeeded", done.Body)
        Dim page = site.Get(List).Body
        Assert.Contains("Records&nbsp;1&nbsp;to&nbsp;2&nbsp;of&nbsp;2", page)
        Assert.Contains("<div>First answer</div>", page)
        Assert.Contains("<div>Added three</div>", page)
    End Sub

    <Fact>
    Public Sub GridEditUpdatesTheChangedRows()
        Dim site = ShowMaster("grid edit FAQ")
        Dim form = site.Get(List & "?a=gridedit").Body
        ' The two rows under this master; their keys are sent back unchanged so that each posted
        ' row updates its own record.
        Dim keys = Text.RegularExpressions.Regex.Matches(form, "name=""x\d_DictionaryID"" id=""x\d_DictionaryID"" value=""(\d+)""")
        Assert.Equal(2, keys.Count)
        Assert.Contains(">Old answer two</textarea>", form)
        Assert.DoesNotContain("ewRowLink", form)
        ' Only row 2's answer changes. Both rows are posted with language 1.
        Dim done = site.Post(List & "?a=gridedit", "a_list", "gridupdate", "key_count", "2",
            "x1_DictionaryID", keys(0).Groups(1).Value, "x1_LanguageID", "1", "x1_Question", "Edit me one", "x1_Answer", "Old answer one",
            "x2_DictionaryID", keys(1).Groups(1).Value, "x2_LanguageID", "1", "x2_Question", "Edit me two", "x2_Answer", "New answer two")
        Assert.Contains("Update succeeded", done.Body)
        Dim page = site.Get(List).Body
        Assert.Contains("<div>New answer two</div>", page)
        Assert.Contains("<div>Old answer one</div>", page)
        ' With both rows set to language 1, no Arabic label is left on the list.
        Assert.DoesNotContain("Arabic", page)
    End Sub

    <Fact>
    Public Sub CancelLeavesEitherGridMode()
        Dim site = ShowMaster("list FAQ")
        ' The a_list field marks either grid form; a cancel request returns to the plain list
        ' without it.
        For Each mode In {"gridadd", "gridedit"}
            Assert.Contains("name=""a_list""", site.Get(List & "?a=" & mode).Body)
            Dim page = site.Get(List & "?a=cancel").Body
            Assert.DoesNotContain("name=""a_list""", page)
            Assert.Contains("<div>Question B</div>", page)
        Next
    End Sub

    <Fact>
    Public Sub GridInsertWithAFilledRowLackingARequiredValueIsRefused()
        Dim site = ShowMaster("refused FAQ")
        ' Row 1 is complete enough to insert, but row 2 lacks its Question.
        Dim page = site.Post(List & "?a=gridadd", "a_list", "gridinsert", "key_count", "2",
            "x1_LanguageID", "1", "x1_Question", "Kept back", "x1_Answer", "",
            "x2_LanguageID", "2", "x2_Question", "", "x2_Answer", "No question").Body
        ' The whole post is refused. The form comes back with the posted values, still in
        ' gridinsert mode.
        Assert.Contains("Please enter required field - Question", page)
        Assert.Contains(">Kept back</textarea>", page)
        Assert.Contains("value=""gridinsert""", page)
        ' Nothing is inserted, not even the valid row 1.
        Assert.Contains("No records found", site.Get(List).Body)
    End Sub

    <Fact>
    Public Sub PagingPastTheEndShowsTheLastPage()
        Dim site = ShowMaster("list FAQ")
        ' The page size and then the sort order are set by separate requests and kept in the
        ' session for the next one.
        site.Get(List & "?RecPerPage=2")
        site.Get(List & "?order=Question&ordertype=ASC")
        ' start=99 is past the 3 records, so the last page is shown. With 2 per page it starts at
        ' record 3, which in ascending order is Question C.
        Dim page = site.Get(List & "?start=99").Body
        Assert.Contains("Records&nbsp;3&nbsp;to&nbsp;3&nbsp;of&nbsp;3", page)
        Assert.Contains("<div>Question C</div>", page)
    End Sub
End Class
