' Shows a read-only view of one Currency record, chosen by the CurrencyID query-string value. On
' load the ASP.NET page builds a cCurrency_view object. Its Page_Init checks login and view
' permission. Page_Main then loads the row, or goes back to Currencylist.aspx when it cannot.
' RenderRow turns raw field values into display values and resolves the adding and editing user
' IDs to full names. The Currency and Users table objects and the connection are shared through
' the parent page and released in Page_Terminate, which Dispose also runs when the page unloads.
' Status messages are carried between requests in session keys, and each is shown once and then
' cleared.
Imports System.Data.SqlClient

Partial Public Class Currencyview
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Set in Page_Load and used again in Page_Unload; Page_Unload checks it for Nothing because it
    ''' stays unset if Page_Load never ran.
    ''' </summary>
    Public Currency_view As cCurrency_view

    '
    '  Page Load event
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The constructor must run first. It creates any missing table objects, the connection and
        ' the export URLs that Page_Init and Page_Main rely on.
        Currency_view = New cCurrency_view(Me)
        CurrentPage = Currency_view

        ' Page init processing
        Currency_view.Page_Init()

        ' Page main processing
        Response.Buffer = True
        ' Buffering is switched on before Page_Main writes anything, so Page_Terminate can still
        ' clear the response and redirect when no record is found.
        ew_Header(False)
        Currency_view.Page_Main()
    End Sub

    '
    '  Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Dispose calls Page_Terminate with an empty URL, which releases the connection and table
        ' objects without redirecting.
        If Currency_view IsNot Nothing Then Currency_view.Dispose()
    End Sub

    ''' <summary>
    ''' Page logic for the view screen. The constructor prepares shared objects and URLs, Page_Init
    ''' applies security and export settings, Page_Main loads and renders the record, and
    ''' Page_Terminate tears everything down.
    ''' </summary>
    Public Class cCurrency_view
        Inherits AspNetMakerPage
        Implements IDisposable

        Dim RsWrk As ArrayList
        ''' <summary>
        ''' Scratch state for the two user-name lookups in RenderRow. Each lookup overwrites these
        ''' values before using them, so they only hold meaning inside a single lookup.
        ''' </summary>
        Dim drWrk As System.Data.Common.DbDataReader
        Dim sSqlWrk As String
        Dim sWhereWrk As String
        Dim sFilterWrk As String
        Dim arwrk() As String
        Dim alwrk As ArrayList
        Dim odwrk As System.Collections.Specialized.OrderedDictionary
        Dim armultiwrk() As String

#Region "Table specific code"

        ' ----------------------------------------------------------------------
        '   Table Level URL
        ' ----------------------------------------------------------------------
        Public AddUrl As String = ""
        Public EditUrl As String = ""
        Public CopyUrl As String = ""
        Public DeleteUrl As String = ""
        Public ViewUrl As String = ""
        Public ListUrl As String = ""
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

        ' Message
        Public Property Message() As String
            Get
                ' The getter returns the raw session value. The setter combines new text with what
                ' the key already holds, which is why ShowMessage clears the key through
                ' ew_Session rather than by assigning an empty string here.
                Return ew_Session("Travel_System_Centralized_Message")
            End Get
            Set(ByVal v As String)
                Dim sMsg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ' The existing session text is passed to ew_AddMessage together with v, and the
                ' result is stored back. Several messages set in one request therefore end up
                ' under the same key.
                ew_AddMessage(sMsg, v)
                ew_Session("Travel_System_Centralized_Message") = sMsg
            End Set
        End Property

        ' Failure message
        Public Property FailureMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Failure_Message")
            End Get
            Set(ByVal v As String)
                ' Same combine-and-store pattern as Message but under its own key. This lets the
                ' no-record text set in Page_Main survive the redirect to the list page.
                Dim sMsg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ew_AddMessage(sMsg, v)
                ew_Session("Travel_System_Centralized_Failure_Message") = sMsg
            End Set
        End Property

        ' Success message
        Public Property SuccessMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Success_Message")
            End Get
            Set(ByVal v As String)
                Dim sMsg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ew_AddMessage(sMsg, v)
                ew_Session("Travel_System_Centralized_Success_Message") = sMsg
            End Set
        End Property

        ' Show message
        Sub ShowMessage()
            Dim sMsg As String
            ' Each of the three messages goes through Message_Showing first, which may rewrite or
            ' blank it. A blanked message is neither written nor cleared from the session.
            sMsg = Message
            Message_Showing(sMsg, "")
            If ew_NotEmpty(sMsg) Then
                ew_Write("<p class=""ewMessage"">" & sMsg & "</p>")
                ' The key is cleared only after the text is written, so the message appears once
                ' and the next request finds the key empty.
                ew_Session("Travel_System_Centralized_Message") = "" ' Clear message in Session
            End If
            Dim sSuccessMsg As String = SuccessMessage
            Message_Showing(sSuccessMsg, "success")
            If ew_NotEmpty(sSuccessMsg) Then
                ew_Write("<p class=""ewSuccessMessage"">" & sSuccessMsg & "</p>")
                ew_Session("Travel_System_Centralized_Success_Message") = "" ' Clear message in Session
            End If
            ' Failure text is handled last, after the general and success messages, and reuses
            ' sMsg.
            sMsg = FailureMessage
            Message_Showing(sMsg, "failure")
            If ew_NotEmpty(sMsg) Then
                ew_Write("<p class=""ewErrorMessage"">" & sMsg & "</p>")
                ew_Session("Travel_System_Centralized_Failure_Message") = "" ' Clear message in Session
            End If
        End Sub

        ' Page URL
        Public ReadOnly Property PageUrl() As String
            Get
                ' The result always ends in "?" or "&", so callers can append "name=value"
                ' directly. For example, if ew_CurrentPage returns P, token use is on and TableVar
                ' is T, the result is "P?t=T&".
                Dim sUrl As String = ew_CurrentPage() & "?"
                If Currency.UseTokenInUrl Then sUrl = sUrl & "t=" & Currency.TableVar & "&" ' Add page token
                Return sUrl
            End Get
        End Property

        ' Show Page Header
        Sub ShowPageHeader()
            Dim sHeader As String
            sHeader = PageHeader
            ' Page_DataRendering receives the header by reference and may replace it. If the
            ' result is empty, nothing is written; the footer follows the same rule through
            ' Page_DataRendered.
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ' Header exists, display
                ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
            End If
        End Sub

        ' Show Page Footer
        Sub ShowPageFooter()
            Dim sFooter As String
            sFooter = PageFooter
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ' Footer exists, display
                ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
            End If
        End Sub

        Public PageHeader As String = ""
        Public PageFooter As String = ""
        ''' <summary>
        ''' Paging state read by SetUpStartRec. A DisplayRecs of zero makes that method return at
        ''' once.
        ''' </summary>
        Public DisplayRecs As Integer
        Public StartRec As Integer
        Public StopRec As Integer
        Public TotalRecs As Integer
        Public RecRange As Integer
        Public RecCnt As Integer
        ''' <summary>
        ''' Holds the record key as it came from the query string. It is filled in the constructor
        ''' and again in Page_Main, and serialized into the e-mail export link.
        ''' </summary>
        Public RecKey As New Hashtable
        Public SearchWhere As String = ""
        Public DbMasterFilter As String
        Public DbDetailFilter As String
        Public MasterRecordExists As Boolean
        ''' <summary>
        ''' Built in the constructor and filled by SetupExportOptions.
        ''' </summary>
        Public ExportOptions As cListOptions
        Public Pager As Object

        ' Validate page request
        Public Function IsPageRequest() As Boolean
            ' With tokens on, the request belongs to this page only when its "t" value matches
            ' TableVar. A query-string "t" is checked after the form value and so overrides it.
            ' With tokens off, every request counts.
            If Currency.UseTokenInUrl Then
                Dim bPageRequest As Boolean = False
                If Not (ObjForm Is Nothing) Then bPageRequest = (Currency.TableVar = ObjForm.GetValue("t"))
                If ew_Get("t") <> "" Then bPageRequest = (Currency.TableVar = ew_Get("t"))
                Return bPageRequest
            Else
                Return True
            End If
        End Function

