Imports System.Data.SqlClient

Partial Public Class CompanyFAQdelete
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' The page object for this request, built in Page_Load and disposed in Page_Unload when it
    ''' exists.
    ''' </summary>
    Public CompanyFAQ_delete As cCompanyFAQ_delete

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        CompanyFAQ_delete = New cCompanyFAQ_delete(Me)
        CurrentPage = CompanyFAQ_delete
        ' Page_Init can redirect to the login page or to the list page. Response.Redirect ends the
        ' request, so Page_Main runs only for a logged-in user who may delete.
        CompanyFAQ_delete.Page_Init()

        ' Page main processing
        Response.Buffer = True
        ew_Header(False)
        CompanyFAQ_delete.Page_Main()
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The guard covers a request where Page_Load never built the object. Dispose calls
        ' Page_Terminate with an empty URL, which releases the connection and the table without
        ' redirecting.
        If CompanyFAQ_delete IsNot Nothing Then CompanyFAQ_delete.Dispose()
    End Sub

    '
    ' Page class for CompanyFAQ: lists the records named by the keys and deletes them when posted
    '
    Public Class cCompanyFAQ_delete
        Inherits AspNetMakerPage
        Implements IDisposable

        Public PageHeader As String = ""
        Public PageFooter As String = ""
        ''' <summary>
        ''' Set by LoadRecordset from COUNT(*). It counts matching records, not keys, so keys "5"
        ''' and "5" give a count of 1.
        ''' </summary>
        Public TotalRecs As Integer
        Public RecCnt As Integer
        Public Recordset As SqlDataReader
        ' The keys to delete, as given: from the query string or the posted key_m values
        Public RecKeys As New ArrayList

        ' CompanyFAQ
        Public Property CompanyFAQ() As cCompanyFAQ
            Get
                ' The table object lives on the parent page, so every page object of the request
                ' works on the same instance, and Page_Terminate disposes it.
                Return ParentPage.CompanyFAQ
            End Get
            Set(ByVal v As cCompanyFAQ)
                ParentPage.CompanyFAQ = v
            End Set
        End Property

        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "delete"
            m_PageObjName = "CompanyFAQ_delete"
            m_PageObjTypeName = "cCompanyFAQ_delete"
            ' Language, the table and the connection are created only when the parent page doesn't
            ' already hold them.
            If Language Is Nothing Then Language = New cLanguage(Me)
            If CompanyFAQ Is Nothing Then CompanyFAQ = New cCompanyFAQ(Me)
            m_TableName = "CompanyFAQ"
            m_Table = CompanyFAQ
            CurrentTable = CompanyFAQ
            If Conn Is Nothing Then Conn = New cConnection()
        End Sub

        ' Failure message
        Public Property FailureMessage() As String
            Get
                ' The getter reads the session and the setter adds to it, so the message outlives
                ' the redirect in Page_Main or DeleteRows and is shown by the next page.
                Return ew_Session(EW_SESSION_FAILURE_MESSAGE)
            End Get
            Set(ByVal v As String)
                AddSessionMessage(EW_SESSION_FAILURE_MESSAGE, v)
            End Set
        End Property

        ' Success message
        Public Property SuccessMessage() As String
            Get
                Return ew_Session(EW_SESSION_SUCCESS_MESSAGE)
            End Get
            Set(ByVal v As String)
                AddSessionMessage(EW_SESSION_SUCCESS_MESSAGE, v)
            End Set
        End Property

        ' Show the messages kept in the session, then clear them
        Sub ShowMessage()
            ShowSessionMessages()
        End Sub

        ' Show Page Header
        Sub ShowPageHeader()
            If ew_NotEmpty(PageHeader) Then ew_Write("<p class=""aspnetmaker"">" & PageHeader & "</p>")
        End Sub

        ' Show Page Footer
        Sub ShowPageFooter()
            If ew_NotEmpty(PageFooter) Then ew_Write("<p class=""aspnetmaker"">" & PageFooter & "</p>")
        End Sub

        '
        ' Page_Init
        '
        Sub Page_Init()
            Security = New cAdvancedSecurity(Me)
            ' AutoLogin is tried once; only if the user is still not logged in is the URL saved
            ' and the request sent to login.aspx.
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            ' Without delete permission the URL is saved and the user is sent back to the list.
            If Not Security.CanDelete Then
                Security.SaveLastUrl()
                Page_Terminate("CompanyFAQlist.aspx")
            End If
            Security.UserID_Loading()
            Security.LoadUserID()
            Security.UserID_Loaded()
            ParentPage.Page_Loading()
        End Sub

        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            Page_Terminate("")
        End Sub

        ' Page terminate
        Sub Page_Terminate(ByVal url As String)
            ' Steps run in order: the unload hook first, then the connection and the table are
            ' released, then the redirect happens if a URL is given.
            ParentPage.Page_Unloaded()
            Conn.Dispose()
            CompanyFAQ.Dispose()
            If ew_NotEmpty(url) Then
                ' Clear drops the buffered output before Redirect ends the request.
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        '
        ' Page main processing
        '
        Sub Page_Main()
            ' Several keys are posted as key_m values, one key comes in the query string
            Dim keys As String() = HttpContext.Current.Request.Form.GetValues("key_m")
            ' Without posted key_m values, the single query-string key is used as a one-element
            ' array.
            If keys Is Nothing Then keys = New String() {ew_Get("CompanyFAQID")}
            For Each key As String In keys
                ' Only keys whose integer value is above zero are kept; "0" or "-3" is dropped.
                If ew_ConvertToInt(key) > 0 Then RecKeys.Add(key)
            Next
            ' RecKeys must not be empty past this point, because KeyCommand adds a WHERE clause
            ' only for the keys it has.
            If RecKeys.Count = 0 Then Page_Terminate("CompanyFAQlist.aspx") ' No key, return to list
            ' Only a posted a_delete of "D" deletes. A GET request or any other value shows the
            ' records for confirmation with action "I". If the delete fails, the page stays on
            ' action "D" with the failure message.
            If ew_Post("a_delete") = "D" Then
                CompanyFAQ.CurrentAction = "D"
                If DeleteRows() Then
                    SuccessMessage = Language.Phrase("DeleteSuccess")
                    Page_Terminate(CompanyFAQ.ReturnUrl)
                End If
            Else
                CompanyFAQ.CurrentAction = "I"
            End If
        End Sub

        ' The command with the SQL given, for the records of the keys
        Private Function KeyCommand(ByVal sql As String) As SqlCommand
            ' Builds "<sql> FROM <SqlFrom>" and appends one OR term per key. For keys "5" and "9"
            ' the text becomes " WHERE [CompanyFAQID] = @k0 OR [CompanyFAQID] = @k1", with @k0 = 5
            ' and @k1 = 9.
            Dim cmd As New SqlCommand(sql & " FROM " & CompanyFAQ.SqlFrom, Conn.Conn)
            Dim where As String = ""
            For i As Integer = 0 To RecKeys.Count - 1
                ' Keys are bound as integer parameters, never written into the SQL text.
                cmd.Parameters.AddWithValue("@k" & i, ew_ConvertToInt(RecKeys(i)))
                where &= IIf(i = 0, " WHERE ", " OR ") & "[CompanyFAQID] = @k" & i
            Next
            cmd.CommandText &= where
            Return cmd
        End Function

        ' Load recordset: the records of the keys, TotalRecs their count
        Function LoadRecordset() As SqlDataReader
            ' Two commands run over the same keys: the count first, then the reader. The reader is
            ' left open, and the caller must close it.
            TotalRecs = ew_ConvertToInt(KeyCommand("SELECT COUNT(*)").ExecuteScalar())
            Return KeyCommand("SELECT *").ExecuteReader()
        End Function

        ' Delete the records of the keys; False with a failure message if any is refused
        Function DeleteRows() As Boolean
            Dim rows As New List(Of OrderedDictionary)
            ' Every row is copied into memory and the reader is closed before any delete runs. An
            ' open SqlDataReader blocks other commands on the same connection unless MARS is on.
            Using dr As SqlDataReader = LoadRecordset()
                While dr.Read()
                    rows.Add(Conn.GetRow(dr))
                End While
            End Using
            ' The keys were valid but matched no record.
            If rows.Count = 0 Then
                FailureMessage = Language.Phrase("NoRecord")
                Return False
            End If
            Try
                ' Every row must pass Row_Deleting before any row is deleted, so a single refusal
                ' cancels the whole batch with nothing removed.
                For Each row As OrderedDictionary In rows
                    If Not CompanyFAQ.Row_Deleting(row) Then
                        FailureMessage = IIf(CompanyFAQ.CancelMessage <> "", CompanyFAQ.CancelMessage, Language.Phrase("DeleteCancelled"))
                        Return False
                    End If
                Next
                For Each row As OrderedDictionary In rows
                    ' Row_Deleted runs right after each row's Delete.
                    CompanyFAQ.Delete(row)
                    CompanyFAQ.Row_Deleted(row)
                Next
            Catch ex As Exception
                ' An exception stops the loop, and its message becomes the failure message.
                FailureMessage = ex.Message
                Return False
            End Try
            Return True
        End Function

        ' Load row values from recordset
        Sub LoadRowValues(ByRef dr As SqlDataReader)
            Dim row As OrderedDictionary = Conn.GetRow(dr)
            ' Row_Selected sees the raw row before its values are copied into the fields.
            CompanyFAQ.Row_Selected(row)
            CompanyFAQ.CompanyFAQID.DbValue = row("CompanyFAQID")
            CompanyFAQ.FAQName_Unused.DbValue = row("FAQName_Unused")
            CompanyFAQ.Sort.DbValue = row("Sort")
            ' Show is kept as the text "1" or "0", which RenderRow compares with "1".
            CompanyFAQ.Show.DbValue = IIf(ew_ConvertToBool(row("Show")), "1", "0")
        End Sub

        ' Render row
        Sub RenderRow()
            CompanyFAQ.Row_Rendering()
            If CompanyFAQ.RowType = EW_ROWTYPE_VIEW Then
                CompanyFAQ.FAQName_Unused.ViewValue = CompanyFAQ.FAQName_Unused.CurrentValue
                CompanyFAQ.Sort.ViewValue = CompanyFAQ.Sort.CurrentValue
                If Convert.ToString(CompanyFAQ.Show.CurrentValue) = "1" Then
                    ' For a true bit, Show holds "1", so the view shows tag caption 1 or "Y"; any
                    ' other value shows caption 2 or "N".
                    CompanyFAQ.Show.ViewValue = IIf(CompanyFAQ.Show.FldTagCaption(1) <> "", CompanyFAQ.Show.FldTagCaption(1), "Y")
                Else
                    CompanyFAQ.Show.ViewValue = IIf(CompanyFAQ.Show.FldTagCaption(2) <> "", CompanyFAQ.Show.FldTagCaption(2), "N")
                End If
            End If
            CompanyFAQ.Row_Rendered()
        End Sub
    End Class
End Class
