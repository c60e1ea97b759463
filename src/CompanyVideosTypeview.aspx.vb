Partial Public Class CompanyVideosTypeview
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' The page object for this request, built in Page_Load and disposed in Page_Unload when it
    ''' exists.
    ''' </summary>
    Public CompanyVideosType_view As cCompanyVideosType_view

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        CompanyVideosType_view = New cCompanyVideosType_view(Me)
        CurrentPage = CompanyVideosType_view
        ' Page_Init may redirect to login or to the list, which ends the request. It also sets the
        ' export mode that Page_Main renders with.
        CompanyVideosType_view.Page_Init()
        Response.Buffer = True
        ew_Header(False)
        CompanyVideosType_view.Page_Main()
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Dispose calls Page_Terminate with an empty URL, which releases the connection and the
        ' table without redirecting.
        If CompanyVideosType_view IsNot Nothing Then CompanyVideosType_view.Dispose()
    End Sub

    Public Class cCompanyVideosType_view
        Inherits AspNetMakerPage
        Implements IDisposable

        Public AddUrl As String = ""
        Public EditUrl As String = ""
        Public DeleteUrl As String = ""
        Public ListUrl As String = ""
        Public ExportPrintUrl As String = ""
        Public PageHeader As String = ""
        Public PageFooter As String = ""
        ''' <summary>
        ''' Holds the query-string key when one is given; the constructor uses it to build the print
        ''' link.
        ''' </summary>
        Public RecKey As New Hashtable
        ''' <summary>
        ''' Filled by SetupExportOptions during Page_Init.
        ''' </summary>
        Public ExportOptions As cListOptions

        ' Failure message
        Public Property FailureMessage() As String
            Get
                ' The getter reads the session and the setter adds to it, so a failure set before
                ' the redirect to the list is shown there.
                Return ew_Session(EW_SESSION_FAILURE_MESSAGE)
            End Get
            Set(ByVal v As String)
                AddSessionMessage(EW_SESSION_FAILURE_MESSAGE, v)
            End Set
        End Property

        ' Show the session's messages once, then clear them
        Sub ShowMessage()
            ShowSessionMessages()
        End Sub

        Sub ShowPageHeader()
            If ew_NotEmpty(PageHeader) Then ew_Write("<p class=""aspnetmaker"">" & PageHeader & "</p>")
        End Sub

        Sub ShowPageFooter()
            If ew_NotEmpty(PageFooter) Then ew_Write("<p class=""aspnetmaker"">" & PageFooter & "</p>")
        End Sub

        ' CompanyVideosType
        Public Property CompanyVideosType() As cCompanyVideosType
            Get
                ' The table object lives on the parent page and is shared by the request's page
                ' objects; Page_Terminate disposes it.
                Return ParentPage.CompanyVideosType
            End Get
            Set(ByVal v As cCompanyVideosType)
                ParentPage.CompanyVideosType = v
            End Set
        End Property

        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "view"
            m_PageObjName = "CompanyVideosType_view"
            m_PageObjTypeName = "cCompanyVideosType_view"
            If Language Is Nothing Then Language = New cLanguage(Me)
            If CompanyVideosType Is Nothing Then CompanyVideosType = New cCompanyVideosType(Me)
            m_TableName = "CompanyVideosType"
            m_Table = CompanyVideosType
            CurrentTable = CompanyVideosType

            ' Export URL, with the key when one is given
            Dim sKeyParm As String = ""
            ' Only a non-empty key is carried into the print URL. With key 7 the URL becomes the
            ' current page plus "?export=print&CompanyVideosTypeID=7"; without a key it ends at
            ' "?export=print".
            If ew_NotEmpty(ew_Get("CompanyVideosTypeID")) Then
                RecKey("CompanyVideosTypeID") = ew_Get("CompanyVideosTypeID")
                sKeyParm = "&CompanyVideosTypeID=" & ew_UrlEncode(RecKey("CompanyVideosTypeID"))
            End If
            ExportPrintUrl = ew_CurrentPage() & "?export=print" & sKeyParm
            If Conn Is Nothing Then Conn = New cConnection()
            ExportOptions = New cListOptions
            ExportOptions.Tag = "span"
            ExportOptions.Separator = "&nbsp;&nbsp;"
        End Sub

        Sub Page_Init()
            Security = New cAdvancedSecurity(Me)
            ' AutoLogin is tried once; a user still not logged in has the URL saved and is sent to
            ' login.aspx.
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            ' Without view permission the user goes back to the list.
            If Not Security.CanView Then
                Security.SaveLastUrl()
                Page_Terminate("CompanyVideosTypelist.aspx")
            End If
            Security.UserID_Loading()
            Security.LoadUserID()
            Security.UserID_Loaded()

            ' Export
            If ew_Get("export") <> "" Then
                CompanyVideosType.Export = ew_Get("export")
            ElseIf ew_Post("exporttype") <> "" Then
                CompanyVideosType.Export = ew_Post("exporttype")
            Else
                CompanyVideosType.ExportReturnUrl = ew_CurrentUrl()
            End If
            gsExport = CompanyVideosType.Export
            gsExportFile = CompanyVideosType.TableVar
            ' The export file name is the table variable, plus "_" and the key when there is one;
            ' key 7 gives TableVar & "_7".
            If ew_Get("CompanyVideosTypeID") <> "" Then gsExportFile &= "_" & ew_Get("CompanyVideosTypeID")
            SetupExportOptions()
            ' The export options must exist before the page renders them, so SetupExportOptions
            ' runs before the loading hook.
            ParentPage.Page_Loading()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Page_Terminate("")
        End Sub

        Sub Page_Terminate(ByVal url As String)
            ' Order: the unload hook, then the connection and the table are released, then the
            ' buffered output is cleared and the redirect ends the request.
            ParentPage.Page_Unloaded()
            Conn.Dispose()
            CompanyVideosType.Dispose()
            If ew_NotEmpty(url) Then
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        Sub Page_Main()
            ' A missing key makes KeyFilter match nothing, so LoadRow fails too
            CompanyVideosType.CompanyVideosTypeID.QueryStringValue = ew_Get("CompanyVideosTypeID")
            CompanyVideosType.CurrentAction = "I"
            If Not LoadRow() Then
                ' "NoRecord" is set only when no success or failure message is already waiting, so
                ' an earlier message is not buried. The redirect then sends the user to the list.
                If ew_Empty(ew_Session(EW_SESSION_SUCCESS_MESSAGE)) AndAlso ew_Empty(FailureMessage) Then
                    FailureMessage = Language.Phrase("NoRecord")
                End If
                Page_Terminate("CompanyVideosTypelist.aspx")
            End If
            ' The row is rendered as a view row with freshly reset attributes.
            CompanyVideosType.RowType = EW_ROWTYPE_VIEW
            CompanyVideosType.ResetAttrs()
            RenderRow()
        End Sub

        ' Load row based on key values
        Function LoadRow() As Boolean
            Dim sFilter As String = CompanyVideosType.KeyFilter
            ' Row_Selecting receives the key filter before it becomes CurrentFilter, so the SQL
            ' read next uses that filter.
            CompanyVideosType.Row_Selecting(sFilter)
            CompanyVideosType.CurrentFilter = sFilter
            Try
                Dim rs As SqlDataReader = Conn.GetTempDataReader(CompanyVideosType.SQL)
                ' No matching row returns False; Finally still closes the temporary reader.
                If Not rs.Read() Then Return False
                LoadRowValues(rs)
                Return True
            Catch
                ' With debugging on the error is rethrown; otherwise it counts as no record.
                If EW_DEBUG_ENABLED Then Throw
                Return False
            Finally
                Conn.CloseTempDataReader()
            End Try
        End Function

        Sub LoadRowValues(ByVal dr As SqlDataReader)
            Dim row As OrderedDictionary = Conn.GetRow(dr)
            CompanyVideosType.Row_Selected(row)
            CompanyVideosType.CompanyVideosTypeID.DbValue = row("CompanyVideosTypeID")
            CompanyVideosType.TypeName.DbValue = row("TypeName")
            CompanyVideosType.Sort.DbValue = row("Sort")
            ' Show is stored as the text "1" or "0" for RenderRow.
            CompanyVideosType.Show.DbValue = IIf(ew_ConvertToBool(row("Show")), "1", "0")
            CompanyVideosType.UserID_Add.DbValue = row("UserID_Add")
            CompanyVideosType.Date_Add.DbValue = row("Date_Add")
            CompanyVideosType.UserID_Edit.DbValue = row("UserID_Edit")
            CompanyVideosType.Date_Edit.DbValue = row("Date_Edit")
        End Sub

        ' A user's FullName, or the ID itself when no user has it
        Function UserFullName(ByVal id As Object) As Object
            ' An empty ID gives DBNull, and no query runs.
            If ew_Empty(id) Then Return DBNull.Value
            Dim cmd As New SqlCommand("SELECT [FullName] FROM [dbo].[Users] WHERE [UserID] = @UserID", Conn.Conn)
            cmd.Parameters.AddWithValue("@UserID", id)
            ' ExecuteScalar returns Nothing when no user matches, so the ID itself is shown. A
            ' user with a NULL FullName yields DBNull, which is returned.
            Dim name As Object = cmd.ExecuteScalar()
            Return IIf(name Is Nothing, id, name)
        End Function

        Sub RenderRow()
            ' The four links are copied from the table so the view can show them.
            AddUrl = CompanyVideosType.AddUrl
            EditUrl = CompanyVideosType.EditUrl
            DeleteUrl = CompanyVideosType.DeleteUrl
            ListUrl = CompanyVideosType.ListUrl
            CompanyVideosType.Row_Rendering()
            With CompanyVideosType
                .TypeName.ViewValue = .TypeName.CurrentValue
                .Sort.ViewValue = .Sort.CurrentValue
                ' The value "1" shows tag caption 1 or "Y"; anything else shows caption 2 or "N".
                If Convert.ToString(.Show.CurrentValue) = "1" Then
                    .Show.ViewValue = IIf(.Show.FldTagCaption(1) <> "", .Show.FldTagCaption(1), "Y")
                Else
                    .Show.ViewValue = IIf(.Show.FldTagCaption(2) <> "", .Show.FldTagCaption(2), "N")
                End If
                ' Each user ID costs one query on the open connection, so two lookups run per
                ' view.
                .UserID_Add.ViewValue = UserFullName(.UserID_Add.CurrentValue)
                .Date_Add.ViewValue = ew_FormatDateTime(.Date_Add.CurrentValue, 11)
                .UserID_Edit.ViewValue = UserFullName(.UserID_Edit.CurrentValue)
                .Date_Edit.ViewValue = ew_FormatDateTime(.Date_Edit.CurrentValue, 11)
            End With
            CompanyVideosType.Row_Rendered()
        End Sub

        ' Only the printer-friendly link is offered, none in export output
        Sub SetupExportOptions()
            Dim item As cListOption = ExportOptions.Add("print")
            item.Body = "<a href=""" & ExportPrintUrl & """>" & Language.Phrase("PrinterFriendly") & "</a>"
            ' The link shows only when no export is running, so printed or exported output does
            ' not carry it.
            item.Visible = ew_Empty(CompanyVideosType.Export)
        End Sub
    End Class
End Class
