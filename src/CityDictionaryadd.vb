' Runs the add-record workflow for the CityDictionary table as a page object. The constructor
' wires shared language, table, users and connection objects onto the parent page, and Page_Init
' enforces login and add permission. Page_Main then picks an action: a first request shows a blank
' form ("I") or, when a DictionaryID is in the query string, copies an existing row ("C"); a post
' back carrying a_add reloads the stored row and the posted values, validates them, and for "A"
' inserts through AddRow. RenderRow turns the current field values into view or edit values,
' including a language dropdown read from the database. Messages are kept in session keys and are
' printed and cleared by ShowMessage, while Page_Terminate releases the connection and table
' objects and redirects when it is given a URL.
Imports System.Collections.Specialized
Imports System.Data.SqlClient

Partial Public Class CityDictionaryadd

#Region "Page class"
    '
    ' Page class
    '
    Public Class cCityDictionary_add
        Inherits AspNetMaker9_Travel_System_Centralized.AspNetMakerPage
        Implements IDisposable

        ' Private variables
        Private RsWrk As ArrayList                            ' ADO Recordset
        ''' <summary>
        ''' Reader for RenderRow's lookup queries; each one is closed through
        ''' Conn.CloseTempDataReader rather than through this field.
        ''' </summary>
        Private drWrk As System.Data.Common.DbDataReader      ' Data Reader
        ''' <summary>
        ''' sSqlWrk, sWhereWrk and sFilterWrk are rebuilt from scratch for each lookup in RenderRow,
        ''' so nothing carries over between fields.
        ''' </summary>
        Private sSqlWrk As String                             ' Sql
        Private sWhereWrk As String                           ' Where
        Private sFilterWrk As String                          ' Filter
        Private arwrk() As String                             ' Array for Sql Where
        ''' <summary>
        ''' Holds the language option rows for the add form's dropdown, with a placeholder entry put
        ''' in at index 0.
        ''' </summary>
        Private alwrk As ArrayList                            ' Arraylist for Sql Where
        Private odwrk As OrderedDictionary                    ' OrderedDictionary for Sql Where
        Private armultiwrk() As String                        ' Array for multi value field
        ''' <summary>
        ''' Header and footer text pass through the data-rendering hooks, which receive them ByRef,
        ''' before display; an empty result writes nothing.
        ''' </summary>
        Public PageHeader As String = ""                ' Page Header
        Public PageFooter As String = ""                ' Page Footer
        Public DbMasterFilter As String                 ' Master filter
        Public DbDetailFilter As String                 ' Detail filter
        Public Priv As Integer                 ' Privilege
        ''' <summary>
        ''' Reader opened by LoadOldRecord on the stored key's row; Page_Main turns it into the
        ''' RsOld dictionary for AddRow, and it is Nothing when no key is stored.
        ''' </summary>
        Public OldRecordset As SqlDataReader = Nothing ' Old recordset
        ''' <summary>
        ''' On a post back this holds LoadOldRecord's result, which is True whenever a key is
        ''' stored; on a first request it is True only when the query string carried a DictionaryID.
        ''' </summary>
        Public CopyRecord As Boolean ' Copy record

        ' System message
        Public Property Message() As String
            Get
                ' Kept in session rather than in a field, so the text outlives this request and
                ' its redirect.
                Return ew_Session("Travel_System_Centralized_Message")
            End Get
            Set(ByVal v As String)
                ' The setter does not simply replace the text: the current session value and the
                ' new one go through ew_AddMessage, and whatever msg then holds is written back.
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(msg, v)
                ew_Session("Travel_System_Centralized_Message") = msg
            End Set
        End Property

        ' System failure message
        Public Property FailureMessage() As String
            Get
                ' Same session-backed pattern as Message, under its own key.
                Return ew_Session("Travel_System_Centralized_Failure_Message")
            End Get
            Set(ByVal v As String)
                ' As in Message, the new text goes through ew_AddMessage together with the
                ' existing session value instead of overwriting it.
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ew_AddMessage(msg, v)
                ew_Session("Travel_System_Centralized_Failure_Message") = msg
            End Set
        End Property

        ' System success message
        Public Property SuccessMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Success_Message")
            End Get
            Set(ByVal v As String)
                ' Success messages follow the same pattern; Page_Main sets one just before a
                ' redirect.
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ew_AddMessage(msg, v)
                ew_Session("Travel_System_Centralized_Success_Message") = msg
            End Set
        End Property

        ' Show Message
        Sub ShowMessage()
            ' Each of the three kinds goes first to Message_Showing, which gets it ByRef and may
            ' change it. It is then written in its own CSS class, and its session key is cleared
            ' so it prints once.
            Dim sMessage As String = Message
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then
                ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
                ' The key is cleared only when something was written; an empty message leaves the
                ' session value as it was.
                ew_Session("Travel_System_Centralized_Message") = "" ' Clear message
            End If
            Dim sSuccessMessage As String = SuccessMessage
            Message_Showing(sSuccessMessage, "success")
            If ew_NotEmpty(sSuccessMessage) Then
                ew_Write("<p class=""ewSuccessMessage"">" & sSuccessMessage & "</p>")
                ew_Session("Travel_System_Centralized_Success_Message") = "" ' Clear message
            End If
            Dim sFailureMessage As String
            sFailureMessage = FailureMessage
            Message_Showing(sFailureMessage, "failure")
            If ew_NotEmpty(sFailureMessage) Then
                ' Failure text is written last, after the general and success messages.
                ew_Write("<p class=""ewErrorMessage"">" & sFailureMessage & "</p>")
                ew_Session("Travel_System_Centralized_Failure_Message") = "" ' Clear message
            End If
        End Sub

        ' Page URL
        Public ReadOnly Property PageUrl() As String
            Get
                ' The URL always ends in "?" or "&", so callers can append further query pairs
                ' directly; the table token is added only when UseTokenInUrl is on.
                Dim sUrl As String = ew_CurrentPage() & "?"
                If CityDictionary.UseTokenInUrl Then sUrl = sUrl & "t=" & CityDictionary.TableVar & "&"
                Return sUrl
            End Get
        End Property

        ' Show Page Header
        Public Sub ShowPageHeader()
            Dim sHeader As String = PageHeader
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ' Header exists, display
                ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
            End If
        End Sub

        ' Show Page Footer
        Public Sub ShowPageFooter()
            Dim sFooter As String = PageFooter
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ' Footer exists, display
                ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
            End If
        End Sub

        ' -----------------------
        '  Validate Page request
        '
        Public Function IsPageRequest() As Boolean
            ' In token mode a request counts only if its t value matches TableVar. The
            ' query-string value is checked second, so when present it overrides the posted one.
            ' With neither present the result is False, and with token mode off every request is
            ' accepted.
            If CityDictionary.UseTokenInUrl Then
                Dim bValidRequest As Boolean = False
                If Not Me.ObjForm Is Nothing Then
                    bValidRequest = (CityDictionary.TableVar = Me.ObjForm.GetValue("t"))
                End If
                If ew_Get("t") <> "" Then
                    bValidRequest = (CityDictionary.TableVar = ew_Get("t"))
                End If
                Return bValidRequest
            Else
                Return True
            End If
        End Function

        ' ASP.NET page object
        Public ReadOnly Property AspNetPage() As CityDictionaryadd
            Get
                ' Casts the parent page, set in the constructor, back to its concrete page type.
                Return CType(m_ParentPage, CityDictionaryadd)
            End Get
        End Property

        ' CityDictionary
        Public Property CityDictionary() As AspNetMaker9_Travel_System_Centralized.cCityDictionary
            Get
                ' The table object lives on the parent page, so the worker and the page share one
                ' instance.
                Return ParentPage.CityDictionary
            End Get
            Set(ByVal v As AspNetMaker9_Travel_System_Centralized.cCityDictionary)
                ParentPage.CityDictionary = v
            End Set
        End Property

        ' Users
        Public Property Users() As AspNetMaker9_Travel_System_Centralized.cUsers
            Get
                ' Users is held on the parent page in the same way as CityDictionary.
                Return ParentPage.Users
            End Get
            Set(ByVal v As AspNetMaker9_Travel_System_Centralized.cUsers)
                ParentPage.Users = v
            End Set
        End Property

