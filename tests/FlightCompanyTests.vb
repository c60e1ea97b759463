' The FlightCompany add page (Admin/FlightCompanyadd.aspx)
Public Class FlightCompanyTests
    <Fact>
    Public Sub AddsCompanyAndRefusesStaff()
        Dim admin = Site.SignedIn()
        Dim form = admin.Get("FlightCompanyadd.aspx")
        Assert.Equal(200, form.Status)
        ' The name field starts empty and takes at most 50 characters.
        Assert.Contains("name=""x_Name_Unsed"" id=""x_Name_Unsed"" size=""30"" maxlength=""50"" value=""""", form.Body)
        Dim added = admin.Post("FlightCompanyadd.aspx", "a_add", "A", "x_Name_Unsed", "Test Air", "x_Show", "1", "x_Sort", "3")
        Assert.Equal(302, added.Status)
        ' The redirect target is the list page under /Admin/.
        Assert.EndsWith("/Admin/FlightCompanylist.aspx", added.Location)
        Assert.Contains("<p class=""ewSuccessMessage"">Add succeeded</p>", admin.Get("FlightCompanyadd.aspx").Body)
        ' Staff may not add, so the add form itself sends them to the list.
        Dim staff = Site.SignedIn("staff", "staff").Get("FlightCompanyadd.aspx")
        Assert.Equal(302, staff.Status)
        Assert.EndsWith("/Admin/FlightCompanylist.aspx", staff.Location)
    End Sub

    <Fact>
    Public Sub RefusesSortThatIsNotWholeNumber()
        ' 1.5 is a number but not a whole one, so the Sort check refuses it.
        Dim answer = Site.SignedIn().Post("FlightCompanyadd.aspx", "a_add", "A", "x_Name_Unsed", "Bad Sort Air", "x_Show", "1", "x_Sort", "1.5")
        Assert.Equal(200, answer.Status)
        ' The form is shown again with the error and every posted value, including the refused
        ' 1.5.
        Assert.Contains("<p class=""ewErrorMessage"">Incorrect integer - Sort</p>", answer.Body)
        Assert.Contains("value=""Bad Sort Air""", answer.Body)
        Assert.Contains("value=""1"" checked=""checked""", answer.Body)
        Assert.Contains("value=""1.5""", answer.Body)
    End Sub
End Class
