' Code-behind of Admin/WebsiteInfoSocialNetworklist.aspx: the WebsiteInfoSocialNetwork list page,
' with its page object WebsiteInfoSocialNetwork_list that the page's markup calls.
Partial Public Class WebsiteInfoSocialNetworklist
    Inherits AspNetMaker9_Travel_System_Centralized

    Public WebsiteInfoSocialNetwork_list As cWebsiteInfoSocialNetwork_list

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        WebsiteInfoSocialNetwork_list = New cWebsiteInfoSocialNetwork_list(Me)
        CurrentPage = WebsiteInfoSocialNetwork_list
        WebsiteInfoSocialNetwork_list.Page_Init()
        Response.Buffer = True
        ew_Header(False)
        WebsiteInfoSocialNetwork_list.Page_Main()
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If WebsiteInfoSocialNetwork_list IsNot Nothing Then WebsiteInfoSocialNetwork_list.Dispose()
    End Sub

    Public Class cWebsiteInfoSocialNetwork_list
        Inherits AspNetMakerPage
        Implements IDisposable

        Public AddUrl, EditUrl, DeleteUrl, ViewUrl, ExportPrintUrl As String
        Public PageHeader As String = ""
        Public PageFooter As String = ""

        ' Paging: StartRec is 1-based; DisplayRecs -1 means all records
        Public DisplayRecs, StartRec, StopRec, TotalRecs As Integer
        Public SearchWhere As String = ""
        Public RecCnt, RowCnt As Integer
        Public RowIndex As Object
        Public KeyCount As Integer

        Public ListOptions As cListOptions
        Public ExportOptions As cListOptions
        Public Recordset As SqlDataReader
        Public Pager As cPrevNextPager

        ' The social networks' names by ID, read once for the SocialNetworkID column
        Private SocialNetworkNames As Hashtable

        Public Property WebsiteInfoSocialNetwork() As cWebsiteInfoSocialNetwork
            Get
                Return ParentPage.WebsiteInfoSocialNetwork
            End Get
            Set(ByVal value As cWebsiteInfoSocialNetwork)
                ParentPage.WebsiteInfoSocialNetwork = value
            End Set
        End Property

        ' Writes the messages kept in the session (plain, success, failure) once, then clears them
        Sub ShowMessage()
            ShowSessionMessages()
        End Sub

        ' Ends in "?" so that callers append "name=value"
        Public ReadOnly Property PageUrl() As String
            Get
                Return ew_CurrentPage() & "?"
            End Get
        End Property

        Sub ShowPageHeader()
            If ew_NotEmpty(PageHeader) Then ew_Write("<p class=""aspnetmaker"">" & PageHeader & "</p>")
        End Sub

        Sub ShowPageFooter()
            If ew_NotEmpty(PageFooter) Then ew_Write("<p class=""aspnetmaker"">" & PageFooter & "</p>")
        End Sub

        Public Sub New(ByVal APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "list"
            m_PageObjName = "WebsiteInfoSocialNetwork_list"
            m_PageObjTypeName = "cWebsiteInfoSocialNetwork_list"
            If Language Is Nothing Then Language = New cLanguage(Me)
            If WebsiteInfoSocialNetwork Is Nothing Then WebsiteInfoSocialNetwork = New cWebsiteInfoSocialNetwork(Me)
            m_TableName = "WebsiteInfoSocialNetwork"
            m_Table = WebsiteInfoSocialNetwork
            CurrentTable = WebsiteInfoSocialNetwork
            ExportPrintUrl = PageUrl & "export=print"
            AddUrl = WebsiteInfoSocialNetwork.AddUrl
            If Conn Is Nothing Then Conn = New cConnection()
            ListOptions = New cListOptions
            ExportOptions = New cListOptions
            ExportOptions.Tag = "span"
            ExportOptions.Separator = "&nbsp;&nbsp;"
        End Sub

        ' Sends a visitor without the list right to the sign-in page
        Public Sub Page_Init()
            Security = New cAdvancedSecurity(Me)
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            Security.LoadCurrentUserLevel(TableName)
            If Not Security.IsLoggedIn() OrElse Not Security.CanList Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            WebsiteInfoSocialNetwork.Export = ew_Get("export")
            gsExport = WebsiteInfoSocialNetwork.Export
            gsExportFile = WebsiteInfoSocialNetwork.TableVar
            SetupListOptions()
            SetupExportOptions()
            ParentPage.Page_Loading()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Page_Terminate("")
        End Sub

        Sub Page_Terminate(ByVal url As String)
            ParentPage.Page_Unloaded()
            Conn.Dispose()
            If ew_NotEmpty(url) Then
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        Sub Page_Main()
            SetUpDisplayRecs()
            ResetCmd()
            If ew_NotEmpty(WebsiteInfoSocialNetwork.Export) Then
                ListOptions.HideAllOptions()
                ExportOptions.HideAllOptions()
            End If
            SetUpSortOrder()
            DisplayRecs = WebsiteInfoSocialNetwork.RecordsPerPage
            If DisplayRecs = 0 OrElse DisplayRecs < -1 Then DisplayRecs = 20
            WebsiteInfoSocialNetwork.SessionWhere = SearchWhere
            WebsiteInfoSocialNetwork.CurrentFilter = ""
        End Sub

        ' RecPerPage: a number or "all"; a new page size starts at record 1
        Sub SetUpDisplayRecs()
            Dim sWrk As String = ew_Get("RecPerPage")
            If sWrk = "" Then Exit Sub
            If IsNumeric(sWrk) Then
                DisplayRecs = ew_ConvertToInt(sWrk)
            ElseIf ew_SameText(sWrk, "all") Then
                DisplayRecs = -1
            Else
                DisplayRecs = 20
            End If
            WebsiteInfoSocialNetwork.RecordsPerPage = DisplayRecs
            WebsiteInfoSocialNetwork.StartRecordNumber = 1
        End Sub

        ' order=<field>&ordertype=ASC|DESC sorts on one of the four columns
        Sub SetUpSortOrder()
            If ew_Get("order") = "" Then Exit Sub
            With WebsiteInfoSocialNetwork
                .CurrentOrder = ew_Get("order")
                .CurrentOrderType = ew_Get("ordertype")
                .UpdateSort(.SocialNetworkID)
                .UpdateSort(.Link)
                .UpdateSort(.Sort)
                .UpdateSort(.Show)
                .StartRecordNumber = 1
            End With
        End Sub

        ' cmd=resetsort clears the sort; any cmd goes back to record 1
        Sub ResetCmd()
            If ew_Get("cmd") = "" Then Exit Sub
            With WebsiteInfoSocialNetwork
                If ew_SameText(ew_Get("cmd"), "resetsort") Then
                    .SessionOrderBy = ""
                    .SocialNetworkID.Sort = ""
                    .Link.Sort = ""
                    .Sort.Sort = ""
                    .Show.Sort = ""
                End If
                .StartRecordNumber = 1
            End With
        End Sub

        Sub SetupListOptions()
            For Each name As String In New String() {"view", "edit", "delete"}
                Dim oListOpt As cListOption = ListOptions.Add(name)
                oListOpt.CssStyle = "white-space: nowrap;"
                oListOpt.OnLeft = False
            Next
            ListOptions.GetItem("view").Visible = Security.CanView
            ListOptions.GetItem("edit").Visible = Security.CanEdit
            ListOptions.GetItem("delete").Visible = Security.CanDelete
        End Sub

        ' The row's links, from the URLs RenderRow set
        Public Sub RenderListOptions()
            ListOptions.LoadDefault()
            ListOptions.GetItem("view").Body = "<a class=""ewRowLink"" href=""" & ViewUrl & """>" & Language.Phrase("ViewLink") & "</a>"
            ListOptions.GetItem("edit").Body = "<a class=""ewRowLink"" href=""" & EditUrl & """>" & Language.Phrase("EditLink") & "</a>"
            ListOptions.GetItem("delete").Body = "<a class=""ewRowLink"" href=""" & DeleteUrl & """>" & Language.Phrase("DeleteLink") & "</a>"
        End Sub

        ' start or pageno from the query string, else the start kept in the session
        Sub SetUpStartRec()
            If DisplayRecs = 0 Then Exit Sub
            If ew_Get("start") <> "" AndAlso IsNumeric(ew_Get("start")) Then
                WebsiteInfoSocialNetwork.StartRecordNumber = ew_ConvertToInt(ew_Get("start"))
            ElseIf ew_Get("pageno") <> "" AndAlso IsNumeric(ew_Get("pageno")) Then
                WebsiteInfoSocialNetwork.StartRecordNumber = (ew_ConvertToInt(ew_Get("pageno")) - 1) * DisplayRecs + 1
            End If
            StartRec = WebsiteInfoSocialNetwork.StartRecordNumber
            If StartRec <= 0 Then
                StartRec = 1
            ElseIf StartRec > TotalRecs Then
                StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 ' Last page
            ElseIf (StartRec - 1) Mod DisplayRecs <> 0 Then
                StartRec = ((StartRec - 1) \ DisplayRecs) * DisplayRecs + 1 ' Page boundary
            End If
            WebsiteInfoSocialNetwork.StartRecordNumber = StartRec
        End Sub

        Function LoadRecordset() As SqlDataReader
            TotalRecs = ew_ConvertToInt(Conn.ExecuteScalar(WebsiteInfoSocialNetwork.SelectCountSQL))
            Return Conn.GetDataReader(WebsiteInfoSocialNetwork.ListSQL)
        End Function

        Sub LoadRowValues(ByVal dr As SqlDataReader)
            If dr Is Nothing Then Exit Sub
            Dim rs As OrderedDictionary = Conn.GetRow(dr)
            With WebsiteInfoSocialNetwork
                .WebsiteInfoSocialNetworkID.DbValue = rs("WebsiteInfoSocialNetworkID")
                .SocialNetworkID.DbValue = rs("SocialNetworkID")
                .Link.DbValue = rs("Link")
                .Sort.DbValue = rs("Sort")
                .Show.DbValue = IIf(ew_ConvertToBool(rs("Show")), "1", "0")
            End With
        End Sub

        Sub RenderRow()
            With WebsiteInfoSocialNetwork
                ViewUrl = .ViewUrl
                EditUrl = .EditUrl
                DeleteUrl = .DeleteUrl
                If .RowType <> EW_ROWTYPE_VIEW Then Exit Sub

                ' SocialNetworkID shows the social network's name when there is one
                If SocialNetworkNames Is Nothing Then
                    SocialNetworkNames = New Hashtable
                    For Each r As OrderedDictionary In Conn.GetRows("SELECT [SocialNetworkID], [SocialNetworkName] FROM [dbo].[SocialNetwork]")
                        SocialNetworkNames(Convert.ToString(r("SocialNetworkID"))) = r("SocialNetworkName")
                    Next
                End If
                Dim sId As String = Convert.ToString(.SocialNetworkID.CurrentValue)
                .SocialNetworkID.ViewValue = IIf(SocialNetworkNames.Contains(sId), SocialNetworkNames(sId), .SocialNetworkID.CurrentValue)
                .Link.ViewValue = .Link.CurrentValue
                .Sort.ViewValue = .Sort.CurrentValue
                .Show.ViewValue = .Show.CurrentValue
            End With
        End Sub

        ' Printer friendly only, hidden while exporting
        Sub SetupExportOptions()
            ExportOptions.Add("print").Body = "<a href=""" & ExportPrintUrl & """>" & Language.Phrase("PrinterFriendly") & "</a>"
        End Sub
    End Class
End Class
