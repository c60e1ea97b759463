' The Users edit page (Admin/Usersedit.aspx) on the users of tests/data/usersedit.sql: editme (edited here) and
' editor (level 4: may edit users, no admin right)
Public Class UsersTests
    ' The UserID of a user, found from the edit forms
    Private Shared Function IdOf(ByVal s As Site, ByVal username As String) As Integer
        ' Tries ids 1 to 50 in turn, loading each edit page and matching the exact Username input
        ' markup, so every lower id costs one GET; First throws if none of the 50 pages carries
        ' the name.
        Return Enumerable.Range(1, 50).First(Function(i) s.Get("Usersedit.aspx?UserID=" & i).Body.Contains("name=""x_Username"" id=""x_Username"" size=""30"" maxlength=""50"" value=""" & username & """"))
    End Function

    ' Posts the edit form of user id with the given field values over valid ones
    Private Shared Function Edit(ByVal s As Site, ByVal id As Integer, ParamArray fields As String()) As Site.Answer
        ' Starts from a full set of values the page accepts, with a_edit "U" for an update, so a
        ' test states only the fields it changes; the id goes into both the query and x_UserID.
        Dim form As New Dictionary(Of String, String) From {{"a_edit", "U"}, {"x_UserID", id}, {"x_FullName", "Edit Me"}, {"x_JobTitle", "Clerk"},
            {"x_zEmail", "editme@example.com"}, {"x_Mobile", "555"}, {"x_Username", "editme"}, {"x_Password", "pw"}, {"x_UserLevel", "0"}, {"x_AgentID", "1"}, {"x_CompanyID", "1"}}
        ' fields holds name/value pairs and so needs an even count: ("x_FullName", "X") overwrites
        ' or adds that entry, while a Nothing value removes the field so it is not posted at all.
        For i = 0 To fields.Length - 1 Step 2
            If fields(i + 1) Is Nothing Then form.Remove(fields(i)) Else form(fields(i)) = fields(i + 1)
        Next
        ' Flattens the dictionary back into alternating name, value strings for Post.
        Return s.Post("Usersedit.aspx?UserID=" & id, form.SelectMany(Function(f) {f.Key, f.Value}).ToArray())
    End Function

    <Fact>
    Public Sub EditsTheUserAndOnlyTheAdminRightChangesTheLevel()
        Dim s = Site.SignedIn()
        Dim id = IdOf(s, "editme")
        Dim form = s.Get("Usersedit.aspx?UserID=" & id).Body
        Assert.Contains("value=""editme@example.com""", form)
        Assert.Contains("<select id=""x_UserLevel"" name=""x_UserLevel"">", form)
        ' A save that passes answers 302 to the list, and the success message shows on the next
        ' load of the edit page.
        Dim answer = Edit(s, id, "x_FullName", "Edited By Admin", "x_UserLevel", "4")
        Assert.Equal(302, answer.Status)
        Assert.EndsWith("Userslist.aspx", answer.Location)
        form = s.Get("Usersedit.aspx?UserID=" & id).Body
        Assert.Contains("<p class=""ewSuccessMessage"">Update succeeded</p>", form)
        Assert.Contains("value=""Edited By Admin""", form)
        Assert.Contains("<option value=""4"" selected=""selected"">", form)
        ' A user who may edit but is no admin sees no level list, and posts none
        Dim editor = Site.SignedIn("editor", "pw")
        Assert.DoesNotContain("x_UserLevel", editor.Get("Usersedit.aspx?UserID=" & id).Body)
        ' With x_UserLevel removed from the post, the stored level stays 4, as the admin's reload
        ' then shows.
        Assert.Equal(302, Edit(editor, id, "x_FullName", "Edited By Editor", "x_UserLevel", Nothing).Status)
        form = s.Get("Usersedit.aspx?UserID=" & id).Body
        Assert.Contains("value=""Edited By Editor""", form)
        Assert.Contains("<option value=""4"" selected=""selected"">", form)
        ' Posting with no pairs sends the defaults again, putting editme back to "Edit Me" and
        ' level 0.
        Assert.Equal(302, Edit(s, id).Status)
        ' A missing or unknown UserID goes to the list
        For Each path In {"Usersedit.aspx", "Usersedit.aspx?UserID=9999"}
            Assert.EndsWith("Userslist.aspx", s.Get(path).Location)
        Next
    End Sub

    <Fact>
    Public Sub RefusesAnEmptyRequiredFieldABadEmailAndATakenUserName()
        Dim s = Site.SignedIn()
        Dim id = IdOf(s, "editme")
        ' A refused post answers 200 and shows the form again with an error, instead of
        ' redirecting.
        Dim answer = Edit(s, id, "x_JobTitle", "")
        Assert.Equal(200, answer.Status)
        Assert.Contains("<p class=""ewErrorMessage"">Please enter required field - JobTitle</p>", answer.Body)
        answer = Edit(s, id, "x_zEmail", "not-an-email", "x_FullName", "Not Saved")
        Assert.Contains("<p class=""ewErrorMessage"">Incorrect email - Email</p>", answer.Body)
        ' The redisplayed form keeps the posted, rejected values rather than the stored ones.
        Assert.Contains("value=""not-an-email""", answer.Body)
        answer = Edit(s, id, "x_Username", "staff")
        Assert.Contains("<p class=""ewErrorMessage"">Duplicate value for index or primary key -- Username, value = staff</p>", answer.Body)
        ' None of the three refused posts was saved, so the stored username is still editme.
        Assert.Contains("value=""editme""", s.Get("Usersedit.aspx?UserID=" & id).Body)
    End Sub

    <Fact>
    Public Sub UserWithoutTheEditRightIsSentToTheList()
        ' staff lacks the edit right, so even a direct request for an edit page is redirected to
        ' the list.
        Dim answer = Site.SignedIn("staff", "staff").Get("Usersedit.aspx?UserID=2")
        Assert.Equal(302, answer.Status)
        Assert.EndsWith("Userslist.aspx", answer.Location)
    End Sub
End Class
