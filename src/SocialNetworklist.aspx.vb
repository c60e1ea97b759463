' Runs the social network list page: on load it builds the list-page object, registers it as the
' current page, runs its security and option setup, writes the header and runs the main listing
' logic.
Imports System.Data.SqlClient


Partial Public Class SocialNetworklist
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Created in Page_Load and disposed in Page_Unload.
    ''' </summary>
    Public SocialNetwork_list As cSocialNetwork_list

    '
    ' Page Load event
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The list-page object must exist and be current before Page_Init, which may redirect to
        ' login.
        SocialNetwork_list = New cSocialNetwork_list(Me)
        CurrentPage = SocialNetwork_list
        SocialNetwork_list.Page_Init()
        Response.Buffer = True
        ew_Header(False)
        SocialNetwork_list.Page_Main()
    End Sub

    '
    ' Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not SocialNetwork_list Is Nothing Then
            SocialNetwork_list.Dispose()
        End If
    End Sub

End Class
