' The CityDictionary add page (Admin/CityDictionaryadd.aspx); row 1 of tests/data/citydictionary.sql is copied.
' A failed insert is not tested: nothing in the plain schema makes an insert from this form fail.
Public Class CityDictionaryTests
    <Fact>
    Public Sub AddsARowBlankOrCopiedAndReturnsWithTheMessage()
        ' Site.SignedIn with no arguments signs in as admin and fails the test unless the login
        ' answers with a redirect.
        Dim s = Site.SignedIn()
        Dim blank = s.Get("CityDictionaryadd.aspx").Body
        ' Each language label follows its option tag on the next line, so the expected text has
        ' vbCrLf between them.
        Assert.Contains("<option value=""1"">" & vbCrLf & "English", blank)
        Assert.Contains("<option value=""2"">" & vbCrLf & "Arabic", blank)
        Assert.Contains("<textarea name=""x_zName"" id=""x_zName"" cols=""35"" rows=""4""></textarea>", blank)
        ' DictionaryID=1 asks the add form to copy that row, so the name and language come
        ' prefilled.
        Dim copy = s.Get("CityDictionaryadd.aspx?DictionaryID=1").Body
        Assert.Contains(">Cairo</textarea>", copy)
        Assert.Contains("<option value=""2"" selected=""selected"">", copy)
        Dim added = s.Post("CityDictionaryadd.aspx", "a_add", "A", "x_CityID", "8", "x_LanguageID", "1", "x_zName", "Luxor", "x_Summary", "Temples", "x_Details", "Old")
        ' Site does not follow redirects, so a successful add shows up as a 302 to the list, not
        ' as the list page.
        Assert.Equal(302, added.Status)
        Assert.EndsWith("CityDictionarylist.aspx", added.Location)
        ' The success message is kept for the next page served, so fetching the add form again
        ' shows it.
        Assert.Contains("<p class=""ewSuccessMessage"">Add succeeded</p>", s.Get("CityDictionaryadd.aspx").Body)
        ' The new row can be copied in its turn
        Dim found = Enumerable.Range(2, 20).Select(Function(i) s.Get("CityDictionaryadd.aspx?DictionaryID=" & i).Body).First(Function(b) b.Contains(">Luxor</textarea>"))
        ' found is the first page among DictionaryID 2 to 21 (Range(2, 20) gives 20 ids from 2)
        ' whose name box holds Luxor; First throws if none does.
        Assert.Contains(">Temples</textarea>", found)
        Assert.Contains("name=""x_CityID"" id=""x_CityID"" size=""30"" value=""8""", found)
    End Sub

    <Fact>
    Public Sub HtmlInTheRichTextFieldIsInsertedAsPosted()
        Dim s = Site.SignedIn()
        ' Details is posted with HTML tags, to check that the markup reaches the row unchanged.
        Dim added = s.Post("CityDictionaryadd.aspx", "a_add", "A", "x_CityID", "9", "x_LanguageID", "1", "x_zName", "Aswan i13", "x_Details", "<b>Columns</b>")
        Assert.Equal(302, added.Status)
        Dim found = Enumerable.Range(2, 20).Select(Function(i) s.Get("CityDictionaryadd.aspx?DictionaryID=" & i).Body).First(Function(b) b.Contains(">Aswan i13</textarea>"))
        ' The stored tags come back HTML-encoded inside the textarea, so they were stored as
        ' posted.
        Assert.Contains(">&lt;b&gt;Columns&lt;/b&gt;</textarea>", found)
    End Sub

    <Fact>
    Public Sub CopyOfAnUnknownRowGoesBackToTheListAndItsPostAddsTheRow()
        Dim s = Site.SignedIn()
        Dim answer = s.Get("CityDictionaryadd.aspx?DictionaryID=9999")
        Assert.Equal(302, answer.Status)
        Assert.EndsWith("CityDictionarylist.aspx", answer.Location)
        ' The form posted anyway keeps the unknown key: the row is added with no old row
        Assert.Equal(302, s.Post("CityDictionaryadd.aspx", "a_add", "A", "x_CityID", "5", "x_LanguageID", "1", "x_zName", "Giza i13").Status)
        ' The next page carries both messages: the error from the copy of row 9999 and the success
        ' of the add.
        Dim page = s.Get("CityDictionaryadd.aspx").Body
        Assert.Contains("<p class=""ewErrorMessage"">No records found</p>", page)
        Assert.Contains("<p class=""ewSuccessMessage"">Add succeeded</p>", page)
    End Sub

    <Fact>
    Public Sub UserWithoutTheAddRightIsSentToTheList()
        Dim answer = Site.SignedIn("staff", "staff").Get("CityDictionaryadd.aspx")
        Assert.Equal(302, answer.Status)
        Assert.EndsWith("CityDictionarylist.aspx", answer.Location)
    End Sub
End Class