#Region "Page class constructor"
        '
        '   Page class constructor
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            ' m_ParentPage must be set first, because the CityDictionary and Users properties
            ' below read and write through ParentPage.
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "add"
            m_PageObjName = "CityDictionary_add"
            m_PageObjTypeName = "cCityDictionary_add"
            ' Language, table, users and connection objects are created only when none exists yet,
            ' so an instance already held is reused.
            If Language Is Nothing Then
                Language = New cLanguage(Me)
            End If
            If CityDictionary Is Nothing Then
                CityDictionary = New cCityDictionary(Me)
            End If
            If Users Is Nothing Then
                Users = New cUsers(Me)
            End If

            ' Table name (for backward compatibility)
            m_TableName = "CityDictionary"
            ' m_Table and CurrentTable refer to the same table object that was created or reused
            ' just above.
            m_Table = CityDictionary ' Save reference
            CurrentTable = CityDictionary ' Save reference

            ' Initialize common settings
            If Conn Is Nothing Then
                Conn = New cConnection ' Initialize database connection object
            End If
        End Sub
#End Region

        ' Page Init processing
        Public Sub Page_Init()
            ' Security
            Security = New cAdvancedSecurity(Me)
            ' When the user is logged out, automatic login is tried first. If that fails, the
            ' current URL is saved and Page_Terminate redirects to login.aspx, which ends the
            ' request.
            If Not Security.IsLoggedIn() Then
                Call Security.AutoLogin()
            End If
            If Not Security.IsLoggedIn() Then
                Call Security.SaveLastUrl()
                Call Page_Terminate("login.aspx")
            End If

            ' Table permissions are loaded between the loading and loaded hooks, after which login
            ' is checked again in case loading changed it.
            Call Security.TablePermission_Loading()
            Call Security.LoadCurrentUserLevel(TableName)
            Call Security.TablePermission_Loaded()
            If Not Security.IsLoggedIn() Then
                Call Security.SaveLastUrl()
                Call Page_Terminate("login.aspx")
            End If
            ' A user without add rights is sent back to the list page, with the current URL saved
            ' as for login.
            If Not Security.CanAdd Then
                Call Security.SaveLastUrl()
                Call Page_Terminate("CityDictionarylist.aspx") ' Return to list
            End If
            ' The user ID is loaded only for a logged-in user, while both hooks run either way.
            Call Security.UserID_Loading()
            If Security.IsLoggedIn() Then Call Security.LoadUserID()
            Call Security.UserID_Loaded()

            ' Create form object
            ObjForm = New cFormObj

            ' Call Page Load event
            Call ParentPage.Page_Loading()
            ' The parent's Page_Loading hook runs before this page's own Page_Load hook, and both
            ' run after the form object exists, because Page_Main reads posted fields through it.
            Page_Load()
        End Sub

        ' Implement IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposal is termination with an empty URL: everything is closed and no redirect
            ' happens.
            Page_Terminate("")
        End Sub

        ' Page terminate
        Sub Page_Terminate(ByVal url As String)
            ' Order matters here. The unload hooks run first, then Page_Redirecting, which gets
            ' url ByRef and may change it, then the connection and table objects are disposed, and
            ' the redirect comes only after all of that.
            Page_Unload()

            ' Global page unloaded event
            ParentPage.Page_Unloaded()

            ' Page Redirecting event
            Page_Redirecting(url)

            ' Close connection
            Conn.Dispose()

            ' Close recordsets
            CityDictionary.Dispose()

            ' Close recordsets
            Users.Dispose()

            ' Go to URL if specified
            If ew_NotEmpty(url) Then
                ' Buffered output is discarded before the redirect; the page turns buffering on in
                ' its Page_Load, which makes this possible.
                System.Web.HttpContext.Current.Response.Clear()
                ' Response.Redirect(url) ends the request, so no code after a redirecting
                ' Page_Terminate call runs.
                System.Web.HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

