' A browser's session with the site that start.sh serves (SITE_URL, by default http://127.0.0.1:8080).
Public Class Site
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080")
    Public ReadOnly Cookies As New System.Net.CookieContainer
    Private ReadOnly Client As HttpClient

    Public Sub New()
        Client = New HttpClient(New HttpClientHandler With {.CookieContainer = Cookies, .AllowAutoRedirect = False})
        Client.BaseAddress = New Uri(BaseUrl)
    End Sub

    ' A page's answer: its status, the redirect target and the body
    Public Class Answer
        Public Status As Integer
        Public Location As String
        Public Body As String
    End Class

    Private Function Send(ByVal request As HttpRequestMessage) As Answer
        Dim response = Client.SendAsync(request).Result
        Return New Answer With {.Status = CInt(response.StatusCode), .Body = response.Content.ReadAsStringAsync().Result,
            .Location = If(response.Headers.Location Is Nothing, Nothing, response.Headers.Location.ToString())}
    End Function

    Public Function [Get](ByVal path As String) As Answer
        Return Send(New HttpRequestMessage(HttpMethod.Get, "/Admin/" & path))
    End Function

    ' Posts the fields as a browser's form does
    Public Function Post(ByVal path As String, ParamArray fields As String()) As Answer
        Dim pairs As New List(Of KeyValuePair(Of String, String))
        For i = 0 To fields.Length - 1 Step 2
            pairs.Add(New KeyValuePair(Of String, String)(fields(i), fields(i + 1)))
        Next
        Return Send(New HttpRequestMessage(HttpMethod.Post, "/Admin/" & path) With {.Content = New FormUrlEncodedContent(pairs)})
    End Function

    ' A session signed in as the given user (the seed's administrator by default)
    Public Shared Function SignedIn(Optional ByVal user As String = "admin", Optional ByVal password As String = "admin") As Site
        Dim s As New Site()
        Dim answer = s.Post("login.aspx", "username", user, "password", password)
        Assert.Equal(302, answer.Status)
        Return s
    End Function
End Class
