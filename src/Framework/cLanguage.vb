' The phrases of the site's framework, read from App_Data/english.xml.
Partial Public Class AspNetMaker9_Travel_System_Centralized

    Public Class cLanguage
        ''' <summary>
        ''' Shared by every instance and loaded only once, by the first constructor call, so later
        ''' edits to the XML file are not read.
        ''' </summary>
        Private Shared Phrases As Dictionary(Of String, String)

        Public Sub New(ByVal page As AspNetMakerPage)
            If Phrases Is Nothing Then Phrases = Load()
        End Sub

        ' Keys: "phrase id", "table/phrase id" and "table/field/phrase id"
        Private Shared Function Load() As Dictionary(Of String, String)
            Dim dict As New Dictionary(Of String, String)
            Dim doc As New System.Xml.XmlDocument
            doc.Load(HttpContext.Current.Server.MapPath("~/App_Data/english.xml"))
            ' The key is prefixed with the ids of enclosing table and field elements: a phrase
            ' with id FldCaption inside field Name inside table Trips becomes
            ' "Trips/Name/FldCaption", and one outside them keeps its bare id. A later duplicate
            ' key overwrites an earlier one.
            For Each node As System.Xml.XmlElement In doc.SelectNodes("//phrase")
                Dim key As String = node.GetAttribute("id")
                Dim parent As System.Xml.XmlNode = node.ParentNode
                While parent.Name = "table" OrElse parent.Name = "field"
                    key = CType(parent, System.Xml.XmlElement).GetAttribute("id") & "/" & key
                    parent = parent.ParentNode
                End While
                dict(key) = node.GetAttribute("value")
            Next
            Return dict
        End Function

        Private Function Find(ByVal key As String) As String
            Dim value As String = ""
            ' On a miss, TryGetValue resets value to Nothing, so a missing phrase comes back as
            ' Nothing, which VB's = still treats as equal to "".
            Phrases.TryGetValue(key, value)
            Return value
        End Function

        Public Function Phrase(ByVal id As String) As String
            Return Find(id)
        End Function

        Public Function TablePhrase(ByVal table As String, ByVal id As String) As String
            Return Find(table & "/" & id)
        End Function

        Public Function FieldPhrase(ByVal table As String, ByVal field As String, ByVal id As String) As String
            Return Find(table & "/" & field & "/" & id)
        End Function
    End Class
End Class
