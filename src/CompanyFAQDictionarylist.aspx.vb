Partial Public Class CompanyFAQDictionarylist
    Inherits AspNetMaker9_Travel_System_Centralized

    Public CompanyFAQDictionary_list As cCompanyFAQDictionary_list

    ' The CompanyFAQ master record control the compiled page builds
    Protected MasterTable_CompanyFAQ As CompanyFAQmaster

    '
    ' Page Load event
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Page_Init runs the sign-in and list-right check before any output is written; without
        ' the list right it redirects to login.aspx, so Page_Main never runs.
        CompanyFAQDictionary_list = New cCompanyFAQDictionary_list(Me)
        CurrentPage = CompanyFAQDictionary_list
        CompanyFAQDictionary_list.Page_Init()
        Response.Buffer = True
        ew_Header(False)
        CompanyFAQDictionary_list.Page_Main()
    End Sub

    '
    ' Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Dispose calls Page_Terminate with an empty URL, which closes the connection without
        ' redirecting; the check covers a load that failed before the controller was assigned.
        If Not CompanyFAQDictionary_list Is Nothing Then
            CompanyFAQDictionary_list.Dispose()
        End If
    End Sub

End Class
