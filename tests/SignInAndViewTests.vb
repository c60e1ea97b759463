' Signing in, and the Currency and ClientCompany view pages (data: data/views.sql)
Public Class SignInAndViewTests

    <Fact>
    Public Sub SignInWithTheRightPasswordGoesBackToThePageAskedFor()
        ' A new Site holds no cookies, so it is not signed in.
        Dim s As New Site()
        Dim answer = s.Get("Currencyview.aspx?CurrencyID=1")
        Assert.Equal(302, answer.Status)
        Assert.EndsWith("/Admin/login.aspx", answer.Location)
        ' After signing in, the redirect goes back to the page asked for before signing in.
        answer = s.Post("login.aspx", "username", "admin", "password", "admin")
        Assert.Equal(302, answer.Status)
        Assert.EndsWith("/Admin/Currencyview.aspx?CurrencyID=1", answer.Location)
        Assert.Contains("<div>EUR</div>", s.Get("Currencyview.aspx?CurrencyID=1").Body)
    End Sub

    <Fact>
    Public Sub SignInWithAWrongOrEmptyEntryIsRefused()
        Dim s As New Site()
        ' A wrong password answers with the login page itself (200), not a redirect.
        Dim answer = s.Post("login.aspx", "username", "admin", "password", "wrong")
        Assert.Equal(200, answer.Status)
        Assert.Contains("Incorrect user ID or password", answer.Body)
        ' An empty password gives its own message.
        Assert.Contains("Please enter password", s.Post("login.aspx", "username", "admin", "password", "").Body)
        ' Neither attempt signed the session in.
        Assert.Equal(302, s.Get("Currencyview.aspx?CurrencyID=1").Status)
    End Sub

    <Fact>
    Public Sub RememberMeSignsInANewSessionFromTheCookie()
        Dim s As New Site()
        s.Post("login.aspx", "username", "admin", "password", "admin", "rememberme", "a")
        ' The remember-me cookie is read from this session's cookie jar for the site address.
        Dim cookie = s.Cookies.GetCookies(New Uri(Site.BaseUrl))("Travel_System_Centralized")
        Dim fresh As New Site()
        ' The fresh session gets only that cookie's name and value. A 200 shows it was signed in
        ' from the cookie alone, without posting the login form.
        fresh.Cookies.Add(New Uri(Site.BaseUrl), New System.Net.Cookie(cookie.Name, cookie.Value))
        Assert.Equal(200, fresh.Get("Currencyview.aspx?CurrencyID=1").Status)
    End Sub

    <Fact>
    Public Sub CurrencyViewShowsTheRowWithItsLookups()
        Dim body = Site.SignedIn().Get("Currencyview.aspx?CurrencyID=1").Body
        ' The view shows lookup names and formatted times, not raw ids.
        Assert.Contains("<div>Euro</div>", body)
        Assert.Contains("<div>Administrator</div>", body)
        Assert.Contains("<div>04/03/2026 05:06:07</div>", body)
        ' A Y value shows as a checked box.
        Assert.Contains("value=""Y"" checked", body)
        Assert.Contains("Currencyedit.aspx?CurrencyID=1", body)
        Assert.Contains("export=print&CurrencyID=1", body)
    End Sub

    <Fact>
    Public Sub UnknownCurrencyGoesToTheListWithTheNoRecordMessage()
        Dim s = Site.SignedIn()
        Dim answer = s.Get("Currencyview.aspx?CurrencyID=999")
        Assert.Equal(302, answer.Status)
        Assert.EndsWith("/Admin/Currencylist.aspx", answer.Location)
        ' The no-record message is shown on the first page after the redirect.
        Dim body = s.Get("Currencyview.aspx?CurrencyID=1").Body
        Assert.Contains("<p class=""ewErrorMessage"">No records found</p>", body)
        ' It is shown only once: the next page no longer has it.
        Assert.DoesNotContain("No records found", s.Get("Currencyview.aspx?CurrencyID=1").Body)
    End Sub

    <Fact>
    Public Sub PrinterFriendlyViewLeavesOutTheLinks()
        ' The print export leaves out the print link and the edit link.
        Dim body = Site.SignedIn().Get("Currencyview.aspx?CurrencyID=1&export=print").Body
        Assert.Contains("<div>EUR</div>", body)
        Assert.DoesNotContain("Printer Friendly", body)
        Assert.DoesNotContain("Currencyedit.aspx", body)
    End Sub

    <Fact>
    Public Sub StaffWithoutTheEditRightSeesNoEditLink()
        ' Staff can view the row but get no edit link.
        Dim body = Site.SignedIn("staff", "staff").Get("Currencyview.aspx?CurrencyID=1").Body
        Assert.Contains("<div>EUR</div>", body)
        Assert.DoesNotContain("Currencyedit.aspx", body)
    End Sub

    <Fact>
    Public Sub ClientCompanyViewShowsTheClientAndCompanyNames()
        ' The client and company show as their names.
        Dim body = Site.SignedIn().Get("ClientCompanyview.aspx?ClientCompanyID=1").Body
        Assert.Contains("<div>Client For View</div>", body)
        Assert.Contains("<div>Company For View</div>", body)
        Assert.Contains("<div>04/03/2026 05:06:07</div>", body)
    End Sub
End Class
