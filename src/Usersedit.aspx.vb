' Edits one Users record. The outer page's Page_Load builds a cUsers_edit and runs Page_Init,
' which checks login, edit permission and the user ID, and redirects to login.aspx or
' Userslist.aspx when a check fails. It then runs Page_Main, which takes the UserID key from the
' query string. Without a posted a_edit it loads the stored row for display (action "I"); with one
' it loads the posted values, validates them and saves them through EditRow (action "U").
' RenderRow then fills edit values and dropdown lists from lookup tables. Messages pass between
' requests in three session keys, and Page_Terminate raises the unload events, disposes the
' connection and table, and redirects.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls

Partial Public Class Usersedit
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Page object for the current request, created in Page_Load; Page_Unload disposes it only if
    ''' it exists, so a request that failed before construction skips cleanup.
    ''' </summary>
    Public Users_edit As cUsers_edit

    ''' <summary>
    ''' The order is fixed: CurrentPage is registered before Page_Init runs the security checks, and
    ''' Page_Init may redirect. Response.Redirect ends the request by default, so Page_Main runs
    ''' only when every check in Page_Init passes.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Page init
        Users_edit = New cUsers_edit(Me)
        CurrentPage = Users_edit
        Users_edit.Page_Init()

        ' Page main processing
        Response.Buffer = True
        ' Buffering, switched on just above, keeps output in memory. Because of that, the
        ' Response.Clear and Redirect in Page_Terminate can still replace the page after writing
        ' has begun.
        ew_Header(False)
        Users_edit.Page_Main()

    End Sub

    ''' <summary>
    ''' Page_Unload is the normal end of a request that did not redirect.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Users_edit Is Nothing Then
            ' Dispose passes an empty URL to Page_Terminate, so the cleanup events run and the
            ' connection and table object are disposed without any redirect.
            Users_edit.Dispose()
        End If
    End Sub

    '
    ' Page class for Users
    '
    Public Class cUsers_edit
        Inherits AspNetMakerPage
        Implements IDisposable

        ''' <summary>
        ''' Routes IDisposable cleanup into Page_Terminate, so the same unload events and disposal
        ''' happen whether the page ends normally or early.
        ''' </summary>
        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            Page_Terminate("")
        End Sub

        ' Private variables
        Private RsWrk As ArrayList
        ''' <summary>
        ''' drWrk, sSqlWrk, sWhereWrk and sFilterWrk are scratch state reused by every lookup in
        ''' RenderRow. Each lookup assigns sFilterWrk and clears sWhereWrk before building its
        ''' query, so no condition carries over from one field to the next.
        ''' </summary>
        Private drWrk As DbDataReader
        Private sSqlWrk As String
        Private sWhereWrk As String
        Private sFilterWrk As String
        Private arwrk As String()
        ''' <summary>
        ''' alwrk receives the row list returned by Conn.GetRows for each dropdown before a
        ''' placeholder row is inserted at index 0.
        ''' </summary>
        Private alwrk As ArrayList
        Private odwrk As System.Collections.Specialized.OrderedDictionary
        Private armultiwrk As String()

        ' Public variables
        Public PageHeader As String = ""
        ''' <summary>
        ''' Both default to empty, so ShowPageHeader and ShowPageFooter write nothing unless a value
        ''' is assigned or supplied by Page_DataRendering or Page_DataRendered.
        ''' </summary>
        Public PageFooter As String = ""
        Public DbMasterFilter As String
        Public DbDetailFilter As String

        ' Message
        Public Property Message() As String
            Get
                ' Reads the general message pending in session; ShowMessage clears it once
                ' written.
                Return ew_Session("Travel_System_Centralized_Message")
            End Get
            Set(ByVal v As String)
                ' The setter combines the new text with the text already in session through
                ' ew_AddMessage and stores the result. It therefore adds to a message not yet
                ' shown rather than replacing it.
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(sMessage, v)
                ew_Session("Travel_System_Centralized_Message") = sMessage
            End Set
        End Property

        ' Failure Message
        Public Property FailureMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Failure_Message")
            End Get
            Set(ByVal v As String)
                ' Same read, combine and store pattern under the failure key. Page_Init writes
                ' this key directly, which replaces any pending failure text instead of adding to
                ' it.
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ew_AddMessage(sMessage, v)
                ew_Session("Travel_System_Centralized_Failure_Message") = sMessage
            End Set
        End Property

        ' Success Message
        Public Property SuccessMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Success_Message")
            End Get
            Set(ByVal v As String)
                ' Same pattern under the success key. Page_Main sets it just before redirecting to
                ' the return URL, so the text survives the redirect and is written by ShowMessage
                ' on the next page.
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ew_AddMessage(sMessage, v)
                ew_Session("Travel_System_Centralized_Success_Message") = sMessage
            End Set
        End Property

        ' Show message
        Public Sub ShowMessage()
            ' The three messages are handled in a fixed order: general, success, then failure.
            ' Each passes through Message_Showing, which receives it ByRef and may change it. If
            ' the hook empties the text, nothing is written and that session key is left as it
            ' was; otherwise the text is written and the key is cleared so it appears only once.
            Dim sMessage As String = Message
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
                ew_Session("Travel_System_Centralized_Message") = "" ' Clear message in Session
            End If
            Dim sSuccessMessage As String = SuccessMessage
            Message_Showing(sSuccessMessage, "success")
            If ew_NotEmpty(sSuccessMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewSuccessMessage"">" & sSuccessMessage & "</p>")
                ew_Session("Travel_System_Centralized_Success_Message") = "" ' Clear message in Session
            End If
            Dim sErrorMessage As String = FailureMessage
            Message_Showing(sErrorMessage, "failure")
            If ew_NotEmpty(sErrorMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewErrorMessage"">" & sErrorMessage & "</p>")
                ew_Session("Travel_System_Centralized_Failure_Message") = "" ' Clear message in Session
            End If
        End Sub

        ' Page URL
        Public ReadOnly Property PageUrl() As String
            Get
                ' The URL always ends in "?" or "&", so callers can append further name=value
                ' pairs directly. The t token is included only when the table uses tokens in URLs.
                Dim sUrl As String = ew_CurrentPage() & "?"
                If Users.UseTokenInUrl Then sUrl = sUrl & "t=" & Users.TableVar & "&"
                Return sUrl
            End Get
        End Property

        ' Show Page Header
        Public Sub ShowPageHeader()
            ' Page_DataRendering gets the header ByRef and can replace or blank it before the
            ' empty check decides whether anything is written.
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

        ' -----------------------------------------------------------
        '  Validate Page Request
        '
        Public Function IsPageRequest() As Boolean
            ' With tokens on, the request is accepted only when t matches the table's TableVar.
            ' The form value is checked first and a non-empty query-string t overrides it. When
            ' neither is present the result is False. ObjForm exists only after Page_Init, so an
            ' earlier call checks the query string alone.
            If Users.UseTokenInUrl Then
                Dim bValidRequest As Boolean = False
                If Not ObjForm Is Nothing Then
                    bValidRequest = (Users.TableVar = ObjForm.GetValue("t"))
                End If
                If ew_Get("t") <> "" Then
                    bValidRequest = (Users.TableVar = ew_Get("t"))
                End If
                Return bValidRequest
            Else
                Return True
            End If
        End Function

        ''' <summary>
        ''' Gives typed access to the hosting page stored in m_ParentPage by the constructor.
        ''' </summary>
        Public ReadOnly Property [AspNetPage]() As Usersedit
            Get
                Return CType(m_ParentPage, Usersedit)
            End Get
        End Property

        ''' <summary>
        ''' The table object lives on the parent page, not on this class, so everything that reads
        ''' Users during the request works on the same instance.
        ''' </summary>
        Public Property Users() As cUsers
            Get
                Return Me.ParentPage.Users
            End Get
            Set(ByVal Value As cUsers)
                Me.ParentPage.Users = Value
            End Set
        End Property

        '
        ' Page Class Constructor
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)

            ' The base constructor runs before any field is set. APage is stored as the parent
            ' page, and the IDs below name this page as "edit" for Users_edit.
            MyBase.New()

            ' Initialize
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "edit"
            m_PageObjName = "Users_edit"
            m_PageObjTypeName = "cUsers_edit"

            ' Initialize table object
            If Language Is Nothing Then Language = New cLanguage(Me)
            ' Language, Users and Conn are each created only when not already set, so an instance
            ' that already exists is reused instead of replaced.
            If Users Is Nothing Then Users = New cUsers(Me)

            ' Table Name
            m_TableName = "Users"

            ' Table Object
            m_Table = Users
            ' Registers the Users table object both as this page's table and as the current table
            ' before any security or data call uses them.
            CurrentTable = Users

            ' Initialize other objects
            If Conn Is Nothing Then Conn = New cConnection()

        End Sub

        ' 
        ' Page_Init
        '
        Public Sub Page_Init()

            ' Security
            Security = New cAdvancedSecurity(Me)
            ' An automatic login is tried before the login state is judged, so a user who can be
            ' logged in automatically is not sent to the login page.
            If Not Security.IsLoggedIn Then Security.AutoLogin()

            ' Not logged in: the current URL is saved and the user goes to login.aspx. Because the
            ' redirect ends the request, none of the later checks run.
            If Not Security.IsLoggedIn Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If

            ' The user level for this table is loaded between the loading and loaded permission
            ' events, and the login state is checked again once they have run.
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            If Not Security.IsLoggedIn Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If

            ' Check permission
            If Not Security.CanEdit Then
                ' A logged-in user without edit rights on this table goes to the list page, not
                ' the login page.
                Security.SaveLastUrl()
                Page_Terminate("Userslist.aspx")
            End If

            ' Security
            Security.UserID_Loading()
            ' The user ID is loaded only for a logged-in user, between its two events.
            If Security.IsLoggedIn Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' A logged-in user whose CurrentUserID is empty gets the NoPermission text and goes to
            ' the list page. The session key is assigned directly, so this text replaces any
            ' failure message still pending.
            If Security.IsLoggedIn AndAlso ew_Empty(Security.CurrentUserID) Then
                ew_Session("Travel_System_Centralized_Failure_Message") = Language.Phrase("NoPermission") ' Set no permission
                Page_Terminate("Userslist.aspx")
            End If

            ' Create form object
            ObjForm = New cFormObj()

            ' Global page loading event
            ParentPage.Page_Loading()

            ' Page load event
            Page_Load()

        End Sub

        ' Page_Terminate
        Public Sub Page_Terminate(ByVal url As String)

            ' Page unload event
            Page_Unload()

            ' Global page unloaded event
            ParentPage.Page_Unloaded()

            ' Page Redirecting event
            Page_Redirecting(url)

            ' Clean up connection
            Conn.Dispose()
            ' The connection and table object are disposed before the redirect, so nothing after
            ' Page_Terminate may use them. Page_Redirecting gets the URL ByRef: if it blanks the
            ' URL there is no redirect, and if it changes it the new target is used.
            Users.Dispose()

            ' Go to URL if specified
            If ew_NotEmpty(url) Then
                ' Clear discards any buffered output so only the redirect response is sent.
                System.Web.HttpContext.Current.Response.Clear()
                System.Web.HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        ' 
        ' Page main processing
        '
        Public Sub Page_Main()

            ' Load key from QueryString
            If ew_Get("UserID") <> "" Then
                ' The record key comes from the query string; a posted x_UserID read later by
                ' LoadFormValues can also supply it.
                Users.UserID.QueryStringValue = ew_Get("UserID")
            End If
            ' A non-empty a_edit marks a postback. Its value becomes the action, and only "U"
            ' leads to a save in the Select below. Any other posted value matches no Case, so
            ' nothing is loaded or saved before the form is rendered.
            If ObjForm.GetValue("a_edit") <> "" Then

                ' Get action
                Users.CurrentAction = CStr(ObjForm.GetValue("a_edit"))

                ' Get fields from form
                LoadFormValues()

                ' Validate form
                If Not ValidateForm() Then
                    ' On a validation failure the action is cleared so the Select does nothing,
                    ' the errors go to FailureMessage, and RestoreFormValues reloads the row and
                    ' then puts the posted values back, so the form shows what the user typed.
                    Users.CurrentAction = "" ' Clear action
                    FailureMessage = gsFormError ' Set validation error message
                    Users.EventCancelled = True ' Event cancelled
                    RestoreFormValues()
                End If

            Else
                ' A first visit with no posted action displays the stored record.
                Users.CurrentAction = "I" ' Display blank record

            End If

            ' Check if valid key
            If ew_Empty(Users.UserID.CurrentValue) Then
                ' The key must be present by this point. An empty key returns to the list; the
                ' redirect ends the request, so the Select below never runs without a key.
                Page_Terminate("Userslist.aspx") ' Invalid key, return to list
            End If

            ' Load current record
            Select Case Users.CurrentAction
                Case "I"    ' Get a record to display
                    ' If no row matches the key, the NoRecord text is queued in session and the
                    ' list page shows it after the redirect.
                    If Not LoadRow() Then ' Load record based on key
                        FailureMessage = Language.Phrase("NoRecord") ' No record found
                        Page_Terminate("Userslist.aspx") ' No matching record, return to list
                    End If
                Case "U"    ' Update
                    ' SendEmail is set before EditRow so that it is already on when the update
                    ' runs.
                    Users.SendEmail = True ' Send email on update success
                    If EditRow() Then ' Update record based on key
                        SuccessMessage = Language.Phrase("UpdateSuccess") ' Update success
                        ' After a successful update the user goes back to Users.ReturnUrl, and the
                        ' queued success message is shown there.
                        Page_Terminate(Users.ReturnUrl) ' Return to caller
                    Else
                        Users.EventCancelled = True ' Event cancelled
                        ' A failed update keeps the user on the form. EditRow has already set
                        ' FailureMessage where it has a reason, and the posted values are restored
                        ' over the reloaded row.
                        RestoreFormValues() ' Restore form values if update failed
                    End If
            End Select

            ' Render the record
            Users.RowType = EW_ROWTYPE_EDIT ' Render as Edit
            ' RowType is always Edit here, so RenderRow's view branch is not reached from
            ' Page_Main. Attributes are reset before rendering so that RenderRow starts from a
            ' clean state.
            Users.ResetAttrs()
            RenderRow()
        End Sub

        ' Get upload files
        Public Sub GetUploadFiles()

            ' Get upload data
            Dim idx As Integer = ObjForm.Index
            ' ObjForm.Index is set to 0 for this read and restored afterwards, so the caller's
            ' current form row is unchanged.
            ObjForm.Index = 0
            Dim bValidKey As Boolean = ew_NotEmpty(ObjForm.GetValue("a_confirm"))
            ObjForm.Index = idx
        End Sub

        ' Load form values
        Public Sub LoadFormValues()

            ' Load from form
            If Not Users.FullName.FldIsDetailKey Then
                ' Each field takes its posted x_ value unless it is marked FldIsDetailKey, in
                ' which case the value already set is kept. The posted names follow the field
                ' names, so the e-mail field reads x_zEmail.
                Users.FullName.FormValue = ObjForm.GetValue("x_FullName")
            End If
            If Not Users.JobTitle.FldIsDetailKey Then
                Users.JobTitle.FormValue = ObjForm.GetValue("x_JobTitle")
            End If
            If Not Users.zEmail.FldIsDetailKey Then
                Users.zEmail.FormValue = ObjForm.GetValue("x_zEmail")
            End If
            If Not Users.Mobile.FldIsDetailKey Then
                Users.Mobile.FormValue = ObjForm.GetValue("x_Mobile")
            End If
            If Not Users.Username.FldIsDetailKey Then
                Users.Username.FormValue = ObjForm.GetValue("x_Username")
            End If
            If Not Users.Password.FldIsDetailKey Then
                Users.Password.FormValue = ObjForm.GetValue("x_Password")
            End If
            If Not Users.UserLevel.FldIsDetailKey Then
                Users.UserLevel.FormValue = ObjForm.GetValue("x_UserLevel")
            End If
            If Not Users.AgentID.FldIsDetailKey Then
                Users.AgentID.FormValue = ObjForm.GetValue("x_AgentID")
            End If
            If Not Users.CompanyID.FldIsDetailKey Then
                Users.CompanyID.FormValue = ObjForm.GetValue("x_CompanyID")
            End If
            If Not Users.UserTypeID.FldIsDetailKey Then
                Users.UserTypeID.FormValue = ObjForm.GetValue("x_UserTypeID")
            End If
            If Not Users.UserID.FldIsDetailKey Then
                ' The key is read last from the posted x_UserID, so a posted form carries its own
                ' key even without a query-string UserID.
                Users.UserID.FormValue = ObjForm.GetValue("x_UserID")
            End If
        End Sub

        ' Restore form values
        Public Sub RestoreFormValues()
            ' LoadRow runs first and its result is not checked. The posted FormValue of every
            ' field, the key included, is copied afterwards, so CurrentValue holds what the user
            ' submitted when RenderRow builds the edit values.
            LoadRow()
            Users.FullName.CurrentValue = Users.FullName.FormValue
            Users.JobTitle.CurrentValue = Users.JobTitle.FormValue
            Users.zEmail.CurrentValue = Users.zEmail.FormValue
            Users.Mobile.CurrentValue = Users.Mobile.FormValue
            Users.Username.CurrentValue = Users.Username.FormValue
            Users.Password.CurrentValue = Users.Password.FormValue
            Users.UserLevel.CurrentValue = Users.UserLevel.FormValue
            Users.AgentID.CurrentValue = Users.AgentID.FormValue
            Users.CompanyID.CurrentValue = Users.CompanyID.FormValue
            Users.UserTypeID.CurrentValue = Users.UserTypeID.FormValue
            Users.UserID.CurrentValue = Users.UserID.FormValue
        End Sub

        ' Load row based on key values
        Public Function LoadRow() As Boolean
            ' Row_Selecting receives the key filter ByRef and may narrow or replace it. The result
            ' becomes CurrentFilter, from which Users.SQL builds the statement.
            Dim sFilter As String = Users.KeyFilter
            ' Call Row Selecting event
            Users.Row_Selecting(sFilter)

            ' Load SQL based on filter
            Users.CurrentFilter = sFilter
            Dim sSql As String = Users.SQL
            Dim res As Boolean = False
            Dim dr As SqlDataReader = Nothing
            Try
                dr = Conn.GetTempDataReader(sSql)
                ' Only the first returned row is used. No row gives False, and any exception is
                ' caught and also gives False, so a caller cannot tell a missing record from a
                ' failed query.
                If dr.Read() Then
                    LoadRowValues(dr) ' Load row values
                    res = True
                Else
                    Return False
                End If
            Catch
                Return False
            Finally
                ' Finally runs even on the Return statements inside Try and Catch, so the
                ' temporary reader is closed on every path.
                Conn.CloseTempDataReader()
            End Try
            Return res
        End Function

        ' Load row values from recordset
        Public Sub LoadRowValues(ByRef dr As SqlDataReader)
            ' A null reader leaves every field unchanged.
            If dr Is Nothing Then Exit Sub

            ' Call Row Selected event
            Dim row As System.Collections.Specialized.OrderedDictionary = Conn.GetRow(dr)
            ' Conn.GetRow turns the reader's current row into a dictionary keyed by column name.
            ' Row_Selected receives that dictionary before the values are copied to the fields, so
            ' the hook can alter what the form shows. The database column Email feeds the zEmail
            ' field.
            Users.Row_Selected(row)
            Users.UserID.DbValue = row("UserID")
            Users.FullName.DbValue = row("FullName")
            Users.JobTitle.DbValue = row("JobTitle")
            Users.zEmail.DbValue = row("Email")
            Users.Mobile.DbValue = row("Mobile")
            Users.Username.DbValue = row("Username")
            Users.Password.DbValue = row("Password")
            Users.UserLevel.DbValue = row("UserLevel")
            Users.AgentID.DbValue = row("AgentID")
            Users.CompanyID.DbValue = row("CompanyID")
            Users.UserTypeID.DbValue = row("UserTypeID")
        End Sub

        ' Render row values based on field settings
        Public Sub RenderRow()

            '
            ' Render
            ' - Common views
            ' - Edit row
            '

            ' Call Row_Rendering event
            Users.Row_Rendering()

            ' Common render codes for all row types
            ' - UserID
            ' - FullName
            ' - JobTitle
            ' - zEmail
            ' - Mobile
            ' - Username
            ' - Password
            ' - UserLevel
            ' - AgentID
            ' - CompanyID
            ' - UserTypeID

            ' Common render codes for view
            If Users.RowType = EW_ROWTYPE_VIEW Then

                ' FullName
                Users.FullName.ViewValue = Users.FullName.CurrentValue
                ' The view branch shows raw values for the text fields and a fixed mask for
                ' Password, whatever is stored.
                Users.FullName.ViewCustomAttributes = ""

                ' JobTitle
                Users.JobTitle.ViewValue = Users.JobTitle.CurrentValue
                Users.JobTitle.ViewCustomAttributes = ""

                ' zEmail
                Users.zEmail.ViewValue = Users.zEmail.CurrentValue
                Users.zEmail.ViewCustomAttributes = ""

                ' Mobile
                Users.Mobile.ViewValue = Users.Mobile.CurrentValue
                Users.Mobile.ViewCustomAttributes = ""

                ' Username
                Users.Username.ViewValue = Users.Username.CurrentValue
                Users.Username.ViewCustomAttributes = ""

                ' Password
                Users.Password.ViewValue = "********"
                Users.Password.ViewCustomAttributes = ""

                ' UserLevel
                If (Security.CurrentUserLevel And 16) = 16 Then ' Allow admin
                    If ew_NotEmpty(Users.UserLevel.CurrentValue) Then
                        ' SqlNumber keeps the lookup numeric. A stored level of 2 gives SELECT
                        ' [UserLevelName] FROM [dbo].[UserLevels] WHERE ([UserLevelID] = 2). If no
                        ' row matches, the raw ID is shown instead of a name.
                        sFilterWrk = "[UserLevelID] = " & SqlNumber(Users.UserLevel.CurrentValue) & ""
                        sSqlWrk = "SELECT [UserLevelName] FROM [dbo].[UserLevels]"
                        sWhereWrk = ""
                        If sFilterWrk <> "" Then
                            If sWhereWrk <> "" Then sWhereWrk &= " AND "
                            sWhereWrk &= "(" & sFilterWrk & ")"
                        End If
                        If sWhereWrk <> "" Then sSqlWrk &= " WHERE " & sWhereWrk
                        drWrk = Conn.GetTempDataReader(sSqlWrk)
                        If drWrk.Read() Then
                            Users.UserLevel.ViewValue = drWrk("UserLevelName")
                        Else
                            Users.UserLevel.ViewValue = Users.UserLevel.CurrentValue
                        End If
                        Conn.CloseTempDataReader()
                    Else
                        Users.UserLevel.ViewValue = System.DBNull.Value
                    End If
                Else
                    Users.UserLevel.ViewValue = "********"
                End If
                Users.UserLevel.ViewCustomAttributes = ""

                ' AgentID
                If ew_NotEmpty(Users.AgentID.CurrentValue) Then
                    ' The same lookup pattern is used for the agent name: ID found gives its name,
                    ' ID not found gives the raw ID, and an empty ID gives DBNull.
                    sFilterWrk = "[AgentID] = " & SqlNumber(Users.AgentID.CurrentValue) & ""
                    sSqlWrk = "SELECT [AgentName_Unused] FROM [dbo].[Agents]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk &= " AND "
                        sWhereWrk &= "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk &= " WHERE " & sWhereWrk
                    sSqlWrk &= " ORDER BY [AgentName_Unused] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        Users.AgentID.ViewValue = drWrk("AgentName_Unused")
                    Else
                        Users.AgentID.ViewValue = Users.AgentID.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    Users.AgentID.ViewValue = System.DBNull.Value
                End If
                Users.AgentID.ViewCustomAttributes = ""

                ' CompanyID
                If ew_NotEmpty(Users.CompanyID.CurrentValue) Then
                    sFilterWrk = "[CompanyID] = " & SqlNumber(Users.CompanyID.CurrentValue) & ""
                    sSqlWrk = "SELECT [Name_Unused] FROM [dbo].[Company]"
                    sWhereWrk = ""
                    ' The company lookup adds a fixed table filter ahead of the key test. For
                    ' CompanyID 7 the statement is SELECT [Name_Unused] FROM [dbo].[Company] WHERE
                    ' ([CompanyID] >= 0) AND ([CompanyID] = 7) ORDER BY [Name_Unused] Asc.
                    sLookupTblFilter = "[CompanyID] >= 0"
                    If ew_NotEmpty(sLookupTblFilter) Then
                        If sWhereWrk <> "" Then sWhereWrk &= " AND "
                        sWhereWrk &= "(" & sLookupTblFilter & ")"
                    End If
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk &= " AND "
                        sWhereWrk &= "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk &= " WHERE " & sWhereWrk
                    sSqlWrk &= " ORDER BY [Name_Unused] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        Users.CompanyID.ViewValue = drWrk("Name_Unused")
                    Else
                        Users.CompanyID.ViewValue = Users.CompanyID.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    Users.CompanyID.ViewValue = System.DBNull.Value
                End If
                Users.CompanyID.ViewCustomAttributes = ""

                ' UserTypeID
                If ew_NotEmpty(Users.UserTypeID.CurrentValue) Then
                    sFilterWrk = "[UserTypeID] = " & SqlNumber(Users.UserTypeID.CurrentValue) & ""
                    sSqlWrk = "SELECT [UserTypeName] FROM [dbo].[UserType]"
                    sWhereWrk = ""
                    ' Only user types with [Show] = 1 are found. A stored type whose Show is not 1
                    ' falls back to its raw ID.
                    sLookupTblFilter = "[Show] = 1"
                    If ew_NotEmpty(sLookupTblFilter) Then
                        If sWhereWrk <> "" Then sWhereWrk &= " AND "
                        sWhereWrk &= "(" & sLookupTblFilter & ")"
                    End If
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk &= " AND "
                        sWhereWrk &= "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk &= " WHERE " & sWhereWrk
                    sSqlWrk &= " ORDER BY [UserTypeName] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        Users.UserTypeID.ViewValue = drWrk("UserTypeName")
                    Else
                        Users.UserTypeID.ViewValue = Users.UserTypeID.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    Users.UserTypeID.ViewValue = System.DBNull.Value
                End If
                Users.UserTypeID.ViewCustomAttributes = ""

                ' FullName
                Users.FullName.LinkCustomAttributes = ""
                ' In the view branch no field links anywhere and none has a tooltip.
                Users.FullName.HrefValue = ""
                Users.FullName.TooltipValue = ""

                ' JobTitle
                Users.JobTitle.LinkCustomAttributes = ""
                Users.JobTitle.HrefValue = ""
                Users.JobTitle.TooltipValue = ""

                ' zEmail
                Users.zEmail.LinkCustomAttributes = ""
                Users.zEmail.HrefValue = ""
                Users.zEmail.TooltipValue = ""

                ' Mobile
                Users.Mobile.LinkCustomAttributes = ""
                Users.Mobile.HrefValue = ""
                Users.Mobile.TooltipValue = ""

                ' Username
                Users.Username.LinkCustomAttributes = ""
                Users.Username.HrefValue = ""
                Users.Username.TooltipValue = ""

                ' Password
                Users.Password.LinkCustomAttributes = ""
                Users.Password.HrefValue = ""
                Users.Password.TooltipValue = ""

                ' UserLevel
                Users.UserLevel.LinkCustomAttributes = ""
                Users.UserLevel.HrefValue = ""
                Users.UserLevel.TooltipValue = ""

                ' AgentID
                Users.AgentID.LinkCustomAttributes = ""
                Users.AgentID.HrefValue = ""
                Users.AgentID.TooltipValue = ""

                ' CompanyID
                Users.CompanyID.LinkCustomAttributes = ""
                Users.CompanyID.HrefValue = ""
                Users.CompanyID.TooltipValue = ""

                ' UserTypeID
                Users.UserTypeID.LinkCustomAttributes = ""
                Users.UserTypeID.HrefValue = ""
                Users.UserTypeID.TooltipValue = ""

            ' Common render codes for edit
            ElseIf Users.RowType = EW_ROWTYPE_EDIT Then

                ' FullName
                Users.FullName.EditCustomAttributes = ""
                ' Every text field's edit value, Password included, is the HTML-encoded current
                ' value, so characters such as < or & arrive in the input box as entities.
                Users.FullName.EditValue = ew_HtmlEncode(Users.FullName.CurrentValue)

                ' JobTitle
                Users.JobTitle.EditCustomAttributes = ""
                Users.JobTitle.EditValue = ew_HtmlEncode(Users.JobTitle.CurrentValue)

                ' zEmail
                Users.zEmail.EditCustomAttributes = ""
                Users.zEmail.EditValue = ew_HtmlEncode(Users.zEmail.CurrentValue)

                ' Mobile
                Users.Mobile.EditCustomAttributes = ""
                Users.Mobile.EditValue = ew_HtmlEncode(Users.Mobile.CurrentValue)

                ' Username
                Users.Username.EditCustomAttributes = ""
                Users.Username.EditValue = ew_HtmlEncode(Users.Username.CurrentValue)

                ' Password
                Users.Password.EditCustomAttributes = ""
                Users.Password.EditValue = ew_HtmlEncode(Users.Password.CurrentValue)

                ' UserLevel
                Users.UserLevel.EditCustomAttributes = ""
                ' The edit branch decides by Security.CanAdmin, not by the bit test the view
                ' branch uses. Without admin rights the level shows only a mask and no list is
                ' built.
                If Not Security.CanAdmin Then ' System admin
                    Users.UserLevel.EditValue = "********"
                Else
                    sFilterWrk = ""
                    ' Admins get every user level with no WHERE clause; the empty sFilterWrk skips
                    ' both filter steps.
                    sSqlWrk = "SELECT [UserLevelID], [UserLevelName] AS [DispFld], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld], '' AS [SelectFilterFld] FROM [dbo].[UserLevels]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk &= " AND "
                        sWhereWrk &= "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk &= " WHERE " & sWhereWrk
                    alwrk = Conn.GetRows(sSqlWrk)
                    ' The placeholder goes first. Its entry "0" is an empty value and entry "1" is
                    ' the PleaseSelect caption, in line with the key and [DispFld] columns of the
                    ' rows below it.
                    alwrk.Insert(0, New System.Collections.Specialized.OrderedDictionary)
                    DirectCast(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("0", "")
                    DirectCast(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("1", Language.Phrase("PleaseSelect"))
                    Users.UserLevel.EditValue = alwrk
                End If

                ' AgentID
                Users.AgentID.EditCustomAttributes = ""
                ' The agent list is narrowed to the current agent only. An empty AgentID uses 0=1,
                ' which returns no rows and leaves just the placeholder; AgentID 3 gives WHERE
                ' ([AgentID] = 3).
                If System.Convert.ToString(Users.AgentID.CurrentValue) = "" Then
                    sFilterWrk = "0=1"
                Else
                    sFilterWrk = "[AgentID] = " & SqlNumber(Users.AgentID.CurrentValue) & ""
                End If
                sSqlWrk = "SELECT [AgentID], [AgentName_Unused] AS [DispFld], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld], '' AS [SelectFilterFld] FROM [dbo].[Agents]"
                sWhereWrk = ""
                If sFilterWrk <> "" Then
                    If sWhereWrk <> "" Then sWhereWrk &= " AND "
                    sWhereWrk &= "(" & sFilterWrk & ")"
                End If
                If sWhereWrk <> "" Then sSqlWrk &= " WHERE " & sWhereWrk
                sSqlWrk &= " ORDER BY [AgentName_Unused] Asc"
                alwrk = Conn.GetRows(sSqlWrk)
                alwrk.Insert(0, New System.Collections.Specialized.OrderedDictionary)
                DirectCast(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("0", "")
                DirectCast(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("1", Language.Phrase("PleaseSelect"))
                Users.AgentID.EditValue = alwrk

                ' CompanyID
                Users.CompanyID.EditCustomAttributes = ""
                ' The company field has three cases. A non-admin editing their own record gets a
                ' single looked-up name with no list. A non-admin editing another record gets
                ' every company with CompanyID of at least 0. Everyone else gets only the current
                ' company.
                If Not Security.IsAdmin() And Security.IsLoggedIn Then   ' Non system admin
                    ' A user's own record is recognised by comparing the edited UserID with
                    ' CurrentUserID as strings through ew_SameStr.
                    If ew_SameStr(Users.UserID.CurrentValue, CurrentUserID()) Then
                        If ew_NotEmpty(Users.CompanyID.CurrentValue) Then
                            sFilterWrk = "[CompanyID] = " & SqlNumber(Users.CompanyID.CurrentValue) & ""
                            sSqlWrk = "SELECT [Name_Unused] FROM [dbo].[Company]"
                            sWhereWrk = ""
                            sLookupTblFilter = "[CompanyID] >= 0"
                            If ew_NotEmpty(sLookupTblFilter) Then
                                If sWhereWrk <> "" Then sWhereWrk &= " AND "
                                sWhereWrk &= "(" & sLookupTblFilter & ")"
                            End If
                            If sFilterWrk <> "" Then
                                If sWhereWrk <> "" Then sWhereWrk &= " AND "
                                sWhereWrk &= "(" & sFilterWrk & ")"
                            End If
                            If sWhereWrk <> "" Then sSqlWrk &= " WHERE " & sWhereWrk
                            sSqlWrk &= " ORDER BY [Name_Unused] Asc"
                            drWrk = Conn.GetTempDataReader(sSqlWrk)
                            If drWrk.Read() Then
                                Users.CompanyID.EditValue = drWrk("Name_Unused")
                            Else
                                Users.CompanyID.EditValue = Users.CompanyID.CurrentValue
                            End If
                            Conn.CloseTempDataReader()
                        Else
                            Users.CompanyID.EditValue = System.DBNull.Value
                        End If
                        Users.CompanyID.ViewCustomAttributes = ""
                    Else
                        sFilterWrk = ""
                        ' In this case the list carries AgentID as [SelectFilterFld] and has no
                        ' placeholder row, unlike the other dropdowns on this page.
                        sSqlWrk = "SELECT [CompanyID], [Name_Unused] AS [DispFld], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld], [AgentID] AS [SelectFilterFld] FROM [dbo].[Company]"
                        sWhereWrk = ""
                        sLookupTblFilter = "[CompanyID] >= 0"
                        If ew_NotEmpty(sLookupTblFilter) Then
                            If sWhereWrk <> "" Then sWhereWrk &= " AND "
                            sWhereWrk &= "(" & sLookupTblFilter & ")"
                        End If
                        If sFilterWrk <> "" Then
                            If sWhereWrk <> "" Then sWhereWrk &= " AND "
                            sWhereWrk &= "(" & sFilterWrk & ")"
                        End If
                        If sWhereWrk <> "" Then sSqlWrk &= " WHERE " & sWhereWrk
                        sSqlWrk &= " ORDER BY [Name_Unused] Asc"
                        Users.CompanyID.EditValue = Conn.GetRows(sSqlWrk)
                    End If
                Else
                    ' As with agents, an empty CompanyID becomes 0=1, which leaves only the
                    ' placeholder. A set ID narrows the list to that one company within CompanyID
                    ' of at least 0.
                    If System.Convert.ToString(Users.CompanyID.CurrentValue) = "" Then
                        sFilterWrk = "0=1"
                    Else
                        sFilterWrk = "[CompanyID] = " & SqlNumber(Users.CompanyID.CurrentValue) & ""
                    End If
                    sSqlWrk = "SELECT [CompanyID], [Name_Unused] AS [DispFld], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld], [AgentID] AS [SelectFilterFld] FROM [dbo].[Company]"
                    sWhereWrk = ""
                    sLookupTblFilter = "[CompanyID] >= 0"
                    If ew_NotEmpty(sLookupTblFilter) Then
                        If sWhereWrk <> "" Then sWhereWrk &= " AND "
                        sWhereWrk &= "(" & sLookupTblFilter & ")"
                    End If
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk &= " AND "
                        sWhereWrk &= "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk &= " WHERE " & sWhereWrk
                    sSqlWrk &= " ORDER BY [Name_Unused] Asc"
                    alwrk = Conn.GetRows(sSqlWrk)
                    alwrk.Insert(0, New System.Collections.Specialized.OrderedDictionary)
                    DirectCast(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("0", "")
                    DirectCast(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("1", Language.Phrase("PleaseSelect"))
                    ' This placeholder gets a third empty entry "2" besides the two used by the
                    ' other lists.
                    DirectCast(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("2", "")
                    Users.CompanyID.EditValue = alwrk
                End If

                ' UserTypeID
                Users.UserTypeID.EditCustomAttributes = ""
                ' The user-type list has no per-record filter: every type with [Show] = 1, in name
                ' order, after the placeholder.
                sFilterWrk = ""
                sSqlWrk = "SELECT [UserTypeID], [UserTypeName] AS [DispFld], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld], '' AS [SelectFilterFld] FROM [dbo].[UserType]"
                sWhereWrk = ""
                sLookupTblFilter = "[Show] = 1"
                If ew_NotEmpty(sLookupTblFilter) Then
                    If sWhereWrk <> "" Then sWhereWrk &= " AND "
                    sWhereWrk &= "(" & sLookupTblFilter & ")"
                End If
                If sFilterWrk <> "" Then
                    If sWhereWrk <> "" Then sWhereWrk &= " AND "
                    sWhereWrk &= "(" & sFilterWrk & ")"
                End If
                If sWhereWrk <> "" Then sSqlWrk &= " WHERE " & sWhereWrk
                sSqlWrk &= " ORDER BY [UserTypeName] Asc"
                alwrk = Conn.GetRows(sSqlWrk)
                alwrk.Insert(0, New System.Collections.Specialized.OrderedDictionary)
                DirectCast(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("0", "")
                DirectCast(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("1", Language.Phrase("PleaseSelect"))
                Users.UserTypeID.EditValue = alwrk

                ' Edit refer script
                ' FullName

                Users.FullName.HrefValue = ""

                ' JobTitle
                Users.JobTitle.HrefValue = ""

                ' zEmail
                Users.zEmail.HrefValue = ""

                ' Mobile
                Users.Mobile.HrefValue = ""

                ' Username
                Users.Username.HrefValue = ""

                ' Password
                Users.Password.HrefValue = ""

                ' UserLevel
                Users.UserLevel.HrefValue = ""

                ' AgentID
                Users.AgentID.HrefValue = ""

                ' CompanyID
                Users.CompanyID.HrefValue = ""

                ' UserTypeID
                Users.UserTypeID.HrefValue = ""
            End If
            If Users.RowType = EW_ROWTYPE_ADD OrElse Users.RowType = EW_ROWTYPE_EDIT OrElse Users.RowType = EW_ROWTYPE_SEARCH Then ' Add / Edit / Search row
                ' Field titles are set up only for add, edit and search rows. On this page the row
                ' is always an edit row, so they are always set up.
                Users.SetupFieldTitles()
            End If

            ' Call Row Rendered event
            If Users.RowType <> EW_ROWTYPE_AGGREGATEINIT Then
                ' Row_Rendered fires for every row type except aggregate init.
                Users.Row_Rendered()
            End If
        End Sub

        ' Validate form
        Public Function ValidateForm() As Boolean

            ' Initialize form error message
            gsFormError = ""
            ' gsFormError is cleared first and then collects one message for each empty required
            ' field, so a form with three blanks reports all three at once.
            If ew_Empty(Users.FullName.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & Users.FullName.FldCaption)
            End If
            If ew_Empty(Users.JobTitle.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & Users.JobTitle.FldCaption)
            End If
            If ew_Empty(Users.zEmail.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & Users.zEmail.FldCaption)
            End If
            ' The e-mail format check runs independently of the required check above.
            If Not ew_CheckEmail(CStr(Users.zEmail.FormValue)) Then
                ew_AddMessage(gsFormError, Users.zEmail.FldErrMsg)
            End If
            If ew_Empty(Users.Mobile.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & Users.Mobile.FldCaption)
            End If
            If ew_Empty(Users.Username.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & Users.Username.FldCaption)
            End If
            If ew_Empty(Users.Password.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & Users.Password.FldCaption)
            End If
            ' UserLevel is required only for admins. This matches RenderRow, which offers the list
            ' only to admins, and EditRow, which writes the level only for admins. UserTypeID is
            ' never required.
            If Security.CanAdmin AndAlso ew_Empty(Users.UserLevel.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & Users.UserLevel.FldCaption)
            End If
            If ew_Empty(Users.AgentID.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & Users.AgentID.FldCaption)
            End If
            If ew_Empty(Users.CompanyID.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & Users.CompanyID.FldCaption)
            End If

            ' Return validate result
            ValidateForm = ew_Empty(gsFormError)

            ' Call Form Custom Validate event
            Dim sFormCustomError As String = ""
            ' Because AndAlso short-circuits, Form_CustomValidate runs only when the built-in
            ' checks all passed. Otherwise sFormCustomError stays empty and nothing further is
            ' added.
            ValidateForm = ValidateForm AndAlso Form_CustomValidate(sFormCustomError)
            ew_AddMessage(gsFormError, sFormCustomError)
        End Function

        ' Update record based on key values
        Public Function EditRow() As Boolean

            Dim bEditRow As Boolean = False
            Dim dr As SqlDataReader = Nothing
            Dim drCheck As SqlDataReader = Nothing
            Dim rsnew As New System.Collections.Specialized.OrderedDictionary
            Dim rsold As System.Collections.Specialized.OrderedDictionary = Nothing

            ' Load key from filter
            Dim sFilter As String = Users.KeyFilter

            ' Check for duplicate user name
            Dim sFilterWrk As String
            Dim sSqlWrk As String
            Dim sMessage As String
            If Users.Username.CurrentValue <> "" Then
                ' Another record already holding the name counts as a duplicate. The record being
                ' edited is excluded by NOT (key filter), so saving an unchanged username passes.
                ' An empty username skips the check.
                sFilterWrk = "([Username] = '" & ew_AdjustSql(Users.Username.CurrentValue) & "')"
                sFilterWrk = sFilterWrk & " AND NOT (" & sFilter & ")"
                Users.CurrentFilter = sFilterWrk
                sSqlWrk = Users.SQL
                Try
                    drCheck = Conn.GetDataReader(sSqlWrk)
                    If drCheck.Read() Then
                        ' The DupIndex text has %f replaced by the field caption and %v by the
                        ' HTML-encoded username.
                        sMessage = Language.Phrase("DupIndex").Replace("%f", Users.Username.FldCaption)
                        sMessage = sMessage.Replace("%v", System.Convert.ToString(ew_HtmlEncode(Users.Username.CurrentValue)))
                        FailureMessage = sMessage
                        Return False
                    End If
                Catch ex As Exception
                    FailureMessage = ex.Message
                    Return False
                Finally
                    ' The check's reader is closed and disposed on every exit, including the
                    ' Return statements above.
                    If Not drCheck Is Nothing Then
                        drCheck.Close()
                        drCheck.Dispose()
                    End If
                End Try
            End If

            ' Load current record
            Users.CurrentFilter = sFilter
            ' The duplicate check changed CurrentFilter, so it is set back to the key filter
            ' before the record is loaded.
            sSqlWrk = Users.SQL
            Try
                dr = Conn.GetDataReader(sSqlWrk)
            Catch ex As Exception
                FailureMessage = ex.Message
                If Not dr Is Nothing Then dr.Close()
                Return False
            End Try
            ' A key that no longer matches a row returns False without setting FailureMessage.
            If Not dr.Read() Then
                dr.Close()
                Return False
            Else
                Try
                    ' rsold is the stored row before any change. rsnew starts empty and receives
                    ' entries from SetDbValue, which is given each field's current value, DBNull
                    ' as its default and the field's ReadOnly flag.
                    rsold = Conn.GetRow(dr)

                    ' Field FullName
                    Users.FullName.SetDbValue(rsnew, Users.FullName.CurrentValue, System.DBNull.Value, Users.FullName.ReadOnly)

                    ' Field JobTitle
                    Users.JobTitle.SetDbValue(rsnew, Users.JobTitle.CurrentValue, System.DBNull.Value, Users.JobTitle.ReadOnly)

                    ' Field zEmail
                    Users.zEmail.SetDbValue(rsnew, Users.zEmail.CurrentValue, System.DBNull.Value, Users.zEmail.ReadOnly)

                    ' Field Mobile
                    Users.Mobile.SetDbValue(rsnew, Users.Mobile.CurrentValue, System.DBNull.Value, Users.Mobile.ReadOnly)

                    ' Field Username
                    Users.Username.SetDbValue(rsnew, Users.Username.CurrentValue, System.DBNull.Value, Users.Username.ReadOnly)

                    ' Field Password
                    Users.Password.SetDbValue(rsnew, Users.Password.CurrentValue, System.DBNull.Value, Users.Password.ReadOnly OrElse (False AndAlso rsnew("Password") = Users.Password.CurrentValue))
                    ' UserLevel is passed to rsnew only for admins, so a level posted by anyone
                    ' else never reaches the update.
                    If Security.CanAdmin Then ' System admin
                        ' Field UserLevel
                        Users.UserLevel.SetDbValue(rsnew, Users.UserLevel.CurrentValue, System.DBNull.Value, Users.UserLevel.ReadOnly)
                    End If

                    ' Field AgentID
                    Users.AgentID.SetDbValue(rsnew, Users.AgentID.CurrentValue, System.DBNull.Value, Users.AgentID.ReadOnly)

                    ' Field CompanyID
                    Users.CompanyID.SetDbValue(rsnew, Users.CompanyID.CurrentValue, System.DBNull.Value, Users.CompanyID.ReadOnly)

                    ' Field UserTypeID
                    Users.UserTypeID.SetDbValue(rsnew, Users.UserTypeID.CurrentValue, System.DBNull.Value, Users.UserTypeID.ReadOnly)

                Catch ex As Exception
                    FailureMessage = ex.Message
                    dr.Close()
                    Return False
                End Try
                ' The reader is closed before Row_Updating and the update run.
                dr.Close()

                ' Call Row Update Event
                If Users.Row_Updating(rsold, rsnew) Then

                    ' Update current values
                    Try
                        ' Success means at least one affected row. An empty rsnew counts as
                        ' success without any statement being run.
                        If rsnew.Count > 0 Then
                            bEditRow = Users.Update(rsnew) > 0
                        Else
                            bEditRow = True
                        End If
                    Catch ex As Exception
                        FailureMessage = ex.Message
                        Return False
                    End Try
                Else
                    If Users.CancelMessage <> "" Then
                        FailureMessage = Users.CancelMessage
                        Users.CancelMessage = ""
                    Else
                        FailureMessage = Language.Phrase("UpdateCancelled")
                    End If
                    bEditRow = False
                End If

                ' Call Row Updated event
                If bEditRow Then
                    ' Row_Updated runs only after a save that succeeded, with the same old and new
                    ' dictionaries.
                    Users.Row_Updated(rsold, rsnew)
                End If
            End If
            Return bEditRow
        End Function

        ' Numeric value for SQL, a non-numeric value matches no row
        Private Function SqlNumber(ByVal value As Object) As String
            ' For example, "12" yields 12 and a filter such as [AgentID] = 12, while "abc" yields
            ' NULL, so the filter becomes [AgentID] = NULL.
            If IsNumeric(value) Then Return ew_AdjustSql(value)
            Return "NULL"
        End Function

        ''' <summary>
        ''' Hook that Page_Init calls last, after ObjForm is created and the parent page's
        ''' Page_Loading has run.
        ''' </summary>
        Sub Page_Load()
        End Sub

        ''' <summary>
        ''' Hook that Page_Terminate calls first, before the parent page's Page_Unloaded and before
        ''' the connection is disposed.
        ''' </summary>
        Sub Page_Unload()
        End Sub

        ' Page Redirecting event
        Sub Page_Redirecting(ByRef url As String)
        End Sub

        ' Message Showing event
        ' type = ""|"success"|"failure"|"warning"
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
            Return True
        End Function
    End Class

End Class
