' The database connection of the site's framework.
Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Wraps one main SqlConnection, which the constructor opens and which stays open until
    ''' Dispose, plus a second connection that is made on first use and then reused for temporary
    ''' readers.
    ''' </summary>
    Public Class cConnection
        Implements IDisposable

        ''' <summary>
        ''' Read once, when the class is first used, from the configuration entry named
        ''' EW_PROJECT_NAME; every connection this class opens uses it.
        ''' </summary>
        Public Shared ReadOnly ConnectionString As String = Configuration.ConfigurationManager.ConnectionStrings(EW_PROJECT_NAME).ConnectionString
        Public Conn As SqlConnection
        ' Temp readers run while a list's reader is open, so they have a connection of their own
        Private TempConn As SqlConnection
        Private TempReader As SqlDataReader

        Public Sub New()
            Conn = New SqlConnection(ConnectionString)
            Conn.Open()
        End Sub

        Public Function GetDataReader(ByVal sql As String) As SqlDataReader
            Return New SqlCommand(sql, Conn).ExecuteReader()
        End Function

        Public Function GetTempDataReader(ByVal sql As String) As SqlDataReader
            ' The previous temporary reader is closed first because a connection serves one open
            ' reader at a time, so a reader handed out by an earlier call is no longer usable
            ' after this call.
            CloseTempDataReader()
            If TempConn Is Nothing Then
                TempConn = New SqlConnection(ConnectionString)
                TempConn.Open()
            End If
            TempReader = New SqlCommand(sql, TempConn).ExecuteReader()
            Return TempReader
        End Function

        Public Sub CloseTempDataReader()
            If TempReader IsNot Nothing Then TempReader.Close()
            TempReader = Nothing
        End Sub

        Public Function Execute(ByVal cmd As SqlCommand) As Integer
            ' The command runs on Conn, the same session GetLastInsertId queries, so that call
            ' sees the identity value this command created.
            cmd.Connection = Conn
            Return cmd.ExecuteNonQuery()
        End Function

        ' On a connection of its own, so that it can run while a reader is open
        Public Function ExecuteScalar(ByVal sql As String) As Object
            Using c As New SqlConnection(ConnectionString)
                c.Open()
                ' Returning inside Using still disposes the connection; the result is the first
                ' column of the first row, or Nothing when no row comes back.
                Return New SqlCommand(sql, c).ExecuteScalar()
            End Using
        End Function

        Public Function GetLastInsertId() As Object
            ' @@IDENTITY is scoped to the session, so this has to run on Conn rather than on a
            ' fresh connection.
            Return New SqlCommand("SELECT @@IDENTITY", Conn).ExecuteScalar()
        End Function

        ' Nothing for a reader with no row
        Public Function GetRow(ByVal dr As SqlDataReader) As OrderedDictionary
            ' Reads the row the reader is on now and does not advance it, so callers call Read
            ' first; when a column name repeats, the later value wins.
            If dr Is Nothing OrElse Not dr.HasRows Then Return Nothing
            Dim row As New OrderedDictionary
            For i As Integer = 0 To dr.FieldCount - 1
                row(dr.GetName(i)) = dr(i)
            Next
            Return row
        End Function

        Public Function GetRows(ByVal sql As String) As ArrayList
            Dim rows As New ArrayList
            Using c As New SqlConnection(ConnectionString)
                c.Open()
                ' A connection of its own lets this run while a reader on Conn is open; a query
                ' with no rows gives an empty list.
                Using dr As SqlDataReader = New SqlCommand(sql, c).ExecuteReader()
                    While dr.Read()
                        rows.Add(GetRow(dr))
                    End While
                End Using
            End Using
            Return rows
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Readers are closed before the connections they run on.
            CloseTempDataReader()
            If TempConn IsNot Nothing Then TempConn.Close()
            Conn.Close()
        End Sub
    End Class
End Class
