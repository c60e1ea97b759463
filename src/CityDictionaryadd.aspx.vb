' Hosts the city-dictionary add page: on load it builds a cCityDictionary_add worker bound to this
' page, makes it the current page, then runs its init and its main processing with output
' buffered.
Imports System.Data.SqlClient

Partial Public Class CityDictionaryadd
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Worker created on each load; Page_Unload disposes it only when it exists.
    ''' </summary>
    Public CityDictionary_add As cCityDictionary_add

#Region " Page_Load "

    ' Page load
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Page init
        CityDictionary_add = New cCityDictionary_add(Me)
        AspNetMaker9_Travel_System_Centralized.CurrentPage = CityDictionary_add

        ' Call page init
        CityDictionary_add.Page_Init()

        ' Page main processing
        Response.Buffer = True
        ew_Header(False)
        CityDictionary_add.Page_Main()
    End Sub

#End Region

#Region " Page_Unload "

    'Page unload
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Page Unload event
        If Not CityDictionary_add Is Nothing Then
            ' Dispose runs Page_Terminate with an empty URL, so the worker's objects are closed
            ' and no redirect happens.
            CityDictionary_add.Dispose()
        End If
    End Sub

#End Region

End Class
