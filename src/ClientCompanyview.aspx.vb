' Shows one ClientCompany record, read-only, chosen by the ClientCompanyID query-string value.
' Page_Load builds the nested page object, runs Page_Init and then Page_Main. Page_Init checks
' login and view permission, picks the export mode and builds the export links. Page_Main loads
' the row by its key and renders display values, looking up a client name and a company name. A
' missing key, a missing record or a mismatched t token sends the browser to
' ClientCompanylist.aspx, and a failed login check sends it to login.aspx. The ClientCompany and
' Users table objects live on this outer page and the nested class reaches them through its
' properties.
Partial Public Class ClientCompanyview
    Inherits AspNetMaker9_Travel_System_Centralized
    ''' <summary>
    ''' Created anew on each load; Page_Unload disposes it only if Page_Load got as far as assigning
    ''' it.
    ''' </summary>
    Public ClientCompany_view As cClientCompany_view

    '
    ' Page_Load
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The constructor must run before Page_Init because it creates the table objects and the
        ' export URLs that Page_Init and SetupExportOptions read.
        ClientCompany_view = New cClientCompany_view(Me)
        CurrentPage = ClientCompany_view
        ClientCompany_view.Page_Init()
        ' Buffering lets Page_Terminate call Response.Clear to discard anything already written
        ' before it redirects.
        Response.Buffer = True
        ew_Header(False)
        ClientCompany_view.Page_Main()
    End Sub

    '
    ' Page_Unload
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Dispose calls Page_Terminate with an empty URL, so this cleanup closes the connection
        ' and table objects but never redirects.
        If ClientCompany_view IsNot Nothing Then ClientCompany_view.Dispose()
    End Sub

    '
    ' Page class
    '
    Class cClientCompany_view
        Inherits AspNetMakerPage
        Implements IDisposable
        Dim RsWrk As ArrayList
        ''' <summary>
        ''' Holds the reader for each lookup query in RenderRow; each lookup closes it with
        ''' Conn.CloseTempDataReader before the next one opens.
        ''' </summary>
        Dim drWrk As Data.Common.DbDataReader
        Dim sSqlWrk, sWhereWrk, sFilterWrk As String, arwrk() As String, alwrk As ArrayList, odwrk As Specialized.OrderedDictionary
        Dim armultiwrk() As String
        Public AddUrl As String = "" ' Ajax/modal add
        Public EditUrl As String = "" ' Ajax/modal edit
        Public CopyUrl As String = "" ' Ajax/modal copy
        Public DeleteUrl As String = "" ' Ajax/modal delete
        Public ViewUrl As String = "" ' Ajax/modal view
        Public ListUrl As String = ""
        ''' <summary>
        ''' The export URLs are filled in by the constructor; the Add, Edit, Copy, Delete and List
        ''' URLs are filled in by RenderRow.
        ''' </summary>
        Public ExportPrintUrl As String = ""
        Public ExportHtmlUrl As String = ""
        Public ExportExcelUrl As String = ""
        Public ExportWordUrl As String = ""
        Public ExportXmlUrl As String = ""
        Public ExportCsvUrl As String = ""
        Public ExportPdfUrl As String = ""
        Public InlineAddUrl As String = ""
        Public InlineCopyUrl As String = ""
        Public InlineEditUrl As String = ""
        Public GridAddUrl As String = ""
        Public GridEditUrl As String = ""
        Public MultiDeleteUrl As String = ""
        Public MultiUpdateUrl As String = ""
        Public PageHeader As String = ""
        Public PageFooter As String = ""
        ''' <summary>
        ''' These paging fields are read only by SetUpStartRec, and nothing in this class assigns
        ''' DisplayRecs or TotalRecs.
        ''' </summary>
        Public DisplayRecs As Integer ' Number of display records
        Public StartRec As Integer ' Start record number
        Public StopRec As Integer ' Stop record number
        Public TotalRecs As Integer ' Total number of records
        Public RecRange As Integer
        Public RecCnt As Integer
        ''' <summary>
        ''' Keyed by "ClientCompanyID". The constructor and Page_Main fill it from the query string,
        ''' and the email export link serializes it to JSON.
        ''' </summary>
        Public RecKey As New Hashtable
        Public SearchWhere As String = ""
        Public DbMasterFilter As String
        Public DbDetailFilter As String
        Public MasterRecordExists As Boolean
        Public ExportOptions As cListOptions ' Export options
        Public Pager As Object

        '
        ' Message
        '
        Property Message() As String
            Get
                Return ew_Session(EW_SESSION_MESSAGE)
            End Get
            Set(ByVal v As String)
                ' The setter adds to the message rather than replacing it: it reads the session
                ' text, merges v into it with ew_AddMessage and stores the result back.
                Dim msg As String = ew_Session(EW_SESSION_MESSAGE)
                ew_AddMessage(msg, v)
                ew_Session(EW_SESSION_MESSAGE) = msg
            End Set
        End Property

        '
        ' Failure Message
        '
        Property FailureMessage() As String
            Get
                Return ew_Session(EW_SESSION_FAILURE_MESSAGE)
            End Get
            Set(ByVal v As String)
                ' Adds to the stored failure text, in the same way as Message.
                Dim msg As String = ew_Session(EW_SESSION_FAILURE_MESSAGE)
                ew_AddMessage(msg, v)
                ew_Session(EW_SESSION_FAILURE_MESSAGE) = msg
            End Set
        End Property

        '
        ' Success Message
        '
        Property SuccessMessage() As String
            Get
                Return ew_Session(EW_SESSION_SUCCESS_MESSAGE)
            End Get
            Set(ByVal v As String)
                ' Adds to the stored success text, in the same way as Message.
                Dim msg As String = ew_Session(EW_SESSION_SUCCESS_MESSAGE)
                ew_AddMessage(msg, v)
                ew_Session(EW_SESSION_SUCCESS_MESSAGE) = msg
            End Set
        End Property

        '
        ' Show Message
        '
        Sub ShowMessage()
            ' Three kinds are handled in turn: plain, success and failure. Each passes through the
            ' Message_Showing hook, is written with its own CSS class and is then cleared from
            ' session, so it shows only once.
            Dim sMessage As String = Message
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then
                ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
                ' Clears only the session copy. The text written just before is the one
                ' Message_Showing may have changed through its ByRef argument.
                ew_Session(EW_SESSION_MESSAGE) = "" ' Clear message
            End If
            Dim sSuccessMessage As String = SuccessMessage
            Message_Showing(sSuccessMessage, "success")
            If ew_NotEmpty(sSuccessMessage) Then
                ew_Write("<p class=""ewSuccessMessage"">" & sSuccessMessage & "</p>")
                ew_Session(EW_SESSION_SUCCESS_MESSAGE) = "" ' Clear message
            End If
            Dim sErrorMessage As String = FailureMessage
            Message_Showing(sErrorMessage, "failure")
            If ew_NotEmpty(sErrorMessage) Then
                ew_Write("<p class=""ewErrorMessage"">" & sErrorMessage & "</p>")
                ew_Session(EW_SESSION_FAILURE_MESSAGE) = "" ' Clear message
            End If
        End Sub

        ' -----------------------------------------------------------------
        '  Functions for current page
        '

        '
        ' Page URL
        '
        ReadOnly Property PageUrl() As String
            Get
                ' The result always ends in "?" or "&", so callers append "name=value" pairs
                ' directly. When tokens are on it carries t=TableVar, which IsPageRequest checks.
                Dim sUrl As String = ew_CurrentPage() & "?"
                If ClientCompany.UseTokenInUrl Then sUrl &= "t=" & ClientCompany.TableVar & "&" ' add page token
                Return sUrl
            End Get
        End Property

        '
        ' Show Page Header
        '
        Sub ShowPageHeader()
            ' The Page_DataRendering hook may set or blank the header; nothing is written when the
            ' header is empty.
            Dim sHeader As String = PageHeader
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ' Header exists, display
                ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
            End If
        End Sub

        '
        ' Show Page Footer
        '
        Sub ShowPageFooter()
            Dim sFooter As String = PageFooter
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ' Footer exists, display
                ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
            End If
        End Sub

        '
        ' Is page request?
        '
        Function IsPageRequest() As Boolean
            ' With tokens on, a request belongs to this page only if its t value equals TableVar.
            ' A query-string t overrides a form t, and with neither the result is False. With
            ' tokens off, every request passes.
            If ClientCompany.UseTokenInUrl Then
                Dim bIsPageRequest As Boolean = False
                If Not ObjForm Is Nothing Then
                    bIsPageRequest = (ClientCompany.TableVar = ObjForm.GetValue("t"))
                End If
                If ew_Get("t") <> "" Then
                    bIsPageRequest = (ClientCompany.TableVar = ew_Get("t"))
                End If
                Return bIsPageRequest
            Else
                Return True
            End If
        End Function
        Shadows ReadOnly Property AspNetPage() As ClientCompanyview
            Get
                Return m_ParentPage
            End Get
        End Property

        '
        ' Table object (ClientCompany)
        '
        Public Shadows Property ClientCompany() As cClientCompany
            Get
                ' The table object is stored on the outer page, so both page classes share one
                ' instance and the setter writes through to it.
                Return Me.ParentPage.ClientCompany
            End Get
            Set(ByVal v As cClientCompany)
                Me.ParentPage.ClientCompany = v
            End Set
        End Property

        '
        ' Table object (Users)
        '
        Public Shadows Property Users() As cUsers
            Get
                Return Me.ParentPage.Users
            End Get
            Set(ByVal v As cUsers)
                Me.ParentPage.Users = v
            End Set
        End Property

        '
        ' Page Class constructor
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)

            ' Initialize
            m_ParentPage = APage
            ' These identify this page object to the AspNetMakerPage base class.
            m_Page = Me
            m_PageID = "view"
            m_PageObjName = "ClientCompany_view"
            m_PageObjTypeName = "cClientCompany_view"

            ' Language object
            If Me.Language Is Nothing Then Me.Language = New cLanguage(Me)

            ' Table object (ClientCompany)
            If Me.ClientCompany Is Nothing Then
                ' Created only when the outer page holds none, so an instance that already exists
                ' is reused.
                Me.ClientCompany = New cClientCompany(Me)
            End If

            ' Table object (Users)
            If Me.Users Is Nothing Then
                Me.Users = New cUsers(Me)
            End If

            ' Table name
            m_TableName = "ClientCompany"

            ' Table Object
            m_Table = Me.ClientCompany

            ' Set this table object as current table object
            CurrentTable = Me.ClientCompany

            ' Export
            Dim sExportUrl As String = ""

            ' Export Url
            If ew_NotEmpty(ew_Get("ClientCompanyID")) Then
                ' The key is captured here so that every export link keeps the record. For
                ' example, ClientCompanyID=12 gives sExportUrl "&ClientCompanyID=12", and
                ' ExportPrintUrl becomes PageUrl followed by "export=print&ClientCompanyID=12".
                RecKey("ClientCompanyID") = ew_Get("ClientCompanyID")
                sExportUrl &= "&ClientCompanyID=" & ew_UrlEncode(RecKey("ClientCompanyID"))
            End If
            ExportPrintUrl = PageUrl & "export=print" & sExportUrl
            ExportHtmlUrl = PageUrl & "export=html" & sExportUrl
            ExportExcelUrl = PageUrl & "export=excel" & sExportUrl
            ExportWordUrl = PageUrl & "export=word" & sExportUrl
            ExportXmlUrl = PageUrl & "export=xml" & sExportUrl
            ExportCsvUrl = PageUrl & "export=csv" & sExportUrl
            ExportPdfUrl = PageUrl & "export=pdf" & sExportUrl

            ' Connect to database
            If Me.Conn Is Nothing Then Me.Conn = New cConnection

            ' Export options
            ExportOptions = New cListOptions
            ' Sets the tag and separator used for the export link list.
            ExportOptions.Tag = "span"
            ExportOptions.Separator = "&nbsp;&nbsp;"
        End Sub

        '
        ' Page_Init
        '
        Sub Page_Init()

            ' Create security object
            Security = New cAdvancedSecurity(Me)

            ' Security
            If Not Security.IsLoggedIn Then Security.AutoLogin()
            ' AutoLogin is tried first. If the user is still not logged in, the current URL is
            ' saved for the login page and Page_Terminate redirects. Response.Redirect ends the
            ' request, so the steps below do not run.
            If Not Security.IsLoggedIn Then
                Security.SaveLastUrl()
                Me.Page_Terminate("login.aspx")
            End If
            ' Loads the user level for table "ClientCompany" between its two hook calls, before
            ' the permission check below.
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            ' Login status is checked again after the user level has loaded.
            If Not Security.IsLoggedIn Then
                Security.SaveLastUrl()
                Me.Page_Terminate("login.aspx")
            End If
            ' A logged-in user without view permission is sent to the list page, not to login.
            If Not Security.CanView Then
                Security.SaveLastUrl()
                Page_Terminate("ClientCompanylist.aspx") ' Return to list
            End If
            Security.UserID_Loading()
            ' The user ID is loaded only for a logged-in user, between its two hook calls.
            If Security.IsLoggedIn Then Security.LoadUserID()
            Security.UserID_Loaded()
            ' A query-string export value takes precedence over a posted exporttype. When neither
            ' is given, the current URL is kept as the return address for later exports.
            If ew_Get("export") <> "" Then
                ClientCompany.Export = ew_Get("export")
            ElseIf ew_Post("exporttype") <> "" Then
                ClientCompany.Export = ew_Post("exporttype")
            Else
                ClientCompany.ExportReturnUrl = ew_CurrentUrl()
            End If
            gsExport = ClientCompany.Export ' Get export parameter, used in header
            gsExportFile = ClientCompany.TableVar ' Get export file, used in header
            Dim sCharSet As String = IIf(ew_NotEmpty(EW_CLIENT_CHARSET), ";charset=" & EW_CLIENT_CHARSET, "")
            If ew_Get("ClientCompanyID") <> "" Then
                If gsExportFile <> "" Then
                    ' With ClientCompanyID=7 the export file name becomes TableVar_7; the
                    ' underscore is added only when TableVar is not empty.
                    gsExportFile &= "_"
                End If
                gsExportFile &= ew_Get("ClientCompanyID")
            End If
            ' Must run after ClientCompany.Export is set, because SetupExportOptions hides every
            ' option when an export is in progress.
            SetupExportOptions()

            ' Call Page Init
            ParentPage.Page_Loading()
            ' The outer page's Page_Loading runs first, then this class's own empty Page_Load
            ' hook.
            Page_Load()
        End Sub

        '
        ' Page_Terminate
        '   Page clean up
        '
        Public Sub Dispose() Implements System.IDisposable.Dispose
            ' Cleanup without a redirect.
            Page_Terminate("")
        End Sub
        Sub Page_Terminate(ByVal url As String)

            ' Page unload
            Page_Unload()
            ' The order is: unload hooks, then the redirect hook, then disposal of the connection
            ' and both table objects, then the redirect.
            Me.ParentPage.Page_Unloaded()

            ' Global page unloaded
            Dim sRedirectUrl As String = url
            ' The URL is passed ByRef, so Page_Redirecting can change it or blank it; a blank URL
            ' means no redirect happens.
            Page_Redirecting(sRedirectUrl)

            ' Clean up connection
            Conn.Dispose()
            ClientCompany.Dispose()
            Users.Dispose()

            ' Redirect
            If ew_NotEmpty(sRedirectUrl) Then
                System.Web.HttpContext.Current.Response.Clear()
                ' Clear drops any buffered output; Redirect then ends the request.
                System.Web.HttpContext.Current.Response.Redirect(sRedirectUrl)
            End If
        End Sub

        '
        ' Page Main
        '
        Sub Page_Main()
            Dim sReturnUrl As String = ""
            Dim bMatchRecord As Boolean = False
            ' A request whose t token does not match, or that has no key, ends with sReturnUrl set
            ' to the list page.
            If IsPageRequest() Then ' Validate request
                If ew_Get("ClientCompanyID") <> "" Then
                    ClientCompany.ClientCompanyID.QueryStringValue = ew_Get("ClientCompanyID")
                    RecKey("ClientCompanyID") = ClientCompany.ClientCompanyID.QueryStringValue
                Else
                    sReturnUrl = "ClientCompanylist.aspx" ' No matching record, return to list
                End If
                ' The action is forced to "I", so the Select always takes the load-and-display
                ' branch.
                ClientCompany.CurrentAction = "I" ' Display form
                Select Case ClientCompany.CurrentAction
                    Case "I" ' Get a record to display
                        If Not LoadRow() Then ' Load record based on key
                            If ew_Empty(SuccessMessage) _
                                    AndAlso ew_Empty(FailureMessage) Then
                                ' "NoRecord" is added only when no success or failure message is
                                ' already queued, so an earlier message is not joined by a second
                                ' one.
                                FailureMessage = Language.Phrase("NoRecord") ' No record found
                            End If
                            sReturnUrl = "ClientCompanylist.aspx" ' No record found, return to list
                        End If
                End Select
            Else
                sReturnUrl = "ClientCompanylist.aspx" ' Not page request, return to list
            End If
            If sReturnUrl <> "" Then
                ' The redirect ends the request, so rendering below happens only for a loaded
                ' record.
                Page_Terminate(sReturnUrl)
            End If

            ' Render row
            ClientCompany.RowType = EW_ROWTYPE_VIEW
            ' RowType must be set to view before RenderRow, because RenderRow builds display
            ' values only for view rows.
            ClientCompany.ResetAttrs()
            RenderRow()
        End Sub

        '
        ' Set up starting record parameters
        '
        Sub SetUpStartRec()
            ' Returns early when DisplayRecs is 0, which also avoids dividing by zero below.
            If DisplayRecs = 0 Then Exit Sub
            If IsPageRequest() Then ' Validate request

                ' Check for a START parameter
                If ew_Get(EW_TABLE_START_REC) <> "" _
                        AndAlso IsNumeric(ew_Get(EW_TABLE_START_REC)) Then
                    ' A START value is taken as given; the checks below snap it into range.
                    StartRec = ew_ConvertToInt(ew_Get(EW_TABLE_START_REC))
                    ClientCompany.StartRecordNumber = StartRec
                ElseIf ew_Get(EW_TABLE_PAGE_NO) <> "" _
                        AndAlso IsNumeric(ew_Get(EW_TABLE_PAGE_NO)) Then
                    Dim PageNo As Integer = ew_ConvertToInt(ew_Get(EW_TABLE_PAGE_NO))
                    ' Example: with DisplayRecs 10 and TotalRecs 95, page 20 gives 191. The last
                    ' page starts at (94 \ 10) * 10 + 1 = 91, so StartRec is capped at 91.
                    StartRec = (PageNo - 1) * DisplayRecs + 1
                    If StartRec <= 0 Then
                        StartRec = 1
                    ElseIf StartRec >= (TotalRecs - 1) \ DisplayRecs * DisplayRecs + 1 Then
                        StartRec = (TotalRecs - 1) \ DisplayRecs * DisplayRecs + 1
                    End If
                    ClientCompany.StartRecordNumber = StartRec
                End If
            End If

            ' Check if correct start record counter
            StartRec = ClientCompany.StartRecordNumber
            If StartRec <= 0 Then '  Avoid invalid start record counter
                StartRec = 1 ' Reset start record counter
                ClientCompany.StartRecordNumber = StartRec
            ElseIf StartRec > TotalRecs Then ' Avoid starting record > total records
                ' Example: 120 with 95 records becomes 91. With TotalRecs 0, integer division
                ' gives (-1) \ 10 = 0, so the result is 1.
                StartRec = (TotalRecs - 1) \ DisplayRecs * DisplayRecs + 1 ' Point to last page first record
                ClientCompany.StartRecordNumber = StartRec
            ElseIf (StartRec - 1) Mod DisplayRecs <> 0 Then
                ' Example: 15 with DisplayRecs 10 has (14 Mod 10) = 4, so it snaps to 11.
                StartRec = (StartRec - 1) \ DisplayRecs * DisplayRecs + 1 ' Point to page boundary
                ClientCompany.StartRecordNumber = StartRec
            End If
        End Sub

        '
        ' Load row based on key values
        '
        Function LoadRow() As Boolean
            Dim sSql, sFilter As String
            Dim RsRow As Data.SqlClient.SqlDataReader = Nothing
            ' The table's key filter is offered to Row_Selecting before it becomes CurrentFilter,
            ' and ClientCompany.SQL then builds the query from it.
            sFilter = ClientCompany.KeyFilter

            ' Call Row Selecting event
            ClientCompany.Row_Selecting(sFilter)

            ' Load SQL based on filter
            ClientCompany.CurrentFilter = sFilter
            sSql = ClientCompany.SQL
            Try
                RsRow = Conn.GetTempDataReader(sSql)
                ' Only the first row is read; the result is True only when a row exists and its
                ' values have loaded.
                If Not RsRow.Read() Then
                    LoadRow = False
                Else
                    LoadRowValues(RsRow) ' Load row values
                    LoadRow = True
                End If
            Catch
                ' An error is rethrown when debugging is enabled and otherwise turned into False.
                ' Either way, Finally closes the temporary reader.
                If EW_DEBUG_ENABLED Then Throw
                LoadRow = False
            Finally
                Conn.CloseTempDataReader()
            End Try
        End Function

        '
        ' Load row values from recordset
        '
        Sub LoadRowValues(ByRef dr As Data.SqlClient.SqlDataReader)
            Dim row As Specialized.OrderedDictionary
            ' A Nothing reader leaves the field values as they were.
            If dr Is Nothing Then Exit Sub

            ' Get the field contents
            row = Conn.GetRow(dr)

            ' Call Row Selected event
            ClientCompany.Row_Selected(row)
            ' Row_Selected sees the row before these four columns are copied by name into the
            ' fields' DbValue.
            ClientCompany.ClientCompanyID.DbValue = row("ClientCompanyID")
            ClientCompany.ClientID.DbValue = row("ClientID")
            ClientCompany.CompanyID.DbValue = row("CompanyID")
            ClientCompany.Date_Add.DbValue = row("Date_Add")
        End Sub

        '
        ' Render row values based on field settings
        '
        Sub RenderRow()
            ' Initialize urls
            AddUrl = ClientCompany.AddUrl
            ' The URLs are copied from the table object so the page can use them.
            EditUrl = ClientCompany.EditUrl
            CopyUrl = ClientCompany.CopyUrl
            DeleteUrl = ClientCompany.DeleteUrl
            ListUrl = ClientCompany.ListUrl

            ' Call Row_Rendering event
            ClientCompany.Row_Rendering()

            '
            ' Render view codes
            '
            If ClientCompany.RowType = EW_ROWTYPE_VIEW Then ' View row

                ' ClientID
                If ew_NotEmpty(ClientCompany.ClientID.CurrentValue) Then
                    ' Looks up the client's display name. For example, ClientID 5 gives SELECT
                    ' [ClientName] FROM [dbo].[Client] WHERE ([ClientID] = 5) ORDER BY
                    ' [ClientName] Asc. The value passes through ew_AdjustSql before it is joined
                    ' into the SQL.
                    sFilterWrk = "[ClientID] = " & ew_AdjustSql(ClientCompany.ClientID.CurrentValue) & ""
                    sSqlWrk = "SELECT [ClientName] FROM [dbo].[Client]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk &= " AND "
                        sWhereWrk &= "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    sSqlWrk &= " ORDER BY [ClientName] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        ClientCompany.ClientID.ViewValue = drWrk("ClientName")
                    Else
                        ' When no client row matches, the raw ID is shown instead of a name; an
                        ' empty ID is shown as DBNull.
                        ClientCompany.ClientID.ViewValue = ClientCompany.ClientID.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    ClientCompany.ClientID.ViewValue = System.DBNull.Value
                End If
                ClientCompany.ClientID.ViewCustomAttributes = ""

                ' CompanyID
                If ew_NotEmpty(ClientCompany.CompanyID.CurrentValue) Then
                    ' Same lookup pattern as ClientID, reading column Name_Unused from the Company
                    ' table.
                    sFilterWrk = "[CompanyID] = " & ew_AdjustSql(ClientCompany.CompanyID.CurrentValue) & ""
                    sSqlWrk = "SELECT [Name_Unused] FROM [dbo].[Company]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk &= " AND "
                        sWhereWrk &= "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    sSqlWrk &= " ORDER BY [Name_Unused] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        ClientCompany.CompanyID.ViewValue = drWrk("Name_Unused")
                    Else
                        ' When no company row matches, the raw ID is shown.
                        ClientCompany.CompanyID.ViewValue = ClientCompany.CompanyID.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    ClientCompany.CompanyID.ViewValue = System.DBNull.Value
                End If
                ClientCompany.CompanyID.ViewCustomAttributes = ""

                ' Date_Add
                ClientCompany.Date_Add.ViewValue = ClientCompany.Date_Add.CurrentValue
                ' Date_Add has no lookup; its raw value is copied and then formatted in place by
                ' ew_FormatDateTime.
                ClientCompany.Date_Add.ViewValue = ew_FormatDateTime(ClientCompany.Date_Add.ViewValue, 11)
                ClientCompany.Date_Add.ViewCustomAttributes = ""

                ' ClientID
                ClientCompany.ClientID.LinkCustomAttributes = ""
                ' Link, href and tooltip are cleared for each of the three fields.
                ClientCompany.ClientID.HrefValue = ""
                ClientCompany.ClientID.TooltipValue = ""

                ' CompanyID
                ClientCompany.CompanyID.LinkCustomAttributes = ""
                ClientCompany.CompanyID.HrefValue = ""
                ClientCompany.CompanyID.TooltipValue = ""

                ' Date_Add
                ClientCompany.Date_Add.LinkCustomAttributes = ""
                ClientCompany.Date_Add.HrefValue = ""
                ClientCompany.Date_Add.TooltipValue = ""
            End If
            ' Row_Rendered is skipped only for aggregate-init rows; Page_Main always sets the view
            ' type, so here it always runs.
            If ClientCompany.RowType <> EW_ROWTYPE_AGGREGATEINIT Then
                ClientCompany.Row_Rendered()
            End If
        End Sub

        '
        ' Setup export options
        '
        Sub SetupExportOptions()
            Dim item As cListOption
            ' Eight options are added and only "print" starts visible; each link points at the
            ' matching export URL from the constructor.
            item = ExportOptions.Add("print")
            item.Body = "<a href=""" & ExportPrintUrl & """>" & Language.Phrase("PrinterFriendly") & "</a>"
            item.Visible = True
            item = ExportOptions.Add("excel")
            item.Body = "<a href=""" & ExportExcelUrl & """>" & Language.Phrase("ExportToExcel") & "</a>"
            item.Visible = False
            item = ExportOptions.Add("word")
            item.Body = "<a href=""" & ExportWordUrl & """>" & Language.Phrase("ExportToWord") & "</a>"
            item.Visible = False
            item = ExportOptions.Add("html")
            item.Body = "<a href=""" & ExportHtmlUrl & """>" & Language.Phrase("ExportToHtml") & "</a>"
            item.Visible = False
            item = ExportOptions.Add("xml")
            item.Body = "<a href=""" & ExportXmlUrl & """>" & Language.Phrase("ExportToXml") & "</a>"
            item.Visible = False
            item = ExportOptions.Add("csv")
            item.Body = "<a href=""" & ExportCsvUrl & """>" & Language.Phrase("ExportToCsv") & "</a>"
            item.Visible = False
            item = ExportOptions.Add("pdf")
            item.Body = "<a href=""" & ExportPdfUrl & """>" & Language.Phrase("ExportToPDF") & "</a>"
            item.Visible = False
            item = ExportOptions.Add("email")
            ' The email link passes RecKey as JSON to the client-side dialog so that it can
            ' identify the record.
            item.Body = "<a name=""emf_ClientCompany"" id=""emf_ClientCompany"" href=""javascript:void(0)"" onclick=""ew_EmailDialogShow({lnk:'emf_ClientCompany',hdr:ewLanguage.Phrase('ExportToEmail'),key:" & ew_ArrayToJsonAttr(RecKey) & ",sel:false})"">" & Language.Phrase("ExportToEmail") & "</a>"
            item.Visible = False

            ' Hide options for export/action
            If ew_NotEmpty(ClientCompany.Export) Then
                ' In export mode every option is hidden, including print, so the exported page
                ' shows no export links.
                ExportOptions.HideAllOptions()
            End If
        End Sub

        ' Export PDF
        Sub ExportPDF(ByVal html As String)
            ' Deletes temporary images, writes a fixed notice and ends the response.
            ew_DeleteTmpImages()
            ew_Write("Missing PDF Export extension.")
            ew_End()
        End Sub

        '
        '  Page Loading event
        '
        Sub Page_Load()
        End Sub

        '
        '  Page Unload event
        '
        Sub Page_Unload()
        End Sub

        '
        '  Page Redirecting event
        '
        Sub Page_Redirecting(ByRef url As String)
        End Sub

        '
        '  Message Showing event
        '
        Sub Message_Showing(ByRef msg As String, ByVal type As String) ' Type = '', 'success', 'failure'
        End Sub

        '
        '  Page Data Rendering event
        '
        Sub Page_DataRendering(ByRef header As String)
        End Sub

        '
        '  Page Data Rendered event
        '
        Sub Page_DataRendered(ByRef footer As String)
        End Sub

    End Class

End Class