#Region " Page Main "
        '
        '  Page main
        '
        Sub Page_Main()
            ' Process form if post back
            If ew_NotEmpty(Me.ObjForm.GetValue("a_add")) Then
                ' A non-empty a_add marks a post back, and its value becomes the action, for
                ' example "A" to insert.
                CityDictionary.CurrentAction = Me.ObjForm.GetValue("a_add") ' Get form action
                ' Reloads the row named by the stored key so that OldRecordset and the copy flag
                ' reflect it; the posted values are then read into the fields' form values.
                CopyRecord = LoadOldRecord() ' Load old recordset
                LoadFormValues() ' Load form values

                ' Validate form
                If Not ValidateForm() Then
                    ' On a validation failure the action drops to "I", so the Select below does
                    ' nothing and the form redraws with the posted values and the error text.
                    CityDictionary.CurrentAction = "I" ' Form error, reset action
                    CityDictionary.EventCancelled = True ' Event cancelled
                    RestoreFormValues()
                    FailureMessage = gsFormError ' Set validation error message
                End If
            Else ' Not post back
                CopyRecord = True

                ' Load key values from QueryString
                If ew_Get("DictionaryID") <> "" Then
                    ' A DictionaryID in the query string selects copy mode. The key is stored so
                    ' that LoadRow here, and LoadOldRecord on the later post back, can find the
                    ' source row.
                    CityDictionary.DictionaryID.QueryStringValue = ew_Get("DictionaryID")
                    CityDictionary.SetKey("DictionaryID", CityDictionary.DictionaryID.CurrentValue) ' Set up key
                Else
                    ' Without a DictionaryID the stored key is blanked, so the later post back
                    ' loads no old record and RsOld comes from a Nothing reader.
                    CityDictionary.SetKey("DictionaryID", "") ' Set up key
                    CopyRecord = False
                End If
                If CopyRecord Then
                    CityDictionary.CurrentAction = "C" ' Copy record
                Else
                    CityDictionary.CurrentAction = "I" ' Display blank record
                    Call LoadDefaultValues() ' Load default values
                End If
            End If

            ' Perform action based on action code
            Select Case CityDictionary.CurrentAction
                ' A blank form needs no work here, because LoadDefaultValues already set every
                ' field to DBNull.
                Case "I" ' Blank record, no action required
                Case "C" ' Copy an existing record
                    ' If the source row is missing, or the query throws, LoadRow returns False and
                    ' the page leaves for the list with a NoRecord failure message.
                    If Not LoadRow() Then ' Load record based on key
                        FailureMessage = Language.Phrase("NoRecord") ' No record found
                        Page_Terminate("CityDictionarylist.aspx") ' No matching record, return to list
                    End If
                Case "A" ' Add new record
                    CityDictionary.SendEmail = True ' Send email on add success
                    ' Conn.GetRow turns OldRecordset into the RsOld dictionary that AddRow hands
                    ' to the insert events.
                    If AddRow(Conn.GetRow(OldRecordset)) Then ' Add successful
                        SuccessMessage = Language.Phrase("AddSuccess") ' Set up success message

                        Dim sReturnUrl As String
                        sReturnUrl = CityDictionary.ReturnUrl
                        ' When the caller was the view page, the table's ViewUrl is used instead
                        ' of ReturnUrl.
                        If ew_GetPageName(sReturnUrl) = "CityDictionaryview.aspx" Then sReturnUrl = CityDictionary.ViewUrl ' View paging, return to view page with keyurl directly
                        Call Page_Terminate(sReturnUrl) ' Return to caller

                    Else
                        ' The insert failed or was vetoed, and AddRow has already set
                        ' FailureMessage. The posted values are put back into the fields for
                        ' redisplay.
                        CityDictionary.EventCancelled = True ' Event cancelled
                        RestoreFormValues() ' Add failed, restore form values
                    End If
            End Select

            ' Render row based on row type
            CityDictionary.RowType = EW_ROWTYPE_ADD ' Render add type

            ' Render row
            CityDictionary.ResetAttrs()
            ' Every path that has not redirected reaches this point in add mode; ResetAttrs runs
            ' first so RenderRow starts from cleared attributes.
            RenderRow()
        End Sub
