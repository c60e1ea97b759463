' The CompanyFAQ delete page (Admin/CompanyFAQdelete.aspx), with the rows of tests/data/companyfaq_delete.sql
Public Class CompanyFAQDeleteTests
    ' The id of the row with the name: other data files may insert CompanyFAQ rows first
    Private Shared Function IdOf(ByVal web As Site, ByVal name As String) As Integer
        For id = 1 To 100
            If web.Get("CompanyFAQdelete.aspx?CompanyFAQID=" & id).Body.Contains(name) Then Return id
        Next
        Throw New Exception("no CompanyFAQ row " & name)
    End Function

    <Fact>
    Public Sub DeletesTheRecordsPosted()
        Dim web = Site.SignedIn()
        Dim one = IdOf(web, "delete FAQ one"), two = IdOf(web, "delete FAQ two"), kept = IdOf(web, "delete FAQ kept")
        Dim page = web.Post("CompanyFAQdelete.aspx", "key_m", one, "key_m", two)
        Assert.Equal(200, page.Status)
        Assert.Contains("delete FAQ one", page.Body)
        Assert.Contains("delete FAQ two", page.Body)
        Assert.Contains("name=""key_m"" id=""key_m"" value=""" & two & """", page.Body)
        ' The page object and its validation setting are client script, no include directive is written
        Assert.Matches("<script[^>]*>\s*<!--\s*var CompanyFAQ_delete = new ew_Page\(""CompanyFAQ_delete""\);\s*CompanyFAQ_delete\.ValidateRequired = true;[^<]*</script>", page.Body)
        Assert.DoesNotContain("#include", page.Body)

        Dim done = web.Post("CompanyFAQdelete.aspx", "key_m", one, "key_m", two, "a_delete", "D")
        Assert.Equal(302, done.Status)
        Assert.EndsWith("CompanyFAQlist.aspx", done.Location)
        Assert.Equal(302, web.Get("CompanyFAQdelete.aspx?CompanyFAQID=" & one).Status)
        Assert.Equal(302, web.Get("CompanyFAQdelete.aspx?CompanyFAQID=" & two).Status)
        ' The message is kept for the next page shown
        Assert.Contains("Delete succeeded", web.Get("CompanyFAQdelete.aspx?CompanyFAQID=" & kept).Body)
    End Sub

    <Fact>
    Public Sub NoMatchingRecordGoesToTheList()
        Dim answer = Site.SignedIn().Get("CompanyFAQdelete.aspx?CompanyFAQID=99999")
        Assert.Equal(302, answer.Status)
        Assert.EndsWith("CompanyFAQlist.aspx", answer.Location)
    End Sub
End Class