#End Region

        ' ASP.NET page object
        Public ReadOnly Property AspNetPage() As Currencyview
            Get
                ' Casts the stored parent page back to its concrete type so callers can reach
                ' members of Currencyview.
                Return CType(m_ParentPage, Currencyview)
            End Get
        End Property

        ' Currency
        Public Property Currency() As cCurrency
            Get
                ' Reads and writes go to the parent page, so this object, the parent and any other
                ' page object on it share one Currency instance.
                Return ParentPage.Currency
            End Get
            Set(ByVal v As cCurrency)
                ParentPage.Currency = v
            End Set
        End Property

        ' Users
        Public Property Users() As cUsers
            Get
                Return ParentPage.Users
            End Get
            Set(ByVal v As cUsers)
                ParentPage.Users = v
            End Set
        End Property

        ' ----------------------------------------------------------------------
        '   Page class constructor
        ' ----------------------------------------------------------------------
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            ' The parent must be stored first: the Currency and Users properties used below read
            ' through ParentPage.
            m_ParentPage = APage
            m_Page = Me

            ' Page ID
            m_PageID = "view"

            ' Page object name
            m_PageObjName = "Currency_view"
            m_PageObjTypeName = "cCurrency_view"
            Dim sTablePhrase As String

            ' Table objects
            If Language Is Nothing Then Language = New cLanguage(Me)
            ' Each table object is created only when the parent holds none, so objects already set
            ' up earlier in the request are reused.
            If Currency Is Nothing Then Currency = New cCurrency(Me)
            If Users Is Nothing Then Users = New cUsers(Me)

            ' Table name
            m_TableName = "Currency"

            ' Initialize table object
            m_Table = Currency
            CurrentTable = Currency

            ' Initialize export URLs
            sTablePhrase = ""
            ' Example: with CurrencyID=5 in the query string, sTablePhrase becomes "&CurrencyID=5"
            ' and ExportPrintUrl becomes PageUrl & "export=print&CurrencyID=5". Without the
            ' parameter, the export URLs carry no key.
            If ew_NotEmpty(ew_Get("CurrencyID")) Then
                RecKey("CurrencyID") = ew_Get("CurrencyID")
                sTablePhrase &= "&CurrencyID=" & ew_UrlEncode(RecKey("CurrencyID"))
            End If
            ExportPrintUrl = PageUrl & "export=print" & sTablePhrase
            ExportHtmlUrl = PageUrl & "export=html" & sTablePhrase
            ExportExcelUrl = PageUrl & "export=excel" & sTablePhrase
            ExportWordUrl = PageUrl & "export=word" & sTablePhrase
            ExportXmlUrl = PageUrl & "export=xml" & sTablePhrase
            ExportCsvUrl = PageUrl & "export=csv" & sTablePhrase
            ExportPdfUrl = PageUrl & "export=pdf" & sTablePhrase

            ' Other objects
            If Conn Is Nothing Then Conn = New cConnection()

            ' Initialize other page object
            ExportOptions = New cListOptions
            ExportOptions.Tag = "span"
            ExportOptions.Separator = "&nbsp;&nbsp;"
        End Sub

        '
        '  Page Initialize
        '
        Sub Page_Init()

            ' Security
            Security = New cAdvancedSecurity(Me)
            ' Auto-login is tried only when no session login exists. If both fail, the current URL
            ' is saved and the user is sent to login.aspx.
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            ' The user level for this table is loaded between the two permission events, so
            ' handlers can act before and after the load.
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            ' Login is checked again after the permission load, then view rights are checked. A
            ' user lacking CanView goes to the list page instead of the login page.
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            If Not Security.CanView Then
                Security.SaveLastUrl()
                Page_Terminate("Currencylist.aspx")
            End If
            Security.UserID_Loading()
            ' The user ID is loaded only for a logged-in user, but both surrounding events always
            ' fire.
            If Security.IsLoggedIn() Then Security.LoadUserID()
            Security.UserID_Loaded()

            'Import Export
            Dim sContentType As String
            ' A query-string "export" wins over a posted "exporttype". When neither is present,
            ' the current URL is kept as the export return URL.
            If ew_Get("export") <> "" Then
                Currency.Export = ew_Get("export") ' Get export parameter
            ElseIf ew_Post("exporttype") <> "" Then
                Currency.Export = ew_Post("exporttype") ' Get export parameter
            Else
                Currency.ExportReturnUrl = ew_CurrentUrl()
            End If
            gsExport = Currency.Export ' Get export parameter, used in header
            ' The export file name is TableVar, plus "_" and the key when one is given. For
            ' example, TableVar "Currency" with CurrencyID 5 gives "Currency_5".
            gsExportFile = Currency.TableVar ' Get export file, used in header
            sContentType = IIf(ew_NotEmpty("utf-8"), ";charset=utf-8", "") ' Get export content type
            If ew_Get("CurrencyID") <> "" Then
                If gsExportFile <> "" Then gsExportFile &= "_"
                gsExportFile &= ew_Get("CurrencyID")
            End If
            ' Must run after Currency.Export is set, because SetupExportOptions hides every option
            ' when an export is in progress.
            SetupExportOptions()

            'BC Objects Page Loading Event
            ParentPage.Page_Loading()

            'BC Page Load
            Page_Load()
        End Sub

        ' ----------------------------------------------------------------------
        '   Common page routines
        ' ----------------------------------------------------------------------

        ' Dispose
        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            ' Passing an empty URL releases resources without redirecting.
            Page_Terminate("")
        End Sub

        ' Page terminate
        Sub Page_Terminate(ByVal url As String)

            ' Page_Terminating
            Page_Unload()
            ' The order is: unload events first, then the redirect hook, then disposal, then the
            ' redirect itself.
            ParentPage.Page_Unloaded()
            Dim sRedirectUrl As String = url
            ' Page_Redirecting takes the URL by reference, so a handler can change or blank the
            ' target before it is used.
            Page_Redirecting(sRedirectUrl)

            ' Clean up connection and table objects
            Conn.Dispose()
            ' The connection and table objects are released before the redirect, because
            ' Response.Redirect ends the response and later code does not run.
            Currency.Dispose()
            Users.Dispose()

            ' Go to url if specified
            If ew_NotEmpty(sRedirectUrl) Then
                System.Web.HttpContext.Current.Response.Clear()
                ' The response is cleared first so any buffered output is dropped in favour of the
                ' redirect.
                System.Web.HttpContext.Current.Response.Redirect(sRedirectUrl)
            End If
        End Sub

        '
        '  Page Main
        '
        Sub Page_Main()
            Dim sReturnUrl As String = ""
            Dim bMatchRecord As Boolean = False

            ' Load current record
            If IsPageRequest() Then
                ' Get key from QueryString
                If ew_Get("CurrencyID") <> "" Then
                    ' The key is assigned to the field's query-string value, and RecKey then takes
                    ' it back from there rather than from the raw parameter.
                    Currency.CurrencyID.QueryStringValue = ew_Get("CurrencyID")
                    RecKey("CurrencyID") = Currency.CurrencyID.QueryStringValue
                Else
                    ' Without a key the return URL is set, but the load below is still attempted
                    ' before Page_Terminate is reached.
                    sReturnUrl = "Currencylist.aspx" ' No matching record, return
                End If
                ' Set up action and load record
                Currency.CurrentAction = "I"
                ' CurrentAction is fixed to "I" just above, so the display branch is always the
                ' one taken.
                Select Case Currency.CurrentAction
                    Case "I" ' Get a record to display
                        If Not LoadRow() Then ' Load record based on key
                            ' The no-record text is added only when no success or failure message
                            ' is already pending, so an earlier message is not buried under it.
                            If ew_Empty(SuccessMessage) And ew_Empty(FailureMessage) Then
                                FailureMessage = Language.Phrase("NoRecord") ' Set no record message
                            End If
                            sReturnUrl = "Currencylist.aspx" ' No matching record, return to list
                        End If
                End Select
            Else
                sReturnUrl = "Currencylist.aspx" ' Not page request, return to list
            End If
            If sReturnUrl <> "" Then
                ' Page_Terminate redirects, which ends the response, so rendering below happens
                ' only when a record was loaded.
                Page_Terminate(sReturnUrl)
            End If

            ' Render row
            Currency.RowType = EW_ROWTYPE_VIEW
            ' Attributes are reset before RenderRow fills the view values, so the row starts from
            ' a clean state.
            Currency.ResetAttrs()
            RenderRow()
        End Sub

        '  Setup starting record parameters
        Sub SetUpStartRec()
            ' Works out the first record of the current page from "start", or else from "pageno".
            ' It then corrects the stored start number so it falls inside 1..TotalRecs and lines
            ' up with a page boundary.
            If DisplayRecs = 0 Then Exit Sub
            If IsPageRequest() Then ' Validate request
                If ew_Get("start") <> "" AndAlso IsNumeric(ew_Get("start")) Then ' Check for "start" parameter
                    StartRec = ew_ConvertToInt(ew_Get("start"))
                    Currency.StartRecordNumber = StartRec
                ElseIf ew_Get("pageno") <> "" AndAlso IsNumeric(ew_Get("pageno")) Then ' Check for "pageno" parameter
                    Dim nPageNo As Integer = ew_ConvertToInt(ew_Get("pageno"))
                    ' Example: DisplayRecs 10 and pageno 3 give StartRec (3-1)*10+1 = 21.
                    StartRec = (nPageNo - 1) * DisplayRecs + 1
                    If StartRec <= 0 Then
                        StartRec = 1
                    ElseIf StartRec >= ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 Then
                        StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1
                    End If
                    Currency.StartRecordNumber = StartRec
                End If
            End If
            ' The value is always read back from Currency, so requests with neither parameter
            ' still get the stored start number, normalized below.
            StartRec = Currency.StartRecordNumber

            ' Check if correct start record counter
            If StartRec <= 0 Then
                StartRec = 1 ' Reset start record counter
                Currency.StartRecordNumber = StartRec
            ElseIf StartRec > TotalRecs Then
                StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 ' Reset start record counter
                Currency.StartRecordNumber = StartRec
            ElseIf (StartRec - 1) Mod DisplayRecs <> 0 Then
                StartRec = ((StartRec - 1) \ DisplayRecs) * DisplayRecs + 1 ' Reset start record counter
                Currency.StartRecordNumber = StartRec
            End If
        End Sub

        ' Load row based on key values
        Function LoadRow() As Boolean
            ' The filter comes from the key values set in Page_Main. Row_Selecting may change it
            ' before it becomes the current filter.
            Dim sFilter As String = Currency.KeyFilter

            ' Call Row Selecting event
            Currency.Row_Selecting(sFilter)

            ' Load SQL based on filter
            Currency.CurrentFilter = sFilter
            ' Currency.SQL is read after CurrentFilter is set, so the query is limited to the key
            ' filter.
            Dim sSql As String = Currency.SQL
            Dim rs As SqlDataReader = Nothing
            Dim res As Boolean = False
            Try
                rs = Conn.GetTempDataReader(sSql)
                ' Only the first returned row is used; an empty result gives False.
                If Not rs.Read Then
                    res = False
                Else
                    Call LoadRowValues(rs)
                    res = True
                End If
            Catch
                ' Errors are turned into False unless debugging is enabled, in which case they are
                ' rethrown.
                If EW_DEBUG_ENABLED Then Throw
                res = False
            Finally
                ' The temporary reader is released in every case, including errors, through the
                ' connection rather than through rs.
                Conn.CloseTempDataReader()
            End Try
            Return res
        End Function

        ' Load row values from recordset
        Sub LoadRowValues(ByRef dr As SqlDataReader)
            ' A Nothing reader leaves every field value unchanged.
            If dr Is Nothing Then Exit Sub

            ' Get the field contents
            Dim row As System.Collections.Specialized.OrderedDictionary = Conn.GetRow(dr)
            ' Call Row Selected event
            Call Currency.Row_Selected(row)
            ' Values are taken from the row dictionary after Row_Selected has seen it, so a
            ' handler's changes to the row are what reach the fields. Keys are the column names.
            Currency.CurrencyID.DbValue = row("CurrencyID")
            Currency.Name_Unused.DbValue = row("Name_Unused")
            Currency.ISO_Name.DbValue = row("ISO_Name")
            Currency.Symbol.DbValue = row("Symbol")
            ' Show is normalized to the strings "1" or "0". For example, a true bit stores "1",
            ' and RenderRow compares against that string.
            Currency.Show.DbValue = IIf(ew_ConvertToBool(row("Show")), "1", "0")
            Currency.UserID_Add.DbValue = row("UserID_Add")
            Currency.Date_Add.DbValue = row("Date_Add")
            Currency.UserID_Edit.DbValue = row("UserID_Edit")
            Currency.Date_Edit.DbValue = row("Date_Edit")
        End Sub

        ' Render row
        Sub RenderRow()
            ' The action URLs are copied from the table object so the page markup can read them
            ' from this object.
            AddUrl = Currency.AddUrl
            EditUrl = Currency.EditUrl
            CopyUrl = Currency.CopyUrl
            DeleteUrl = Currency.DeleteUrl
            ListUrl = Currency.ListUrl

            ' Call Row_Rendering event
            Currency.Row_Rendering()

            ' ----------------------------------------------------------------------
            '   Render codes for view type
            ' ----------------------------------------------------------------------
            If Currency.RowType = EW_ROWTYPE_VIEW Then
                ' Name_Unused
                Currency.Name_Unused.ViewValue = Currency.Name_Unused.CurrentValue
                ' Text fields display their current value as is, and their custom attributes are
                ' set to empty.
                Currency.Name_Unused.ViewCustomAttributes = ""

                ' ISO_Name
                Currency.ISO_Name.ViewValue = Currency.ISO_Name.CurrentValue
                Currency.ISO_Name.ViewCustomAttributes = ""

                ' Symbol
                Currency.Symbol.ViewValue = Currency.Symbol.CurrentValue
                Currency.Symbol.ViewCustomAttributes = ""

                ' Show
                If Convert.ToString(Currency.Show.CurrentValue) = "1" Then
                    ' Only "1" counts as yes; any other value, including an empty one, takes the
                    ' "no" branch. Tag captions 1 and 2 are used when set; otherwise "Y" or "N" is
                    ' shown.
                    Currency.Show.ViewValue = IIf(Currency.Show.FldTagCaption(1) <> "", Currency.Show.FldTagCaption(1), "Y")
                Else
                    Currency.Show.ViewValue = IIf(Currency.Show.FldTagCaption(2) <> "", Currency.Show.FldTagCaption(2), "N")
                End If
                Currency.Show.ViewCustomAttributes = ""

                ' UserID_Add
                If ew_NotEmpty(Currency.UserID_Add.CurrentValue) Then
                    ' Example: UserID_Add 7 gives "SELECT [FullName] FROM [dbo].[Users] WHERE
                    ' ([UserID] = 7)". sWhereWrk starts empty, so no " AND " is added here.
                    sFilterWrk = "[UserID] = " & ew_AdjustSql(Currency.UserID_Add.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk &= " AND "
                        sWhereWrk &= "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk &= " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    ' If a user row is found its full name is shown; otherwise the raw ID is shown
                    ' so the field is never left blank.
                    If drWrk.Read Then
                        Currency.UserID_Add.ViewValue = drWrk("FullName")
                    Else
                        Currency.UserID_Add.ViewValue = Currency.UserID_Add.CurrentValue
                    End If
                    ' The temporary reader is released here so the UserID_Edit lookup below can
                    ' open its own.
                    Conn.CloseTempDataReader()
                Else
                    ' An empty user ID displays as DBNull rather than triggering a lookup.
                    Currency.UserID_Add.ViewValue = System.DBNull.Value
                End If
                Currency.UserID_Add.ViewCustomAttributes = ""

                ' Date_Add
                Currency.Date_Add.ViewValue = Currency.Date_Add.CurrentValue
                ' The formatted date string replaces the raw value as the display value.
                Currency.Date_Add.ViewValue = ew_FormatDateTime(Currency.Date_Add.ViewValue, 11)
                Currency.Date_Add.ViewCustomAttributes = ""

                ' UserID_Edit
                If ew_NotEmpty(Currency.UserID_Edit.CurrentValue) Then
                    ' Same lookup as for UserID_Add, with the same fallback to the raw ID when no
                    ' user matches.
                    sFilterWrk = "[UserID] = " & ew_AdjustSql(Currency.UserID_Edit.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk &= " AND "
                        sWhereWrk &= "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk &= " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        Currency.UserID_Edit.ViewValue = drWrk("FullName")
                    Else
                        Currency.UserID_Edit.ViewValue = Currency.UserID_Edit.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    Currency.UserID_Edit.ViewValue = System.DBNull.Value
                End If
                Currency.UserID_Edit.ViewCustomAttributes = ""

                ' Date_Edit
                Currency.Date_Edit.ViewValue = Currency.Date_Edit.CurrentValue
                Currency.Date_Edit.ViewValue = ew_FormatDateTime(Currency.Date_Edit.ViewValue, 11)
                Currency.Date_Edit.ViewCustomAttributes = ""

                ' Name_Unused
                Currency.Name_Unused.LinkCustomAttributes = ""
                ' No href or tooltip is set for any field, so none of them renders as a link.
                Currency.Name_Unused.HrefValue = ""
                Currency.Name_Unused.TooltipValue = ""

                ' ISO_Name
                Currency.ISO_Name.LinkCustomAttributes = ""
                Currency.ISO_Name.HrefValue = ""
                Currency.ISO_Name.TooltipValue = ""

                ' Symbol
                Currency.Symbol.LinkCustomAttributes = ""
                Currency.Symbol.HrefValue = ""
                Currency.Symbol.TooltipValue = ""

                ' Show
                Currency.Show.LinkCustomAttributes = ""
                Currency.Show.HrefValue = ""
                Currency.Show.TooltipValue = ""

                ' UserID_Add
                Currency.UserID_Add.LinkCustomAttributes = ""
                Currency.UserID_Add.HrefValue = ""
                Currency.UserID_Add.TooltipValue = ""

                ' Date_Add
                Currency.Date_Add.LinkCustomAttributes = ""
                Currency.Date_Add.HrefValue = ""
                Currency.Date_Add.TooltipValue = ""

                ' UserID_Edit
                Currency.UserID_Edit.LinkCustomAttributes = ""
                Currency.UserID_Edit.HrefValue = ""
                Currency.UserID_Edit.TooltipValue = ""

                ' Date_Edit
                Currency.Date_Edit.LinkCustomAttributes = ""
                Currency.Date_Edit.HrefValue = ""
                Currency.Date_Edit.TooltipValue = ""
            End If

            ' Call Row_Rendered event
            If Currency.RowType <> EW_ROWTYPE_AGGREGATEINIT Then
                ' The row type here is always the view type, so Row_Rendered always runs on this
                ' page.
                Currency.Row_Rendered()
            End If
        End Sub

        ' Set up export options
        Sub SetupExportOptions()
            Dim item As cListOption
            ' Printer friendly
            item = ExportOptions.Add("print")
            ' Printer-friendly is the only export option shown by default. The others are built
            ' with their links but start hidden.
            item.Body = "<a href=""" & ExportPrintUrl & """>" & Language.Phrase("PrinterFriendly") & "</a>"
            item.Visible = True

            ' Export to Excel
            item = ExportOptions.Add("excel")
            item.Body = "<a href=""" & ExportExcelUrl & """>" & Language.Phrase("ExportToExcel") & "</a>"
            item.Visible = False

            ' Export to Word
            item = ExportOptions.Add("word")
            item.Body = "<a href=""" & ExportWordUrl & """>" & Language.Phrase("ExportToWord") & "</a>"
            item.Visible = False

            ' Export to Html
            item = ExportOptions.Add("html")
            item.Body = "<a href=""" & ExportHtmlUrl & """>" & Language.Phrase("ExportToHtml") & "</a>"
            item.Visible = False

            ' Export to Xml
            item = ExportOptions.Add("xml")
            item.Body = "<a href=""" & ExportXmlUrl & """>" & Language.Phrase("ExportToXml") & "</a>"
            item.Visible = False

            ' Export to Csv
            item = ExportOptions.Add("csv")
            item.Body = "<a href=""" & ExportCsvUrl & """>" & Language.Phrase("ExportToCsv") & "</a>"
            item.Visible = False

            ' Export to Pdf
            item = ExportOptions.Add("pdf")
            item.Body = "<a href=""" & ExportPdfUrl & """>" & Language.Phrase("ExportToPDF") & "</a>"
            item.Visible = False

            ' Export to Email
            item = ExportOptions.Add("email")
            ' The record key is embedded as JSON in the click handler, so the e-mail dialog knows
            ' which record to send. "sel:false" is passed because this page has no row selection.
            item.Body = "<a name=""emf_Currency"" id=""emf_Currency"" href=""javascript:void(0)"" onclick=""ew_EmailDialogShow({lnk:'emf_Currency',hdr:ewLanguage.Phrase('ExportToEmail'),key:" & ew_ArrayToJsonAttr(RecKey) & ",sel:false})"">" & Language.Phrase("ExportToEmail") & "</a>"
            item.Visible = False

            ' Hide options
            If ew_NotEmpty(Currency.Export) Then
                ' While an export is being produced, every option is hidden so the exported output
                ' contains no export links.
                ExportOptions.HideAllOptions()
            End If
        End Sub

        ' Export PDF
        Sub ExportPDF(ByVal html As String)
            ew_DeleteTmpImages() ' Delete temp images
            ew_Write("Missing PDF Export extension.")
            ew_End()
        End Sub

#Region "Page Class Event Implementation"

        '
        ' Page_Load Event
        '
        Sub Page_Load()
        End Sub

        '
        '  Page_Unload Event
        '
        Sub Page_Unload()
        End Sub

        ' ----------------------------------------------------------------------
        ' Procedure   : Page_Redirecting
        ' Description : Page Redirecting event
        ' ----------------------------------------------------------------------
        Sub Page_Redirecting(ByRef url As String)
        End Sub

        ' ----------------------------------------------------------------------
        ' Procedure   : Message_Showing
        ' Description : User message showing event
        ' Variables   : type =
        '                 ""        - usual message after add/update in add/edit page
        '                 "success" - success message after add/update in inline add/edit
        '                             or grid add/delete/update
        '                 "failure" - error message after error in inline add/edit or grid add/delete/update
        ' ----------------------------------------------------------------------
        Sub Message_Showing(ByRef msg As String, ByVal type As String)
        End Sub

        ' Procedure   : Page_DataRendering
        ' Description : Page Data Rendering event
        Sub Page_DataRendering(ByRef header As String)
        End Sub

        ' Procedure   : Page_DataRendered
        ' Description : Page Data Rendered event
        Sub Page_DataRendered(ByRef footer As String)
        End Sub
#End Region
    End Class
End Class