#End Region

        ' Get upload files
        Sub GetUploadFiles()
            Dim bUseColorbox As Boolean
            ' The form index is saved, set to 0 for the read and then restored, so callers see it
            ' unchanged.
            Dim sIdxConfirm As Integer = Me.ObjForm.Index ' Get confirm index
            Me.ObjForm.Index = 0
            bUseColorbox = ew_NotEmpty(Me.ObjForm.GetValue("a_confirm"))
            Me.ObjForm.Index = sIdxConfirm
        End Sub

        ' -----------------
        '  Load default values
        '
        Sub LoadDefaultValues()
            ' Every editable field starts as DBNull with OldValue equal to it; DictionaryID and
            ' the two edit-audit fields are not touched.
            CityDictionary.CityID.CurrentValue = System.DBNull.Value
            CityDictionary.CityID.OldValue = CityDictionary.CityID.CurrentValue
            CityDictionary.LanguageID.CurrentValue = System.DBNull.Value
            CityDictionary.LanguageID.OldValue = CityDictionary.LanguageID.CurrentValue
            CityDictionary.zName.CurrentValue = System.DBNull.Value
            CityDictionary.zName.OldValue = CityDictionary.zName.CurrentValue
            CityDictionary.Summary.CurrentValue = System.DBNull.Value
            CityDictionary.Summary.OldValue = CityDictionary.Summary.CurrentValue
            CityDictionary.Details.CurrentValue = System.DBNull.Value
            CityDictionary.Details.OldValue = CityDictionary.Details.CurrentValue
            CityDictionary.UserID_Add.CurrentValue = System.DBNull.Value
            CityDictionary.UserID_Add.OldValue = CityDictionary.UserID_Add.CurrentValue
            CityDictionary.Date_Add.CurrentValue = System.DBNull.Value
            CityDictionary.Date_Add.OldValue = CityDictionary.Date_Add.CurrentValue
        End Sub

        ' Load form values
        Sub LoadFormValues()

            ' Load from form
            If Not CityDictionary.CityID.FldIsDetailKey Then
                ' Fields flagged FldIsDetailKey keep their value, and posted input is read only
                ' for the other fields.
                CityDictionary.CityID.FormValue = Me.ObjForm.GetValue("x_CityID")
            End If
            If Not CityDictionary.LanguageID.FldIsDetailKey Then
                CityDictionary.LanguageID.FormValue = Me.ObjForm.GetValue("x_LanguageID")
            End If
            If Not CityDictionary.zName.FldIsDetailKey Then
                CityDictionary.zName.FormValue = Me.ObjForm.GetValue("x_zName")
            End If
            If Not CityDictionary.Summary.FldIsDetailKey Then
                CityDictionary.Summary.FormValue = Me.ObjForm.GetValue("x_Summary")
            End If
            If Not CityDictionary.Details.FldIsDetailKey Then
                CityDictionary.Details.FormValue = Me.ObjForm.GetValue("x_Details")
            End If
            If Not CityDictionary.UserID_Add.FldIsDetailKey Then
                CityDictionary.UserID_Add.FormValue = Me.ObjForm.GetValue("x_UserID_Add")
            End If
            If Not CityDictionary.Date_Add.FldIsDetailKey Then
                CityDictionary.Date_Add.FormValue = Me.ObjForm.GetValue("x_Date_Add")
                If Me.ObjForm.HasValue("x_Date_Add") Then
                    ' Date_Add is unformatted with format code 11, the same code RenderRow uses to
                    ' format it, but only when the form posted that field.
                    CityDictionary.Date_Add.CurrentValue = ew_UnformatDateTime(CityDictionary.Date_Add.CurrentValue, 11)
                End If
            End If
        End Sub

        ' Restore form values
        Sub RestoreFormValues()
            ' LoadOldRecord runs first to set the key and reload the stored row into the fields.
            ' The posted values then overwrite them, so the form shows what the user entered.
            Call LoadOldRecord()
            CityDictionary.CityID.CurrentValue = CityDictionary.CityID.FormValue
            CityDictionary.LanguageID.CurrentValue = CityDictionary.LanguageID.FormValue
            CityDictionary.zName.CurrentValue = CityDictionary.zName.FormValue
            CityDictionary.Summary.CurrentValue = CityDictionary.Summary.FormValue
            CityDictionary.Details.CurrentValue = CityDictionary.Details.FormValue
            CityDictionary.UserID_Add.CurrentValue = CityDictionary.UserID_Add.FormValue
            CityDictionary.Date_Add.CurrentValue = CityDictionary.Date_Add.FormValue
            ' Unlike in LoadFormValues, the date is unformatted here whether or not the field was
            ' posted.
            CityDictionary.Date_Add.CurrentValue = ew_UnformatDateTime(CityDictionary.Date_Add.CurrentValue, 11)
            CityDictionary.DictionaryID.CurrentValue = CityDictionary.DictionaryID.FormValue
        End Sub

        ' Load row based on key values
        Function LoadRow() As Boolean
            Dim rs As SqlDataReader = Nothing
            Dim sSql As String
            ' The key filter goes to Row_Selecting before it becomes the current filter that
            ' CityDictionary.SQL is built from.
            Dim sFilter As String = CityDictionary.KeyFilter
            CityDictionary.Row_Selecting(sFilter)
            CityDictionary.CurrentFilter = sFilter
            sSql = CityDictionary.SQL
            ' Any exception while reading is caught and reported as False, the same as a missing
            ' row, and the temporary reader is closed in Finally on every path.
            Try
                rs = Conn.GetTempDataReader(sSql)
                If Not rs.Read() Then
                    Return False
                End If
                LoadRowValues(rs)
                Return True
            Catch
                Return False
            Finally
                Conn.CloseTempDataReader()
            End Try
        End Function

        ' Load row values from record
        Sub LoadRowValues(ByRef dr As SqlDataReader)
            ' A Nothing reader leaves all fields unchanged; otherwise the caller must already have
            ' called Read on it.
            If dr Is Nothing Then
                Exit Sub
            End If
            ' Call Row Selected event
            Dim rs As OrderedDictionary = Conn.GetRow(dr)
            CityDictionary.Row_Selected(rs)
            CityDictionary.DictionaryID.DbValue = rs("DictionaryID")
            CityDictionary.CityID.DbValue = rs("CityID")
            CityDictionary.LanguageID.DbValue = rs("LanguageID")
            CityDictionary.zName.DbValue = rs("Name")
            CityDictionary.Summary.DbValue = rs("Summary")
            CityDictionary.Details.DbValue = rs("Details")
            CityDictionary.UserID_Add.DbValue = rs("UserID_Add")
            CityDictionary.Date_Add.DbValue = rs("Date_Add")
            CityDictionary.UserID_Edit.DbValue = rs("UserID_Edit")
            CityDictionary.Date_Edit.DbValue = rs("Date_Edit")
        End Sub

        ' Load old record
        Function LoadOldRecord() As Boolean
            ' Load key values from Session
            Dim bValidKey As Boolean = True
            ' The key comes from the value SetKey stored on the first request, not from the posted
            ' form.
            If ew_NotEmpty(CityDictionary.GetKey("DictionaryID")) Then
                CityDictionary.DictionaryID.CurrentValue = CityDictionary.GetKey("DictionaryID") ' DictionaryID
            Else
                bValidKey = False
            End If

            ' Load old recordset
            If bValidKey Then
                CityDictionary.CurrentFilter = CityDictionary.KeyFilter
                Dim sSql As String = CityDictionary.SQL
                ' The reader is kept in OldRecordset and not closed here, because Page_Main later
                ' reads the same current row through Conn.GetRow.
                OldRecordset = Conn.GetTempDataReader(sSql)

                ' Check old record
                If Not OldRecordset Is Nothing Then
                    If OldRecordset.Read() Then
                        LoadRowValues(OldRecordset) ' Load row values
                        Return True
                    End If
                End If
            Else
                OldRecordset = Nothing
            End If
            ' The result is True whenever a key was stored, even if no row matched it, and False
            ' only when no key was stored.
            Return bValidKey
        End Function

        ' Render row values based on field settings
        Sub RenderRow()

            ' Call Row Rendering event
            CityDictionary.Row_Rendering()

            '
            '  View  Row
            '

            If CityDictionary.RowType = EW_ROWTYPE_VIEW Then ' View row

                ' DictionaryID
                CityDictionary.DictionaryID.ViewValue = CityDictionary.DictionaryID.CurrentValue
                CityDictionary.DictionaryID.ViewCustomAttributes = ""

                ' CityID
                CityDictionary.CityID.ViewValue = CityDictionary.CityID.CurrentValue
                CityDictionary.CityID.ViewCustomAttributes = ""

                ' LanguageID
                If ew_NotEmpty(CityDictionary.LanguageID.CurrentValue) Then
                    ' In view mode the language name is shown instead of the ID. For a value that
                    ' ew_AdjustSql returns as 3, the query is SELECT [LanguageName] FROM
                    ' [dbo].[Language] WHERE ([LanguageID] = 3) ORDER BY [LanguageName] Asc, and
                    ' if no row matches, the raw ID is shown.
                    sFilterWrk = "[LanguageID] = " & ew_AdjustSql(CityDictionary.LanguageID.CurrentValue) & ""
                    sSqlWrk = "SELECT [LanguageName] FROM [dbo].[Language]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        ' sWhereWrk has just been set to empty, so the AND branch is never taken
                        ' here and the filter is only wrapped in parentheses.
                        If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    sSqlWrk = sSqlWrk & " ORDER BY [LanguageName] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        CityDictionary.LanguageID.ViewValue = drWrk("LanguageName")
                    Else
                        CityDictionary.LanguageID.ViewValue = CityDictionary.LanguageID.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    ' An empty ID is shown as DBNull and no lookup query runs.
                    CityDictionary.LanguageID.ViewValue = System.DBNull.Value
                End If
                CityDictionary.LanguageID.ViewCustomAttributes = ""

                ' Name
                CityDictionary.zName.ViewValue = CityDictionary.zName.CurrentValue
                CityDictionary.zName.ViewCustomAttributes = ""

                ' Summary
                CityDictionary.Summary.ViewValue = CityDictionary.Summary.CurrentValue
                CityDictionary.Summary.ViewCustomAttributes = ""

                ' Details
                CityDictionary.Details.ViewValue = CityDictionary.Details.CurrentValue
                CityDictionary.Details.ViewCustomAttributes = ""

                ' UserID_Add
                If ew_NotEmpty(CityDictionary.UserID_Add.CurrentValue) Then
                    ' Same lookup pattern for the adding user's full name from Users, without
                    ' ORDER BY; an unmatched ID is shown as itself.
                    sFilterWrk = "[UserID] = " & ew_AdjustSql(CityDictionary.UserID_Add.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        CityDictionary.UserID_Add.ViewValue = drWrk("FullName")
                    Else
                        CityDictionary.UserID_Add.ViewValue = CityDictionary.UserID_Add.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    CityDictionary.UserID_Add.ViewValue = System.DBNull.Value
                End If
                CityDictionary.UserID_Add.ViewCustomAttributes = ""

                ' Date_Add
                CityDictionary.Date_Add.ViewValue = CityDictionary.Date_Add.CurrentValue
                ' The date is formatted with code 11, matching the unformat done when the form is
                ' read.
                CityDictionary.Date_Add.ViewValue = ew_FormatDateTime(CityDictionary.Date_Add.ViewValue, 11)
                CityDictionary.Date_Add.ViewCustomAttributes = ""

                ' UserID_Edit
                If ew_NotEmpty(CityDictionary.UserID_Edit.CurrentValue) Then
                    ' The editing user is looked up the same way as UserID_Add.
                    sFilterWrk = "[UserID] = " & ew_AdjustSql(CityDictionary.UserID_Edit.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        CityDictionary.UserID_Edit.ViewValue = drWrk("FullName")
                    Else
                        CityDictionary.UserID_Edit.ViewValue = CityDictionary.UserID_Edit.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    CityDictionary.UserID_Edit.ViewValue = System.DBNull.Value
                End If
                CityDictionary.UserID_Edit.ViewCustomAttributes = ""

                ' Date_Edit
                CityDictionary.Date_Edit.ViewValue = CityDictionary.Date_Edit.CurrentValue
                CityDictionary.Date_Edit.ViewValue = ew_FormatDateTime(CityDictionary.Date_Edit.ViewValue, 11)
                CityDictionary.Date_Edit.ViewCustomAttributes = ""

                '
                '  Link
                '

                ' CityID
                CityDictionary.CityID.LinkCustomAttributes = ""
                ' In view mode every listed field gets empty link attributes, href and tooltip, so
                ' no field renders as a link.
                CityDictionary.CityID.HrefValue = ""
                CityDictionary.CityID.TooltipValue = ""

                ' LanguageID
                CityDictionary.LanguageID.LinkCustomAttributes = ""
                CityDictionary.LanguageID.HrefValue = ""
                CityDictionary.LanguageID.TooltipValue = ""

                ' Name
                CityDictionary.zName.LinkCustomAttributes = ""
                CityDictionary.zName.HrefValue = ""
                CityDictionary.zName.TooltipValue = ""

                ' Summary
                CityDictionary.Summary.LinkCustomAttributes = ""
                CityDictionary.Summary.HrefValue = ""
                CityDictionary.Summary.TooltipValue = ""

                ' Details
                CityDictionary.Details.LinkCustomAttributes = ""
                CityDictionary.Details.HrefValue = ""
                CityDictionary.Details.TooltipValue = ""

                ' UserID_Add
                CityDictionary.UserID_Add.LinkCustomAttributes = ""
                CityDictionary.UserID_Add.HrefValue = ""
                CityDictionary.UserID_Add.TooltipValue = ""

                ' Date_Add
                CityDictionary.Date_Add.LinkCustomAttributes = ""
                CityDictionary.Date_Add.HrefValue = ""
                CityDictionary.Date_Add.TooltipValue = ""

                '
                '  Add Row
                '

            ElseIf CityDictionary.RowType = EW_ROWTYPE_ADD Then ' Add row

                ' CityID
                CityDictionary.CityID.EditCustomAttributes = ""
                ' In add mode the text fields get HTML-encoded current values, so posted input
                ' redisplays as text and not as markup.
                CityDictionary.CityID.EditValue = ew_HtmlEncode(CityDictionary.CityID.CurrentValue)

                ' LanguageID
                CityDictionary.LanguageID.EditCustomAttributes = ""
                sFilterWrk = ""
                ' The dropdown query takes every language, because sFilterWrk is empty and no
                ' WHERE is added. It uses blank extra display columns and sorts by name.
                sSqlWrk = "SELECT [LanguageID], [LanguageName] AS [DispFld], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld], '' AS [SelectFilterFld] FROM [dbo].[Language]"
                sWhereWrk = ""
                If sFilterWrk <> "" Then
                    If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                    sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                End If
                If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                sSqlWrk = sSqlWrk & " ORDER BY [LanguageName] Asc"
                alwrk = Conn.GetRows(sSqlWrk)
                ' A placeholder entry is put in at index 0, whose keys "0" and "1" hold an empty
                ' value and the PleaseSelect phrase, so the list opens on that prompt.
                alwrk.Insert(0, New OrderedDictionary)
                CType(alwrk(0), OrderedDictionary).Add("0", "")
                CType(alwrk(0), OrderedDictionary).Add("1", Language.Phrase("PleaseSelect"))
                CityDictionary.LanguageID.EditValue = alwrk

                ' Name
                CityDictionary.zName.EditCustomAttributes = ""
                CityDictionary.zName.EditValue = ew_HtmlEncode(CityDictionary.zName.CurrentValue)

                ' Summary
                CityDictionary.Summary.EditCustomAttributes = ""
                CityDictionary.Summary.EditValue = ew_HtmlEncode(CityDictionary.Summary.CurrentValue)

                ' Details
                CityDictionary.Details.EditCustomAttributes = ""
                ' Details is the last field given an edit value; UserID_Add and Date_Add get only
                ' an empty href below, because AddRow sets them itself.
                CityDictionary.Details.EditValue = ew_HtmlEncode(CityDictionary.Details.CurrentValue)

                ' Edit refer script
                ' CityID

                CityDictionary.CityID.HrefValue = ""

                ' LanguageID
                CityDictionary.LanguageID.HrefValue = ""

                ' Name
                CityDictionary.zName.HrefValue = ""

                ' Summary
                CityDictionary.Summary.HrefValue = ""

                ' Details
                CityDictionary.Details.HrefValue = ""

                ' UserID_Add
                CityDictionary.UserID_Add.HrefValue = ""

                ' Date_Add
                CityDictionary.Date_Add.HrefValue = ""
            End If
            ' Field titles are set up only for add, edit and search rows. The aggregate-init row skips
            ' Row_Rendered.
            If CityDictionary.RowType = EW_ROWTYPE_ADD OrElse CityDictionary.RowType = EW_ROWTYPE_EDIT OrElse CityDictionary.RowType = EW_ROWTYPE_SEARCH Then ' Add, edit or search row
                CityDictionary.SetupFieldTitles()
            End If
            If CityDictionary.RowType <> EW_ROWTYPE_AGGREGATEINIT Then
                CityDictionary.Row_Rendered()
            End If
        End Sub

        ' Validate form
        Function ValidateForm() As Boolean

            ' Initialize
            gsFormError = ""
            ' gsFormError was just cleared, so this first result is True. Only Form_CustomValidate
            ' can turn it False, and its message is added to gsFormError, which Page_Main shows as
            ' the failure message.
            ValidateForm = ew_Empty(gsFormError)

            ' Call Form_CustomValidate event
            Dim sFormCustomError As String = ""
            ValidateForm = ValidateForm AndAlso Form_CustomValidate(sFormCustomError)
            ew_AddMessage(gsFormError, sFormCustomError)
        End Function

        ' Add record
        Function AddRow(ByVal RsOld As OrderedDictionary) As Boolean
            Dim bAddRow As Boolean = False
            Dim rs As SqlDataReader
            Dim rsnew As New OrderedDictionary
            Dim sFilter As String = ""

            rs = Nothing
            ' Each editable field is written into rsnew through SetDbValue with DBNull as its
            ' default. An exception in this block is reported as FailureMessage, and the add stops
            ' before any insert event runs.
            Try

                ' CityID
                CityDictionary.CityID.SetDbValue(rsnew, CityDictionary.CityID.CurrentValue, System.DBNull.Value, False)

                ' LanguageID
                CityDictionary.LanguageID.SetDbValue(rsnew, CityDictionary.LanguageID.CurrentValue, System.DBNull.Value, False)

                ' Name
                CityDictionary.zName.SetDbValue(rsnew, CityDictionary.zName.CurrentValue, System.DBNull.Value, False)

                ' Summary
                CityDictionary.Summary.SetDbValue(rsnew, CityDictionary.Summary.CurrentValue, System.DBNull.Value, False)

                ' Details
                CityDictionary.Details.SetDbValue(rsnew, CityDictionary.Details.CurrentValue, System.DBNull.Value, False)

                ' UserID_Add
                CityDictionary.UserID_Add.DbValue = CurrentUserID()
                ' The stored user ID comes from CurrentUserID() and not from the form, so a posted
                ' UserID_Add never reaches the insert.
                rsnew("UserID_Add") = CityDictionary.UserID_Add.DbValue

                ' Date_Add
                CityDictionary.Date_Add.DbValue = ew_CurrentDateTime()
                ' Date_Add is likewise stamped with the value from ew_CurrentDateTime, ignoring
                ' any posted date.
                rsnew("Date_Add") = CityDictionary.Date_Add.DbValue

            Catch ex As Exception
                FailureMessage = ex.Message
                Return False
            End Try

            ' Call Row Inserting event
            If CityDictionary.Row_Inserting(RsOld, rsnew) Then
                ' Row_Inserting gets the old and new rows and can veto the insert; a database
                ' exception is turned into FailureMessage instead of being raised.
                Try
                    Call CityDictionary.Insert(rsnew) ' Insert
                    bAddRow = True
                Catch ex As Exception
                    FailureMessage = ex.Message
                    bAddRow = False
                End Try

            Else
                ' A veto shows the table's cancel message once, clearing it after use, or the
                ' InsertCancelled phrase when the message is empty.
                If CityDictionary.CancelMessage <> "" Then ' Use cancel message
                    FailureMessage = CityDictionary.CancelMessage
                    CityDictionary.CancelMessage = ""
                Else
                    FailureMessage = Language.Phrase("InsertCancelled")
                End If
                bAddRow = False
            End If
            If bAddRow Then
                ' After a successful insert the new key is read back with GetLastInsertId and
                ' stored in both the field and rsnew, so Row_Inserted sees the complete row.
                CityDictionary.DictionaryID.DbValue = Conn.GetLastInsertId() ' DictionaryID
                rsnew("DictionaryID") = CityDictionary.DictionaryID.DbValue ' Set last insert id
            End If

            ' Call Row Inserted event
            If bAddRow Then CityDictionary.Row_Inserted(RsOld, rsnew)
            ' The result is True only when the insert itself succeeded; Row_Inserted runs only in
            ' that case.
            AddRow = bAddRow
        End Function

        ' Page Load event
        Sub Page_Load()
        End Sub

        ' Page Unload event
        Sub Page_Unload()
        End Sub

        ' Page Redirecting event
        Sub Page_Redirecting(ByRef url As String)
        End Sub

        ' Message Showing event
        ' type = ""|"success"|"failure"
        Sub Message_Showing(ByRef msg As String, ByVal type As String)
        End Sub

        ' Page Data Rendering event
        Sub Page_DataRendering(ByRef header As String)
        End Sub

        ' Page Data Rendered event
        Sub Page_DataRendered(ByRef footer As String)
        End Sub

        ' Form Custom Validate event
        Function Form_CustomValidate(ByRef CustomError As String) As Boolean

            ' Return error message in CustomError
            Form_CustomValidate = True
        End Function

    End Class
#End Region

End Class
