' Prepares a paged, sortable listing of social network records, with per-row view, edit and delete
' links and a set of export links. Page_Init enforces login and list permission, reads the export
' and grid-add parameters and builds both option collections. Page_Main then applies records per
' page, reset commands and sort order, and stores the combined filter in the session.
' LoadRecordset, SetUpStartRec, LoadRowValues and RenderRow supply the record count, the page
' position and the display values. RenderListOptions turns the URLs that RenderRow captured into
' link markup. The table objects live on the parent page, and Page_Terminate disposes them along
' with the connection and performs any redirect.
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Collections.Specialized

Partial Public Class SocialNetworklist
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Per-request state and logic for the list page; the table and Users objects it works with are
    ''' stored on the outer page passed to the constructor.
    ''' </summary>
    Public Class cSocialNetwork_list
        Inherits AspNetMakerPage
        Implements System.IDisposable

        ' Threaded Variables
        Dim RsWrk As ArrayList
        ''' <summary>
        ''' Work fields reused by each user-name lookup in RenderRow; every lookup overwrites them,
        ''' so they only ever hold the most recent query and reader.
        ''' </summary>
        Dim drWrk As DbDataReader
        Dim sSqlWrk As String
        Dim sWhereWrk As String
        Dim sFilterWrk As String
        Dim arwrk() As String
        Dim alwrk As ArrayList
        Dim odwrk As OrderedDictionary
        Dim armultiwrk() As String

        ''' <summary>
        ''' AddUrl is fixed in the constructor, while ViewUrl, EditUrl, CopyUrl and DeleteUrl are
        ''' refreshed by RenderRow for each row before RenderListOptions embeds them in links.
        ''' </summary>
        Public AddUrl As String = ""
        Public EditUrl As String = ""
        Public CopyUrl As String = ""
        Public DeleteUrl As String = ""
        Public ViewUrl As String = ""
        Public ListUrl As String = ""

        '
        ' Export URLs
        '
        Public ExportPrintUrl As String = ""
        Public ExportHtmlUrl As String = ""
        Public ExportExcelUrl As String = ""
        Public ExportWordUrl As String = ""
        Public ExportXmlUrl As String = ""
        Public ExportCsvUrl As String = ""
        Public ExportPdfUrl As String = ""

        ''' <summary>
        ''' Set in the constructor as PageUrl plus an action parameter, except InlineEditUrl and
        ''' InlineCopyUrl, which RenderRow copies from the table object for each row.
        ''' </summary>
        Public InlineAddUrl As String = ""
        Public InlineCopyUrl As String = ""
        Public InlineEditUrl As String = ""
        Public GridAddUrl As String = ""
        Public GridEditUrl As String = ""
        Public MultiDeleteUrl As String = ""
        Public MultiUpdateUrl As String = ""

        '
        ' Page headers/footers
        '
        Public PageHeader As String = ""
        Public PageFooter As String = ""

        '
        ' Paging variables
        '
        Public DisplayRecs As Integer
        ''' <summary>
        ''' A DisplayRecs of -1 means all records; StartRec is 1-based and SetUpStartRec keeps it on
        ''' a page boundary; TotalRecs stays -1 until LoadRecordset obtains a count; RecRange is set
        ''' to 10 in Page_Main.
        ''' </summary>
        Public StartRec As Integer
        Public StopRec As Integer
        Public TotalRecs As Integer
        Public RecRange As Integer

        '
        '  Search filters
        '
        Public SearchWhere As String

        Public RecCnt As Integer ' Record count
        Public EditRowCnt As Integer
        Public RowCnt As Integer
        Public RowIndex As Object
        Public KeyCount As Integer = 0
        Public RowAction As String = ""
        Public RowOldKey As String = ""
        Public RecPerRow As Integer
        Public ColCnt As Integer

        '
        ' Filters
        '
        Public DbMasterFilter As String
        ''' <summary>
        ''' Page_Main resets both filters to empty, and only DbDetailFilter is merged into the
        ''' session filter.
        ''' </summary>
        Public DbDetailFilter As String
        Public MasterRecordExists As Boolean

        '
        ' List Options
        '
        Public ListOptions As cListOptions ' List option collection
        ''' <summary>
        ''' The constructor sets export links to render as span elements separated by two
        ''' non-breaking spaces.
        ''' </summary>
        Public ExportOptions As cListOptions ' Export option collection
        Public MultiSelectKey As String
        Public RestoreSearch As Boolean
        Public x__Priv As Integer
        Public Recordset As SqlDataReader
        Public OldRecordset As SqlDataReader
        Public Pager As Object

        '
        ' Messages
        '
        Property Message() As String
            Get
                ' Reads the pending message straight from the session; it stays there until
                ' ShowMessage writes and clears it.
                Return ew_Session("Travel_System_Centralized_Message")
            End Get
            Set(ByVal v As String)
                ' Setting does not assign v directly: the existing session text and the new value
                ' go to ew_AddMessage, and whatever it leaves in sMsg is written back to the
                ' session key.
                Dim sMsg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(sMsg, v)
                ew_Session("Travel_System_Centralized_Message") = sMsg
            End Set
        End Property

        ''' <summary>
        ''' Failure messages use the same ew_AddMessage pattern as Message, under their own session
        ''' key.
        ''' </summary>
        Property FailureMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Failure_Message")
            End Get
            Set(ByVal v As String)
                Dim sMsg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ew_AddMessage(sMsg, v)
                ew_Session("Travel_System_Centralized_Failure_Message") = sMsg
            End Set
        End Property

        ''' <summary>
        ''' Success messages use the same pattern again, under a third session key.
        ''' </summary>
        Property SuccessMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Success_Message")
            End Get
            Set(ByVal v As String)
                Dim sMsg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ew_AddMessage(sMsg, v)
                ew_Session("Travel_System_Centralized_Success_Message") = sMsg
            End Set
        End Property

        ''' <summary>
        ''' Writes the general, success and failure messages in that order, each with its own CSS
        ''' class. Message_Showing runs first and can rewrite the text by reference. A session key
        ''' is cleared only when non-empty text was written, so a hook that blanks a message leaves
        ''' it pending in the session for a later request.
        ''' </summary>
        Sub ShowMessage()
            Dim sMessage As String
            sMessage = Message
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
                ew_Session("Travel_System_Centralized_Message") = ""  ' Clear message in Session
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

        '
        ' Page URL
        '
        Public ReadOnly Property PageUrl() As String
            Get
                ' Always ends in '?' or '&', so callers append 'name=value' directly. With tokens
                ' off, the print URL is the current page plus '?export=print'; with tokens on, it
                ' is '?t=' plus TableVar, then '&export=print'.
                Dim sUrl As String = ew_CurrentPage() & "?"
                If SocialNetwork.UseTokenInUrl Then sUrl = sUrl & "t=" & SocialNetwork.TableVar & "&"
                Return sUrl
            End Get
        End Property

        '
        ' Show Page Header
        '
        Sub ShowPageHeader()
            Dim sHeader As String = PageHeader
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ' Header exists, display
                ' Page_DataRendering may rewrite the header by reference; nothing is written when
                ' the result is empty.
                ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
            End If
        End Sub

        '
        ' Show Page Footer
        '
        Sub ShowPageFooter()
            Dim sFooter As String = PageFooter
            Page_DataRendered(sFooter)
            ' Page_DataRendered may rewrite the footer by reference; an empty result writes
            ' nothing.
            If ew_NotEmpty(sFooter) Then    ' Footer exists, display
                ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
            End If
        End Sub

        '
        ' Validate page request
        '
        Function IsPageRequest() As Boolean
            ' With URL tokens on, the request must carry t equal to the table variable. A
            ' query-string t is checked after the posted form value and overrides it, and a
            ' request with neither is rejected. With tokens off, every request passes.
            If SocialNetwork.UseTokenInUrl Then
                Dim bValidRequest As Boolean = False
                If Not ObjForm Is Nothing Then
                    bValidRequest = (SocialNetwork.TableVar = ObjForm.GetValue("t"))
                End If
                If ew_Get("t") <> "" Then
                    bValidRequest = (SocialNetwork.TableVar = ew_Get("t"))
                End If
                Return bValidRequest
            Else
                Return True
            End If
        End Function

        Public Shadows ReadOnly Property AspNetPage() As SocialNetworklist
            Get
                ' m_ParentPage holds the outer page passed to the constructor, so this cast yields
                ' the concrete list page.
                Return DirectCast(m_ParentPage, SocialNetworklist)
            End Get
        End Property

        Public Property SocialNetwork() As cSocialNetwork
            Get
                ' Stored on the parent page rather than on this object, so any page object built
                ' over the same parent shares one table instance.
                Return Me.ParentPage.SocialNetwork
            End Get
            Set(ByVal value As cSocialNetwork)
                Me.ParentPage.SocialNetwork = value
            End Set
        End Property

        Public Property Users() As cUsers
            Get
                ' Shared through the parent page in the same way; Page_Terminate disposes it
                ' alongside the table object.
                Return Me.ParentPage.Users
            End Get
            Set(ByVal value As cUsers)
                Me.ParentPage.Users = value
            End Set
        End Property

        '
        ' Class constructor
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            ' The parent must be assigned first, because the SocialNetwork and Users accessors
            ' used below read and write through it.
            m_ParentPage = APage

            m_Page = Me

            m_PageID = "list"

            m_PageObjName = "SocialNetwork_list"

            m_PageObjTypeName = "cSocialNetwork_list"

            ' Language object
            If Me.Language Is Nothing Then Me.Language = New cLanguage(Me)

            ' Table object (SocialNetwork)
            If Me.SocialNetwork Is Nothing Then
                ' Created only when the parent has none yet, which keeps an instance set up
                ' earlier in the request.
                Me.SocialNetwork = New cSocialNetwork(Me)
            End If

            ' Table object (Users)
            If Me.Users Is Nothing Then
                Me.Users = New cUsers(Me)
            End If

            ' Initialize table object
            m_TableName = "SocialNetwork"
            m_Table = SocialNetwork

            CurrentTable = SocialNetwork

            ' Initialize URLs
            ExportPrintUrl = PageUrl & "export=print"
            ' PageUrl reads SocialNetwork.UseTokenInUrl, so these URLs can only be built after the
            ' table object exists.
            ExportExcelUrl = PageUrl & "export=excel"
            ExportWordUrl = PageUrl & "export=word"
            ExportHtmlUrl = PageUrl & "export=html"
            ExportXmlUrl = PageUrl & "export=xml"
            ExportCsvUrl = PageUrl & "export=csv"
            ExportPdfUrl = PageUrl & "export=pdf"
            ' Add, multi-delete and multi-update go to separate pages, so they take no PageUrl
            ' prefix or token.
            AddUrl = "SocialNetworkadd.aspx"
            InlineAddUrl = PageUrl & "a=add"
            GridAddUrl = PageUrl & "a=gridadd"
            GridEditUrl = PageUrl & "a=gridedit"
            MultiDeleteUrl = "SocialNetworkdelete.aspx"
            MultiUpdateUrl = "SocialNetworkupdate.aspx"

            ' Connection object
            If Conn Is Nothing Then
                ' An existing connection is reused; Page_Terminate disposes whichever one is
                ' present.
                Conn = New cConnection()
            End If

            ' List Options
            ListOptions = New cListOptions

            ' Export Options
            ExportOptions = New cListOptions
            ExportOptions.Tag = "span"
            ExportOptions.Separator = "&nbsp;&nbsp;"
        End Sub

        '
        ' Page Init
        '
        Public Sub Page_Init()

            ' Security
            Security = New cAdvancedSecurity(Me)
            ' An automatic login is tried before the first redirect check.
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                ' Response.Redirect with a single argument ends the response, so once
                ' Page_Terminate redirects here the later checks and setup do not run.
                Page_Terminate("login.aspx")
            End If
            ' The current user's level for this table is loaded between the two permission events,
            ' before CanList and the other permission flags are read.
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            ' Missing list permission also sends the user to login, after the requested URL is
            ' saved.
            If Not Security.CanList Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            Security.UserID_Loading()
            If Security.IsLoggedIn() Then Security.LoadUserID()
            Security.UserID_Loaded()

            '  Get export parameters
            If ew_Get("export") <> "" Then
                ' The export type comes from the query string first, then from a posted
                ' exporttype. A normal view instead records the current URL as the return target
                ' for exports.
                SocialNetwork.Export = ew_Get("export")
            ElseIf ew_Post("exporttype") <> "" Then
                SocialNetwork.Export = ew_Post("exporttype")
            Else
                SocialNetwork.ExportReturnUrl = ew_CurrentUrl()
            End If
            ' Copied to globals that are read when the header is written. Export options are set
            ' up after this point because SetupExportOptions hides all of them while an export is
            ' active.
            gsExport = SocialNetwork.Export ' Get export parameter, used in header
            gsExportFile = SocialNetwork.TableVar ' Get export file, used in header
            Dim sCharset As String = IIf(ew_NotEmpty("utf-8"), ";charset=utf-8", "")

            ' Get grid add count
            Dim gridaddcnt As Integer = ew_ConvertToInt(ew_Get("gridaddcnt"))
            ' Only a positive gridaddcnt overrides the table's grid-add row count; zero or a
            ' negative value leaves it unchanged.
            If gridaddcnt > 0 Then
                SocialNetwork.GridAddRowCount = gridaddcnt
            End If

            ' Set up list options
            SetupListOptions()

            ' Setup export options
            SetupExportOptions()

            ' Global Page Loading event
            ParentPage.Page_Loading()

            ' Page Load event
            Page_Load()

        End Sub

        ' 
        ' Page Unload
        '
        Public Sub Dispose() Implements System.IDisposable.Dispose
            ' Runs the termination sequence with an empty URL, so unloading disposes resources
            ' without redirecting.
            Page_Terminate("")
        End Sub

        '
        ' Page Terminate
        '
        Sub Page_Terminate(ByVal url As String)

            ' Page Unload event
            Page_Unload()

            ' Global Page Unloaded event
            ParentPage.Page_Unloaded()
            ' Page_Redirecting receives the target by reference and may change or blank it; the
            ' redirect below uses the result.
            Dim sUrl As String = url
            Page_Redirecting(sUrl)
            ' Close Connection
            Conn.Dispose()
            ' Table Unload events
            SocialNetwork.Dispose()
            ' The connection and table objects are disposed before the redirect, because
            ' Response.Redirect ends the response and nothing after it runs.
            Users.Dispose()

            ' Go to url if provided
            If ew_NotEmpty(sUrl) Then
                ' Clearing discards any buffered output, so only the redirect reaches the browser.
                System.Web.HttpContext.Current.Response.Clear()
                System.Web.HttpContext.Current.Response.Redirect(sUrl)
            End If

        End Sub

        '
        ' Page Main
        '
        Sub Page_Main()
            ' The defaults are 20 records per page and a pager range of 10; DisplayRecs may be
            ' replaced below from the request or the session.
            DisplayRecs = 20
            RecRange = 10
            RecCnt = 0

            ' Search filters
            Dim sSrchAdvanced As String = "" ' Advanced search filter
            Dim sSrchBasic As String = "" ' Basic search filter
            Dim sFilter As String = ""
            DbMasterFilter = ""
            DbDetailFilter = ""
            ' Changes driven by the request (page size, reset, sort) apply only when the request
            ' passes the token check; otherwise only session values are used.
            If IsPageRequest() Then

                ' Set up records per page
                SetUpDisplayRecs()

                ' Handle reset command
                ResetCmd()

                ' Hide options
                If ew_NotEmpty(SocialNetwork.Export) OrElse SocialNetwork.CurrentAction = "gridadd" OrElse SocialNetwork.CurrentAction = "gridedit" Then
                    ' During an export or a grid add or edit, both the row links and the export
                    ' links are hidden.
                    ListOptions.HideAllOptions()
                    ExportOptions.HideAllOptions()
                End If

                ' Set up sorting order
                SetUpSortOrder()
            End If

            ' Restore display records
            If SocialNetwork.RecordsPerPage = -1 OrElse SocialNetwork.RecordsPerPage > 0 Then
                ' A session value of -1 (all records) or any positive count wins; zero or any
                ' other negative value falls back to 20.
                DisplayRecs = SocialNetwork.RecordsPerPage
            Else
                DisplayRecs = 20
            End If

            ' Load Sorting Order
            LoadSortOrder()

            ' Build filter
            sFilter = ""
            ' Without list permission, the always-false '(0=1)' condition matches no rows. The
            ' detail and search filters are then appended through ew_AddFilter.
            If Not Security.CanList Then sFilter = "(0=1)" ' Filter all records
            ew_AddFilter(sFilter, DbDetailFilter)
            ew_AddFilter(sFilter, SearchWhere)

            ' Set up filter in Session
            SocialNetwork.SessionWhere = sFilter
            ' The combined filter is kept as the session filter, and the current filter is
            ' emptied, so LoadRecordset starts from an empty CurrentFilter unless something sets
            ' it first.
            SocialNetwork.CurrentFilter = ""
        End Sub

        '
        ' Set up number of records displayed per page
        '
        Sub SetUpDisplayRecs()
            ' RecPerPage=50 gives 50, 'all' gives -1, and any other non-numeric text gives 20. A
            ' missing parameter leaves both DisplayRecs and the session untouched.
            Dim sWrk As String = ew_Get("RecPerPage")
            If sWrk <> "" Then
                If IsNumeric(sWrk) Then
                    DisplayRecs = ew_ConvertToInt(sWrk)
                Else
                    If ew_SameText(sWrk, "all") Then ' Display all records
                        DisplayRecs = -1
                    Else
                        DisplayRecs = 20 ' Non-numeric, load default
                    End If
                End If
                SocialNetwork.RecordsPerPage = DisplayRecs ' Save to Session
                ' Reset Start Position
                StartRec = 1
                ' A new page size moves the page boundaries, so paging restarts at record 1.
                SocialNetwork.StartRecordNumber = StartRec
            End If
        End Sub

        '
        ' Set up sorting order
        '
        Sub SetUpSortOrder()
            ' Only a request that carries order changes the sort, and ordertype is read alongside
            ' it. UpdateSort receives SocialNetworkName, the one field handled here. Paging
            ' restarts at 1 because the row order has changed.
            If ew_Get("order") <> "" Then
                SocialNetwork.CurrentOrder = ew_Get("order")
                SocialNetwork.CurrentOrderType = ew_Get("ordertype")
                ' Field SocialNetworkName
                SocialNetwork.UpdateSort(SocialNetwork.SocialNetworkName)

                SocialNetwork.StartRecordNumber = 1 ' Reset start position
            End If
        End Sub

        '
        ' Load sort order parameters
        '
        Sub LoadSortOrder()
            ' With no sort saved in the session, the table's default ORDER BY is used and saved,
            ' so later requests keep it; a sort already saved is left as it is.
            Dim sOrderBy As String = SocialNetwork.SessionOrderBy
            If sOrderBy = "" Then
                If SocialNetwork.SqlOrderBy <> "" Then
                    sOrderBy = SocialNetwork.SqlOrderBy
                    SocialNetwork.SessionOrderBy = sOrderBy
                End If
            End If
        End Sub

        '
        ' Reset command
        ' - cmd=resetsort (Reset sort parameters)
        '
        Sub ResetCmd()
            ' Check if reset command
            If ew_Get("cmd") <> "" Then
                ' Any non-empty cmd resets the start position; only 'resetsort' also clears the
                ' saved sort and the name field's sort marker.
                Dim sCmd As String = ew_Get("cmd")
                ' Reset sorting order
                If ew_SameText(sCmd, "resetsort") Then
                    Dim sOrderBy As String = ""
                    SocialNetwork.SessionOrderBy = sOrderBy
                    SocialNetwork.SocialNetworkName.Sort = ""
                End If
                ' Reset start position
                StartRec = 1
                SocialNetwork.StartRecordNumber = StartRec
            End If
        End Sub

        ' Set up list options
        Sub SetupListOptions()

            ' "view"
            Dim oListOpt As cListOption
            ' Three row links are placed to the right of the data (OnLeft False), each visible
            ' only with the matching permission. Their bodies are filled in per row by
            ' RenderListOptions, and ListOptions_Load runs after all three exist.
            oListOpt = ListOptions.Add("view")
            oListOpt.CssStyle = "white-space: nowrap;"
            oListOpt.Visible = Security.CanView
            oListOpt.OnLeft = False

            ' "edit"
            oListOpt = ListOptions.Add("edit")
            oListOpt.CssStyle = "white-space: nowrap;"
            oListOpt.Visible = Security.CanEdit
            oListOpt.OnLeft = False

            ' "delete"
            oListOpt = ListOptions.Add("delete")
            oListOpt.CssStyle = "white-space: nowrap;"
            oListOpt.Visible = Security.CanDelete
            oListOpt.OnLeft = False

            ' Set up list options (extend)
            ListOptions_Load()

        End Sub

        '
        ' Render list options
        '
        Public Sub RenderListOptions()
            ' Called per row after RenderRow, whose ViewUrl, EditUrl and DeleteUrl are embedded
            ' here. Each link is written only when the user holds the permission and the option is
            ' still visible.
            ListOptions.LoadDefault()

            ' "view"
            Dim oListOpt, oListOpt1, oListOpt2 As cListOption
            If Security.CanView AndAlso ListOptions.GetItem("view").Visible Then
                oListOpt = ListOptions.GetItem("view")
                oListOpt.Body = "<a class=""ewRowLink"" href=""" & ViewUrl & """>" & Language.Phrase("ViewLink") & "</a>"
            End If
            ' "edit"
            If Security.CanEdit AndAlso ListOptions.GetItem("edit").Visible Then
                oListOpt1 = ListOptions.GetItem("edit")
                oListOpt1.Body = "<a class=""ewRowLink"" href=""" & EditUrl & """>" & Language.Phrase("EditLink") & "</a>"
            End If
            ' "delete"
            If Security.CanDelete AndAlso ListOptions.GetItem("delete").Visible Then
                oListOpt2 = ListOptions.GetItem("delete")
                oListOpt2.Body = "<a class=""ewRowLink"" href=""" & DeleteUrl & """>" & Language.Phrase("DeleteLink") & "</a>"
            End If

            ' Hide detail items for dropdown if necessary
            RenderListOptionsExt()

            ' Set up list options (extend)
            ListOptions_Rendered()
        End Sub

        '
        ' Render list options (extend)
        '
        Sub RenderListOptionsExt()
        End Sub

        ' Set up starting record parameters
        Sub SetUpStartRec()
            ' A DisplayRecs of zero would divide by zero in the page arithmetic below, so the
            ' method returns without touching StartRec. The clamping below relies on TotalRecs,
            ' which LoadRecordset sets.
            If DisplayRecs = 0 Then
                Exit Sub
            End If
            If IsPageRequest() Then ' Validate request
                ' Check for a START parameter
                If ew_Get("start") <> "" AndAlso IsNumeric(ew_Get("start")) Then
                    ' An explicit start takes priority over pageno.
                    StartRec = ew_ConvertToInt(ew_Get("start"))
                    SocialNetwork.StartRecordNumber = StartRec
                ElseIf ew_Get("pageno") <> "" AndAlso IsNumeric(ew_Get("pageno")) Then
                    ' Check for a PAGENO parameter
                    Dim nPageNo As Integer = ew_ConvertToInt(ew_Get("pageno"))
                    ' A page number is turned into that page's first record and clamped to the
                    ' first record of the last page. With 20 per page and 45 records, pageno=5
                    ' gives 81, which is clamped to ((45-1)\20)*20+1 = 41.
                    StartRec = (nPageNo - 1) * DisplayRecs + 1
                    If StartRec <= 0 Then
                        StartRec = 1
                    ElseIf StartRec >= ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 Then
                        StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1
                    End If
                    SocialNetwork.StartRecordNumber = StartRec
                End If
            End If
            ' The session value is authoritative from here, so a rejected request, or one with no
            ' parameter, continues from the previously stored start.
            StartRec = SocialNetwork.StartRecordNumber

            ' Check if correct start record counter
            If StartRec <= 0 Then ' Avoid invalid start record counter
                StartRec = 1 ' Reset start record counter
                SocialNetwork.StartRecordNumber = StartRec
            ElseIf StartRec > TotalRecs Then ' Avoid starting record > total records
                ' With 45 records and 20 per page, a start of 100 moves to 41. With no records,
                ' integer division gives ((0-1)\20)*20+1 = 1.
                StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to last page first record
                SocialNetwork.StartRecordNumber = StartRec
            ElseIf (StartRec - 1) Mod DisplayRecs <> 0 Then
                ' A start inside a page snaps back to that page's first record: a start of 25 with
                ' 20 per page gives ((25-1)\20)*20+1 = 21.
                StartRec = ((StartRec - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to page boundary
                SocialNetwork.StartRecordNumber = StartRec
            End If
        End Sub

        '
        ' Load recordset
        '
        Function LoadRecordset() As SqlDataReader

            ' Call Recordset Selecting event
            Dim sFilter As String = SocialNetwork.CurrentFilter
            ' Recordset_Selecting can rewrite the filter by reference before it is stored back and
            ' the list SQL is built.
            SocialNetwork.Recordset_Selecting(sFilter)
            SocialNetwork.CurrentFilter = sFilter

            ' Load list page SQL
            Dim sSql As String = SocialNetwork.ListSQL

            ' Load recordset
            Dim dr As SqlDataReader
            TotalRecs = -1

            ' Get total count from sql directly
            Try
                ' The count query is tried first; any exception leaves TotalRecs at -1.
                Dim sCntSql As String = SocialNetwork.SelectCountSQL
                TotalRecs = Conn.ExecuteScalar(sCntSql)
            Catch
                TotalRecs = -1
            End Try
            dr = Conn.GetDataReader(sSql)

            ' Get total records by recordset
            If TotalRecs < 0 AndAlso Not dr Is Nothing AndAlso dr.HasRows Then
                ' Fallback count: the forward-only reader is drained to count the rows, then
                ' closed and reopened, so the caller receives it positioned before the first row.
                ' If the count query failed and the reader has no rows, TotalRecs stays -1.
                TotalRecs = 0
                While dr.Read()
                    TotalRecs += 1
                End While
                dr.Close()
                dr = Conn.GetDataReader(sSql) ' Reopen recordset
            End If

            ' Recordset_Selected sees the final reader just before it is returned.
            SocialNetwork.Recordset_Selected(dr)
            Return dr
        End Function

        '
        ' Load row based on key values
        '
        Function LoadRow() As Boolean
            ' Loads the single record that matches the table's key filter, which Row_Selecting may
            ' rewrite. Any exception yields False. Finally closes the temporary reader on every
            ' path, including the early exit when no row is read.
            Dim dr As SqlDataReader = Nothing
            ' Call Row Selecting event
            Dim sFilter As String = SocialNetwork.KeyFilter
            SocialNetwork.Row_Selecting(sFilter)

            ' Load SQL based on filter
            SocialNetwork.CurrentFilter = sFilter
            Dim sSql As String = SocialNetwork.SQL
            Try
                dr = Conn.GetTempDataReader(sSql)
                If Not dr.Read() Then
                    LoadRow = False
                    Exit Function
                End If
                ' Call Row Selected event
                LoadRowValues(dr)

                LoadRow = True
            Catch
                LoadRow = False
            Finally
                Conn.CloseTempDataReader()

            End Try
        End Function

        '
        ' Load row values from recordset
        '
        Sub LoadRowValues(ByRef dr As SqlDataReader)
            ' The reader must already be on a row. Conn.GetRow copies it into a dictionary keyed
            ' by column name, and Row_Selected sees that dictionary before the fields do. Each
            ' column then goes to its field's DbValue, except the icon, which goes to the upload
            ' helper's DbValue.
            Dim rs As OrderedDictionary
            If dr Is Nothing Then
                Exit Sub
            End If

            ' Call Row Selected event
            rs = Conn.GetRow(dr)
            SocialNetwork.Row_Selected(rs)
            SocialNetwork.SocialNetworkID.DbValue = rs("SocialNetworkID")
            SocialNetwork.SocialNetworkName.DbValue = rs("SocialNetworkName")
            SocialNetwork.SocialNetworkIcon.Upload.DbValue = rs("SocialNetworkIcon")
            SocialNetwork.UserID_Add.DbValue = rs("UserID_Add")
            SocialNetwork.Date_Add.DbValue = rs("Date_Add")
            SocialNetwork.UserID_Edit.DbValue = rs("UserID_Edit")
            SocialNetwork.Date_Edit.DbValue = rs("Date_Edit")
        End Sub

        ' Load old record
        Function LoadOldRecord() As Boolean
            ' Load key values from Session
            Dim bValidKey As Boolean = True
            ' The key comes from the table's stored key (GetKey), not from the request. Without a
            ' key, OldRecordset is cleared and False is returned. With a key, the record is read
            ' through a temporary reader and its values are loaded into the fields.
            If ew_NotEmpty(SocialNetwork.GetKey("SocialNetworkID")) Then
                SocialNetwork.SocialNetworkID.CurrentValue = SocialNetwork.GetKey("SocialNetworkID") ' SocialNetworkID
            Else
                bValidKey = False
            End If
            ' Load old recordset
            If bValidKey Then
                SocialNetwork.CurrentFilter = SocialNetwork.KeyFilter
                Dim sSql As String = SocialNetwork.SQL
                OldRecordset = Conn.GetTempDataReader(sSql)
                If Not OldRecordset Is Nothing AndAlso OldRecordset.Read() Then
                    LoadRowValues(OldRecordset)

                    Return True
                End If
            Else
                OldRecordset = Nothing
            End If

            Return bValidKey
        End Function

        '
        ' Render row values based on field settings
        '
        Sub RenderRow()
            ' Initialize URLs
            ViewUrl = SocialNetwork.ViewUrl
            ' The per-row URLs are copied before rendering so RenderListOptions can build the
            ' links for this row.
            EditUrl = SocialNetwork.EditUrl
            InlineEditUrl = SocialNetwork.InlineEditUrl
            CopyUrl = SocialNetwork.CopyUrl
            InlineCopyUrl = SocialNetwork.InlineCopyUrl
            DeleteUrl = SocialNetwork.DeleteUrl

            ' Call Row_Rendering event
            SocialNetwork.Row_Rendering()

            ' Render view codes
            If SocialNetwork.RowType = EW_ROWTYPE_VIEW Then ' View row

                ' SocialNetworkName
                SocialNetwork.SocialNetworkName.ViewValue = SocialNetwork.SocialNetworkName.CurrentValue
                SocialNetwork.SocialNetworkName.ViewCustomAttributes = ""

                ' SocialNetworkIcon
                If Not IsDBNull(SocialNetwork.SocialNetworkIcon.Upload.DbValue) Then
                    ' The stored icon value becomes the view value; a database null displays as
                    ' empty.
                    SocialNetwork.SocialNetworkIcon.ViewValue = SocialNetwork.SocialNetworkIcon.Upload.DbValue
                Else
                    SocialNetwork.SocialNetworkIcon.ViewValue = ""
                End If
                SocialNetwork.SocialNetworkIcon.ViewCustomAttributes = ""

                ' UserID_Add
                If ew_NotEmpty(SocialNetwork.UserID_Add.CurrentValue) Then
                    ' Resolves the adding user's ID to Users.FullName with a query of the form
                    ' SELECT [FullName] FROM [dbo].[Users] WHERE ([UserID] = adjusted ID). Without
                    ' a match the raw ID is shown, and an empty ID shows as DBNull. The temporary
                    ' reader is closed before the next lookup reuses the work fields.
                    sFilterWrk = "[UserID] = " & ew_AdjustSql(SocialNetwork.UserID_Add.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then
                            sWhereWrk = sWhereWrk & " AND "
                        End If
                        ' sWhereWrk starts empty here, so the AND branch is not taken and the
                        ' filter is simply wrapped in parentheses.
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then
                        sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    End If
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        SocialNetwork.UserID_Add.ViewValue = drWrk("FullName")
                    Else
                        SocialNetwork.UserID_Add.ViewValue = SocialNetwork.UserID_Add.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    SocialNetwork.UserID_Add.ViewValue = System.DBNull.Value
                End If
                SocialNetwork.UserID_Add.ViewCustomAttributes = ""

                ' Date_Add
                SocialNetwork.Date_Add.ViewValue = SocialNetwork.Date_Add.CurrentValue
                ' The raw value is copied first and then replaced by its formatted form; Date_Edit
                ' uses the same format code.
                SocialNetwork.Date_Add.ViewValue = ew_FormatDateTime(SocialNetwork.Date_Add.ViewValue, 11)
                SocialNetwork.Date_Add.ViewCustomAttributes = ""

                ' UserID_Edit
                If ew_NotEmpty(SocialNetwork.UserID_Edit.CurrentValue) Then
                    ' Same lookup as for UserID_Add, applied to the editing user.
                    sFilterWrk = "[UserID] = " & ew_AdjustSql(SocialNetwork.UserID_Edit.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then
                            sWhereWrk = sWhereWrk & " AND "
                        End If
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then
                        sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    End If
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        SocialNetwork.UserID_Edit.ViewValue = drWrk("FullName")
                    Else
                        SocialNetwork.UserID_Edit.ViewValue = SocialNetwork.UserID_Edit.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    SocialNetwork.UserID_Edit.ViewValue = System.DBNull.Value
                End If
                SocialNetwork.UserID_Edit.ViewCustomAttributes = ""

                ' Date_Edit
                SocialNetwork.Date_Edit.ViewValue = SocialNetwork.Date_Edit.CurrentValue
                SocialNetwork.Date_Edit.ViewValue = ew_FormatDateTime(SocialNetwork.Date_Edit.ViewValue, 11)
                SocialNetwork.Date_Edit.ViewCustomAttributes = ""

                ' SocialNetworkName
                SocialNetwork.SocialNetworkName.LinkCustomAttributes = ""
                ' When an icon is stored, the name links to the icon file under the upload path
                ' and opens in a new window. The icon's view value is preferred over CurrentValue
                ' as the file name. During an export the link is converted with ew_ConvertFullUrl,
                ' so the output carries a full address.
                If Not IsDBNull(SocialNetwork.SocialNetworkIcon.Upload.DbValue) Then
                    SocialNetwork.SocialNetworkName.HrefValue = ew_UploadPathEx(False, SocialNetwork.SocialNetworkIcon.UploadPath) & IIf(ew_NotEmpty(SocialNetwork.SocialNetworkIcon.ViewValue), Convert.ToString(SocialNetwork.SocialNetworkIcon.ViewValue), Convert.ToString(SocialNetwork.SocialNetworkIcon.CurrentValue))
                    SocialNetwork.SocialNetworkName.LinkAttrs("target") = "_blank"
                    If SocialNetwork.Export <> "" Then SocialNetwork.SocialNetworkName.HrefValue = ew_ConvertFullUrl(Convert.ToString(SocialNetwork.SocialNetworkName.HrefValue))
                Else
                    SocialNetwork.SocialNetworkName.HrefValue = ""
                End If
                SocialNetwork.SocialNetworkName.TooltipValue = ""
            End If

            ' Call Row_Rendered event
            If SocialNetwork.RowType <> EW_ROWTYPE_AGGREGATEINIT Then ' Not aggregate init row
                ' Skipped for aggregate-initialisation rows.
                SocialNetwork.Row_Rendered()
            End If
        End Sub

        ' Setup export options
        Sub SetupExportOptions()
            ' Only the printer-friendly link is visible; the other formats and e-mail are added
            ' but hidden.
            Dim oListOpt As cListOption
            ' Printer friendly
            oListOpt = ExportOptions.Add("print")
            oListOpt.Body = "<a href=""" & ExportPrintUrl & """>" & Language.Phrase("PrinterFriendly") & "</a>"
            oListOpt.Visible = True

            ' Export to Excel
            oListOpt = ExportOptions.Add("excel")
            oListOpt.Body = "<a href=""" & ExportExcelUrl & """>" & Language.Phrase("ExportToExcel") & "</a>"
            oListOpt.Visible = False

            ' Export to Word
            oListOpt = ExportOptions.Add("word")
            oListOpt.Body = "<a href=""" & ExportWordUrl & """>" & Language.Phrase("ExportToWord") & "</a>"
            oListOpt.Visible = False

            ' Export to Html
            oListOpt = ExportOptions.Add("html")
            oListOpt.Body = "<a href=""" & ExportHtmlUrl & """>" & Language.Phrase("ExportToHtml") & "</a>"
            oListOpt.Visible = False

            ' Export to Xml
            oListOpt = ExportOptions.Add("xml")
            oListOpt.Body = "<a href=""" & ExportXmlUrl & """>" & Language.Phrase("ExportToXml") & "</a>"
            oListOpt.Visible = False

            ' Export to Csv
            oListOpt = ExportOptions.Add("csv")
            oListOpt.Body = "<a href=""" & ExportCsvUrl & """>" & Language.Phrase("ExportToCsv") & "</a>"
            oListOpt.Visible = False

            ' Export to Pdf
            oListOpt = ExportOptions.Add("pdf")
            oListOpt.Body = "<a href=""" & ExportPdfUrl & """>" & Language.Phrase("ExportToPDF") & "</a>"
            oListOpt.Visible = False

            ' Export to Email
            oListOpt = ExportOptions.Add("email")
            ' The e-mail option opens a client-side dialog bound to the fSocialNetworklist form
            ' instead of linking to a URL.
            oListOpt.Body = "<a name=""emf_SocialNetwork"" id=""emf_SocialNetwork"" href=""javascript:void(0)"" onclick=""ew_EmailDialogShow({lnk:'emf_SocialNetwork',hdr:ewLanguage.Phrase('ExportToEmail'),f:ew_GetForm('fSocialNetworklist'),sel:false})"">" & Language.Phrase("ExportToEmail") & "</a>"
            oListOpt.Visible = False

            ' During an export or any current action, such as a grid add or edit, every export
            ' option is hidden. This relies on Page_Init reading the export parameter before
            ' calling this method.
            If ew_NotEmpty(SocialNetwork.Export) OrElse ew_NotEmpty(SocialNetwork.CurrentAction) Then
                ' Hide all options for export/custom template
                ExportOptions.HideAllOptions()
            End If

        End Sub


        '
        ' Export To Pdf
        '
        Sub ExportPDF(ByVal html As String)

            ew_DeleteTmpImages()
            ew_Write("Missing PDF Export extension.")
            ew_End()

        End Sub

        '
        ' Page Load event
        '
        Sub Page_Load()

        End Sub

        '
        ' Page Unload event
        '
        Sub Page_Unload()

        End Sub

        '
        ' Page Redirecting event
        '
        Sub Page_Redirecting(ByRef url As String)

        End Sub

        '
        ' Message Showing event
        ' type = ''|'success'|'failure'
        '
        Sub Message_Showing(ByRef msg As String, ByVal type As String)

        End Sub

        '
        ' Page Data Rendering event
        '
        Sub Page_DataRendering(ByRef header As String)

        End Sub

        '
        ' Page Data Rendered event
        '
        Sub Page_DataRendered(ByRef footer As String)

        End Sub

        '
        ' Form Custom Validate event
        '
        Function Form_CustomValidate(ByRef CustomError As String) As Boolean

            ' Return error message in CustomError
            Form_CustomValidate = True ' Return True if validate ok

        End Function

        '
        ' ListOptions Load event
        '
        Sub ListOptions_Load()

        End Sub

        '
        ' ListOptions Rendered event
        '
        Sub ListOptions_Rendered()

        End Sub

    End Class
End Class
