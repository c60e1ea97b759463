Partial Public Class FlightCompanyadd
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' The page object for this request, built in Page_Load and disposed in Page_Unload when it
    ''' exists.
    ''' </summary>
    Public FlightCompany_add As cFlightCompany_add

    ' Page load
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        FlightCompany_add = New cFlightCompany_add(Me)
        AspNetMaker9_Travel_System_Centralized.CurrentPage = FlightCompany_add
        ' Page_Init may redirect to login or to the list, which ends the request. It also creates
        ' ObjForm, which Page_Main reads.
        FlightCompany_add.Page_Init()
        Response.Buffer = True
        ew_Header(False)
        FlightCompany_add.Page_Main()
    End Sub

    ' Page unload
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Dispose calls Page_Terminate with an empty URL, which releases the connection and the
        ' table without redirecting.
        If Not FlightCompany_add Is Nothing Then FlightCompany_add.Dispose()
    End Sub

    '
    ' Page class
    '
    Public Class cFlightCompany_add
        Inherits AspNetMaker9_Travel_System_Centralized.AspNetMakerPage
        Implements IDisposable

        Public PageHeader As String = ""
        Public PageFooter As String = ""

        ' System message
        Public Property Message() As String
            Get
                ' Each message property reads the session and adds to it on set, so the success
                ' message outlives the redirect in Page_Main.
                Return ew_Session(EW_SESSION_MESSAGE)
            End Get
            Set(ByVal v As String)
                AddSessionMessage(EW_SESSION_MESSAGE, v)
            End Set
        End Property

        ' System failure message
        Public Property FailureMessage() As String
            Get
                Return ew_Session(EW_SESSION_FAILURE_MESSAGE)
            End Get
            Set(ByVal v As String)
                AddSessionMessage(EW_SESSION_FAILURE_MESSAGE, v)
            End Set
        End Property

        ' System success message
        Public Property SuccessMessage() As String
            Get
                Return ew_Session(EW_SESSION_SUCCESS_MESSAGE)
            End Get
            Set(ByVal v As String)
                AddSessionMessage(EW_SESSION_SUCCESS_MESSAGE, v)
            End Set
        End Property

        ' Show Message (each kind once, then cleared)
        Sub ShowMessage()
            ShowSessionMessages()
        End Sub

        ' Show Page Header
        Public Sub ShowPageHeader()
            If ew_NotEmpty(PageHeader) Then ew_Write("<p class=""aspnetmaker"">" & PageHeader & "</p>")
        End Sub

        ' Show Page Footer
        Public Sub ShowPageFooter()
            If ew_NotEmpty(PageFooter) Then ew_Write("<p class=""aspnetmaker"">" & PageFooter & "</p>")
        End Sub

        ' FlightCompany
        Public Property FlightCompany() As AspNetMaker9_Travel_System_Centralized.cFlightCompany
            Get
                ' The table object lives on the parent page and is shared by the request's page
                ' objects; Page_Terminate disposes it.
                Return ParentPage.FlightCompany
            End Get
            Set(ByVal v As AspNetMaker9_Travel_System_Centralized.cFlightCompany)
                ParentPage.FlightCompany = v
            End Set
        End Property

        ' Page class constructor
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "add"
            m_PageObjName = "FlightCompany_add"
            m_PageObjTypeName = "cFlightCompany_add"
            ' Language, the tables and the connection are created only when the parent page
            ' doesn't already hold them.
            If Language Is Nothing Then Language = New cLanguage(Me)
            If FlightCompany Is Nothing Then FlightCompany = New cFlightCompany(Me)
            ' The page reads the detail table's settings; its grid is not part of the sources
            If ParentPage.FlightCompanyDictionary Is Nothing Then ParentPage.FlightCompanyDictionary = New cFlightCompanyDictionary(Me)
            m_TableName = "FlightCompany"
            m_Table = FlightCompany
            CurrentTable = FlightCompany
            If Conn Is Nothing Then Conn = New cConnection
        End Sub

        ' Page Init processing
        Public Sub Page_Init()
            Security = New cAdvancedSecurity(Me)
            ' AutoLogin is tried once; a user still not logged in has the URL saved and is sent to
            ' login.aspx.
            If Not Security.IsLoggedIn() Then Call Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Call Security.SaveLastUrl()
                Call Page_Terminate("login.aspx")
            End If
            Call Security.TablePermission_Loading()
            Call Security.LoadCurrentUserLevel(TableName)
            Call Security.TablePermission_Loaded()
            If Not Security.IsLoggedIn() Then
                Call Security.SaveLastUrl()
                Call Page_Terminate("login.aspx")
            End If
            ' Without add permission the user goes back to the list.
            If Not Security.CanAdd Then
                Call Security.SaveLastUrl()
                Call Page_Terminate("FlightCompanylist.aspx") ' Return to list
            End If
            Call Security.UserID_Loading()
            If Security.IsLoggedIn() Then Call Security.LoadUserID()
            Call Security.UserID_Loaded()
            ' Posted values are read through ObjForm from here on, in Page_Main and
            ' LoadFormValues.
            ObjForm = New cFormObj
            Call ParentPage.Page_Loading()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Page_Terminate("")
        End Sub

        ' Page terminate
        Sub Page_Terminate(ByVal url As String)
            ' Steps run in order: the unload hook, then the connection and the table are released,
            ' then the buffered output is cleared and the redirect ends the request.
            ParentPage.Page_Unloaded()
            Conn.Dispose()
            FlightCompany.Dispose()
            If ew_NotEmpty(url) Then
                System.Web.HttpContext.Current.Response.Clear()
                System.Web.HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        ' Page main
        Sub Page_Main()
            ' A posted a_add marks a postback and becomes the action. Only "A" inserts a record;
            ' any other posted value only redisplays the form.
            If ew_NotEmpty(ObjForm.GetValue("a_add")) Then ' Post back
                FlightCompany.CurrentAction = ObjForm.GetValue("a_add")
                LoadFormValues()
                ' On a validation error the action drops to "I" so that no insert follows, and the
                ' typed values are shown again with the error text.
                If Not ValidateForm() Then
                    FlightCompany.CurrentAction = "I" ' Form error, reset action
                    FlightCompany.EventCancelled = True
                    RestoreFormValues()
                    FailureMessage = gsFormError
                End If
            Else
                FlightCompany.CurrentAction = "I" ' Display blank record
                ' The first visit shows empty fields with action "I".
                LoadDefaultValues()
            End If
            If FlightCompany.CurrentAction = "A" Then ' Add new record
                If AddRow(Nothing) Then
                    SuccessMessage = Language.Phrase("AddSuccess")
                    ' On success the success message is set in the session before the redirect to
                    ' ReturnUrl. On failure the typed values are restored and the form is shown
                    ' again with the failure message that AddRow set.
                    Call Page_Terminate(FlightCompany.ReturnUrl) ' Return to caller
                Else
                    FlightCompany.EventCancelled = True
                    RestoreFormValues() ' Add failed, restore form values
                End If
            End If
            ' Every path that doesn't redirect renders the form as an add row.
            FlightCompany.RowType = EW_ROWTYPE_ADD
            FlightCompany.ResetAttrs()
            RenderRow()
        End Sub

        ' Load default values
        Sub LoadDefaultValues()
            ' All three fields start as DBNull, so the form opens blank.
            FlightCompany.Name_Unsed.CurrentValue = System.DBNull.Value
            FlightCompany.Show.CurrentValue = System.DBNull.Value
            FlightCompany.Sort.CurrentValue = System.DBNull.Value
        End Sub

        ' Load form values
        Sub LoadFormValues()
            ' Only the three editable fields are read from the post.
            FlightCompany.Name_Unsed.FormValue = ObjForm.GetValue("x_Name_Unsed")
            FlightCompany.Show.FormValue = ObjForm.GetValue("x_Show")
            FlightCompany.Sort.FormValue = ObjForm.GetValue("x_Sort")
        End Sub

        ' Restore form values
        Sub RestoreFormValues()
            ' FormValue is copied back to CurrentValue so that RenderRow shows what the user
            ' typed.
            FlightCompany.Name_Unsed.CurrentValue = FlightCompany.Name_Unsed.FormValue
            FlightCompany.Show.CurrentValue = FlightCompany.Show.FormValue
            FlightCompany.Sort.CurrentValue = FlightCompany.Sort.FormValue
        End Sub

        ' Render row values based on field settings
        Sub RenderRow()
            FlightCompany.Row_Rendering()
            If FlightCompany.RowType = EW_ROWTYPE_ADD Then ' Add row
                FlightCompany.Name_Unsed.EditCustomAttributes = ""
                ' Text fields are HTML-encoded into EditValue. Show gets only its attributes reset
                ' here.
                FlightCompany.Name_Unsed.EditValue = ew_HtmlEncode(FlightCompany.Name_Unsed.CurrentValue)
                FlightCompany.Show.EditCustomAttributes = ""
                FlightCompany.Sort.EditCustomAttributes = ""
                FlightCompany.Sort.EditValue = ew_HtmlEncode(FlightCompany.Sort.CurrentValue)
                FlightCompany.SetupFieldTitles()
            End If
            FlightCompany.Row_Rendered()
        End Sub

        ' Validate form
        Function ValidateForm() As Boolean
            ' gsFormError is reset and then collects messages. Only Sort is checked, as an
            ' integer, and the form is valid when no message was added.
            gsFormError = ""
            If Not ew_CheckInteger(FlightCompany.Sort.FormValue) Then ew_AddMessage(gsFormError, FlightCompany.Sort.FldErrMsg)
            Return ew_Empty(gsFormError)
        End Function

        ' Add record
        Function AddRow(ByVal RsOld As OrderedDictionary) As Boolean
            Dim rsnew As New OrderedDictionary
            ' SetDbValue is given a default for each field: DBNull for the name and Sort, and
            ' False for Show.
            FlightCompany.Name_Unsed.SetDbValue(rsnew, FlightCompany.Name_Unsed.CurrentValue, System.DBNull.Value, False)
            ' Show is stored as a Boolean: True only when its value is "1", so a missing checkbox
            ' stores False.
            FlightCompany.Show.SetDbValue(rsnew, ew_SameStr(FlightCompany.Show.CurrentValue, "1"), False, False)
            FlightCompany.Sort.SetDbValue(rsnew, FlightCompany.Sort.CurrentValue, System.DBNull.Value, False)
            ' The adding user and the time of adding come from the session and the clock, never
            ' from the form.
            FlightCompany.UserID_Add.DbValue = CurrentUserID()
            rsnew("UserID_Add") = FlightCompany.UserID_Add.DbValue
            FlightCompany.Date_Add.DbValue = ew_CurrentDateTime()
            rsnew("Date_Add") = FlightCompany.Date_Add.DbValue
            ' Row_Inserting can cancel the insert. The failure message is its CancelMessage when
            ' set, otherwise the "InsertCancelled" phrase.
            If Not FlightCompany.Row_Inserting(RsOld, rsnew) Then
                FailureMessage = IIf(FlightCompany.CancelMessage <> "", FlightCompany.CancelMessage, Language.Phrase("InsertCancelled"))
                Return False
            End If
            Try
                ' An insert error returns False with the exception's message as the failure
                ' message.
                FlightCompany.Insert(rsnew)
            Catch ex As Exception
                FailureMessage = ex.Message
                Return False
            End Try
            ' Row_Inserted runs only after a successful insert. RsOld is Nothing when the call
            ' comes from Page_Main.
            FlightCompany.Row_Inserted(RsOld, rsnew)
            Return True
        End Function
    End Class
End Class
