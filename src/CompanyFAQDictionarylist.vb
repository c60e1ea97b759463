Partial Public Class CompanyFAQDictionarylist
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Controller for the CompanyFAQDictionary list page under its CompanyFAQ master: the master
    ''' record, page size, sorting, paging, grid add and grid edit. Dispose runs Page_Terminate
    ''' without a redirect.
    ''' </summary>
    Public Class cCompanyFAQDictionary_list
        Inherits AspNetMakerPage
        Implements System.IDisposable

        Public AddUrl As String = "CompanyFAQDictionaryadd.aspx"
        Public GridAddUrl As String = ""
        Public GridEditUrl As String = ""

        '
        ' Paging variables: StartRec is 1-based, DisplayRecs of -1 means all records
        '
        Public DisplayRecs As Integer = 20
        Public StartRec As Integer
        Public StopRec As Integer
        Public TotalRecs As Integer
        Public SearchWhere As String = ""

        Public RecCnt As Integer
        Public EditRowCnt As Integer
        Public RowCnt As Integer
        Public RowIndex As Object
        Public KeyCount As Integer = 0
        Public RowAction As String = ""
        Public MultiSelectKey As String = ""

        '
        ' Master record: its key is kept in the session, so paging and posts keep the master
        '
        Public DbMasterFilter As String = ""
        Public DbDetailFilter As String = ""
        Public MasterRecordExists As Boolean
        Private Const MasterKeyName As String = EW_PROJECT_NAME & "_CompanyFAQDictionary_MasterKey"

        Public ListOptions As New cListOptions
        Public ExportOptions As New cListOptions
        Public Recordset As SqlDataReader
        Public Pager As cPrevNextPager
        Private LanguageList As ArrayList

        '
        ' Messages, kept in the session until ShowMessage writes them
        '
        WriteOnly Property FailureMessage() As String
            Set(ByVal v As String)
                AddSessionMessage(EW_SESSION_FAILURE_MESSAGE, v)
            End Set
        End Property

        WriteOnly Property SuccessMessage() As String
            Set(ByVal v As String)
                AddSessionMessage(EW_SESSION_SUCCESS_MESSAGE, v)
            End Set
        End Property

        Sub ShowMessage()
            ShowSessionMessages()
        End Sub

        ' This page has no header or footer text
        Sub ShowPageHeader()
        End Sub

        Sub ShowPageFooter()
        End Sub

        '
        ' Page URL, ending in "?" so that callers append "name=value"
        '
        Public ReadOnly Property PageUrl() As String
            Get
                Return ew_CurrentPage() & "?"
            End Get
        End Property

        Public ReadOnly Property CompanyFAQDictionary() As cCompanyFAQDictionary
            Get
                Return ParentPage.CompanyFAQDictionary
            End Get
        End Property

        Public ReadOnly Property CompanyFAQ() As cCompanyFAQ
            Get
                Return ParentPage.CompanyFAQ
            End Get
        End Property

        '
        ' Class constructor
        '
        Public Sub New(ByVal APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "list"
            m_PageObjName = "CompanyFAQDictionary_list"
            m_PageObjTypeName = "cCompanyFAQDictionary_list"
            If Me.Language Is Nothing Then Me.Language = New cLanguage(Me)
            If APage.CompanyFAQDictionary Is Nothing Then APage.CompanyFAQDictionary = New cCompanyFAQDictionary(Me)
            If APage.CompanyFAQ Is Nothing Then APage.CompanyFAQ = New cCompanyFAQ(Me)
            m_TableName = "CompanyFAQDictionary"
            m_Table = CompanyFAQDictionary
            CurrentTable = CompanyFAQDictionary
            GridAddUrl = PageUrl & "a=gridadd"
            GridEditUrl = PageUrl & "a=gridedit"
            If Conn Is Nothing Then Conn = New cConnection()
            ExportOptions.Tag = "span"
        End Sub

        '
        ' Page Init: sign-in and list right, export type, posted form
        '
        Public Sub Page_Init()
            Security = New cAdvancedSecurity(Me)
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            Security.LoadCurrentUserLevel(TableName)
            If Not Security.CanList Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            CompanyFAQDictionary.Export = ew_Get("export")
            ObjForm = New cFormObj
        End Sub

        '
        ' Page Unload
        '
        Public Sub Dispose() Implements System.IDisposable.Dispose
            Page_Terminate("")
        End Sub

        '
        ' Page Terminate
        '
        Sub Page_Terminate(ByVal url As String)
            ParentPage.Page_Unloaded()
            Conn.Dispose()
            If ew_NotEmpty(url) Then
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        '
        ' Page Main
        '
        Sub Page_Main()
            SetUpMasterParms()

            ' Records per page: a number, or "all" (-1); a new size starts at record 1
            Dim sWrk As String = ew_Get("RecPerPage")
            If sWrk <> "" Then
                CompanyFAQDictionary.RecordsPerPage = IIf(IsNumeric(sWrk), ew_ConvertToInt(sWrk), IIf(ew_SameText(sWrk, "all"), -1, 20))
                CompanyFAQDictionary.StartRecordNumber = 1
            End If

            ' Reset command: cmd=resetsort clears the sort; any cmd goes back to record 1
            If ew_Get("cmd") <> "" Then
                If ew_SameText(ew_Get("cmd"), "resetsort") Then
                    CompanyFAQDictionary.SessionOrderBy = ""
                    For Each fld As cField In SortFields()
                        fld.Sort = ""
                    Next
                End If
                CompanyFAQDictionary.StartRecordNumber = 1
            End If

            ' Sorting: a new order starts at record 1
            If ew_Get("order") <> "" Then
                CompanyFAQDictionary.CurrentOrder = ew_Get("order")
                CompanyFAQDictionary.CurrentOrderType = ew_Get("ordertype")
                For Each fld As cField In SortFields()
                    CompanyFAQDictionary.UpdateSort(fld)
                Next
                CompanyFAQDictionary.StartRecordNumber = 1
            End If
            If CompanyFAQDictionary.RecordsPerPage = -1 OrElse CompanyFAQDictionary.RecordsPerPage > 0 Then DisplayRecs = CompanyFAQDictionary.RecordsPerPage

            ' Grid action: a posted one first, else the query string's (a=cancel leaves either mode)
            Dim sAction As String = ObjForm.GetValue("a_list")
            If ew_Empty(sAction) Then sAction = ew_Get("a")
            Select Case sAction
                Case "gridadd"
                    If Security.CanAdd Then CompanyFAQDictionary.CurrentAction = sAction
                Case "gridedit"
                    If Security.CanEdit Then CompanyFAQDictionary.CurrentAction = sAction
                Case "gridinsert"
                    If Security.CanAdd Then GridPost("gridadd")
                Case "gridupdate"
                    If Security.CanEdit Then GridPost("gridedit")
            End Select

            ' The list shows the master's rows only
            CompanyFAQDictionary.SessionWhere = DbDetailFilter
            CompanyFAQDictionary.CurrentFilter = ""

            ' Printer friendly export, hidden while exporting or in a grid mode
            Dim oListOpt As cListOption = ExportOptions.Add("print")
            oListOpt.Body = "<a href=""" & PageUrl & "export=print"">" & Language.Phrase("PrinterFriendly") & "</a>"
            oListOpt.Visible = ew_Empty(CompanyFAQDictionary.Export) AndAlso ew_Empty(CompanyFAQDictionary.CurrentAction)

            ' Row links, each with the user's right, hidden as the printer friendly link is
            For Each name As String In New String() {"view", "edit", "delete"}
                ListOptions.Add(name).CssStyle = "white-space: nowrap;"
            Next
            ListOptions.GetItem("view").Visible = oListOpt.Visible AndAlso Security.CanView
            ListOptions.GetItem("edit").Visible = oListOpt.Visible AndAlso Security.CanEdit
            ListOptions.GetItem("delete").Visible = oListOpt.Visible AndAlso Security.CanDelete
        End Sub

        Private Function SortFields() As cField()
            Return New cField() {CompanyFAQDictionary.LanguageID, CompanyFAQDictionary.Question, CompanyFAQDictionary.Answer}
        End Function

        '
        ' Master: showmaster=CompanyFAQ with CompanyFAQID in the query string, else the session's
        '
        Sub SetUpMasterParms()
            If ew_Get("showmaster") <> "" Then
                CompanyFAQDictionary.CurrentMasterTable = IIf(ew_Get("showmaster") = "CompanyFAQ", "CompanyFAQ", "")
                ew_Session(MasterKeyName) = ew_Get("CompanyFAQID")
                CompanyFAQDictionary.StartRecordNumber = 1
            End If
            If CompanyFAQDictionary.CurrentMasterTable <> "CompanyFAQ" Then Exit Sub
            CompanyFAQ.CompanyFAQID.CurrentValue = ew_Session(MasterKeyName)
            DbMasterFilter = CompanyFAQ.KeyFilter
            DbDetailFilter = DbMasterFilter ' Both tables name the key CompanyFAQID
            CompanyFAQ.CurrentFilter = DbMasterFilter
            Dim rows As ArrayList = Conn.GetRows(CompanyFAQ.SQL)
            MasterRecordExists = rows.Count > 0
            If Not MasterRecordExists Then
                FailureMessage = Language.Phrase("NoRecord")
                Page_Terminate(CompanyFAQ.ListUrl)
            End If
            For Each fld As cField In CompanyFAQ.Fields.Values
                fld.DbValue = rows(0)(fld.FldColumn)
            Next
        End Sub

        '
        ' Grid insert (mode gridadd) or update (mode gridedit) of the posted rows 1 to key_count.
        ' All rows are checked first: a filled row without a required value refuses the whole post
        ' and the grid is shown again with the posted values.
        '
        Sub GridPost(ByVal mode As String)
            Dim n As Integer = ew_ConvertToInt(ObjForm.GetValue("key_count"))
            Dim sError As String = ""
            For i As Integer = 1 To n
                ObjForm.Index = i
                If mode = "gridadd" AndAlso EmptyRow() Then Continue For
                LoadFormValues()
                For Each fld As cField In New cField() {CompanyFAQDictionary.LanguageID, CompanyFAQDictionary.Question}
                    If ew_Empty(fld.CurrentValue) Then ew_AddMessage(sError, Language.Phrase("EnterRequiredField") & " - " & fld.FldCaption)
                Next
            Next
            If sError <> "" Then
                gsFormError = sError
                FailureMessage = sError
                CompanyFAQDictionary.EventCancelled = True
                CompanyFAQDictionary.CurrentAction = mode
                Exit Sub
            End If
            Dim nDone As Integer = 0
            For i As Integer = 1 To n
                ObjForm.Index = i
                LoadFormValues()
                Dim rs As New OrderedDictionary
                If mode = "gridadd" Then
                    If EmptyRow() Then Continue For
                    For Each fld As cField In SortFields()
                        fld.SetDbValue(rs, fld.CurrentValue, Nothing, False)
                    Next
                    CompanyFAQDictionary.CompanyFAQID.SetDbValue(rs, CompanyFAQ.CompanyFAQID.CurrentValue, Nothing, DbDetailFilter = "")
                    nDone += CompanyFAQDictionary.Insert(rs)
                Else
                    ' Only the values that differ from the stored row of this master
                    CompanyFAQDictionary.CurrentFilter = CompanyFAQDictionary.KeyFilter
                    ew_AddFilter(CompanyFAQDictionary.CurrentFilter, DbDetailFilter)
                    Dim rows As ArrayList = Conn.GetRows(CompanyFAQDictionary.SQL)
                    If rows.Count = 0 Then Continue For
                    For Each fld As cField In SortFields()
                        If Not ew_SameStr(rows(0)(fld.FldColumn), fld.CurrentValue) Then fld.SetDbValue(rs, fld.CurrentValue, Nothing, False)
                    Next
                    If rs.Count > 0 Then nDone += CompanyFAQDictionary.Update(rs)
                End If
            Next
            ObjForm.Index = 0
            If nDone > 0 Then SuccessMessage = Language.Phrase(IIf(mode = "gridadd", "AddSuccess", "UpdateSuccess"))
        End Sub

        ' The current row's posted values (ObjForm.Index names the row)
        Sub LoadFormValues()
            CompanyFAQDictionary.DictionaryID.FormValue = ObjForm.GetValue("x_DictionaryID")
            For Each fld As cField In SortFields()
                fld.FormValue = ObjForm.GetValue("x_" & fld.FldName)
            Next
        End Sub

        Public Sub RestoreCurrentRowFormValues(ByVal idx As Object)
            ObjForm.Index = ew_ConvertToInt(idx)
            LoadFormValues()
        End Sub

        ' A posted row with no value at all
        Public Function EmptyRow() As Boolean
            For Each fld As cField In SortFields()
                If ew_NotEmpty(ObjForm.GetValue("x_" & fld.FldName)) Then Return False
            Next
            Return True
        End Function

        Public Sub LoadDefaultValues()
            For Each fld As cField In CompanyFAQDictionary.Fields.Values
                fld.CurrentValue = Nothing
                fld.OldValue = Nothing
            Next
        End Sub

        ' The row's links to its key
        Public Sub RenderListOptions()
            ListOptions.LoadDefault()
            ListOptions.GetItem("view").Body = "<a class=""ewRowLink"" href=""" & CompanyFAQDictionary.ViewUrl & """>" & Language.Phrase("ViewLink") & "</a>"
            ListOptions.GetItem("edit").Body = "<a class=""ewRowLink"" href=""" & CompanyFAQDictionary.EditUrl & """>" & Language.Phrase("EditLink") & "</a>"
            ListOptions.GetItem("delete").Body = "<a class=""ewRowLink"" href=""" & CompanyFAQDictionary.DeleteUrl & """>" & Language.Phrase("DeleteLink") & "</a>"
        End Sub

        '
        ' Set up starting record from start or pageno, kept in the session and put on a page boundary
        '
        Sub SetUpStartRec()
            If DisplayRecs = 0 Then Exit Sub
            If IsNumeric(ew_Get("start")) Then
                CompanyFAQDictionary.StartRecordNumber = ew_ConvertToInt(ew_Get("start"))
            ElseIf IsNumeric(ew_Get("pageno")) Then
                CompanyFAQDictionary.StartRecordNumber = (ew_ConvertToInt(ew_Get("pageno")) - 1) * DisplayRecs + 1
            End If
            StartRec = CompanyFAQDictionary.StartRecordNumber
            If StartRec <= 0 Then
                StartRec = 1
            ElseIf StartRec > TotalRecs Then ' Past the end: the last page
                StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1
            Else
                StartRec = ((StartRec - 1) \ DisplayRecs) * DisplayRecs + 1
            End If
            CompanyFAQDictionary.StartRecordNumber = StartRec
        End Sub

        '
        ' Load recordset, positioned before its first row, and the total count
        '
        Function LoadRecordset() As SqlDataReader
            TotalRecs = ew_ConvertToInt(Conn.ExecuteScalar(CompanyFAQDictionary.SelectCountSQL))
            Return Conn.GetDataReader(CompanyFAQDictionary.ListSQL)
        End Function

        Sub LoadRowValues(ByVal dr As SqlDataReader)
            Dim rs As OrderedDictionary = Conn.GetRow(dr)
            For Each fld As cField In CompanyFAQDictionary.Fields.Values
                fld.DbValue = rs(fld.FldColumn)
            Next
        End Sub

        ' The languages of [dbo].[Language] as (id, name) pairs, "Please select" first
        Private Function Languages() As ArrayList
            If LanguageList Is Nothing Then
                LanguageList = Conn.GetRows("SELECT [LanguageID], [LanguageName] FROM [dbo].[Language]")
                Dim od As New OrderedDictionary
                od("LanguageID") = ""
                od("LanguageName") = Language.Phrase("PleaseSelect")
                LanguageList.Insert(0, od)
            End If
            Return LanguageList
        End Function

        '
        ' Render row values based on field settings
        '
        Sub RenderRow()
            With CompanyFAQDictionary
                If .RowType = EW_ROWTYPE_VIEW Then
                    ' LanguageID shows the language's name
                    .LanguageID.ViewValue = .LanguageID.CurrentValue
                    For Each od As OrderedDictionary In Languages()
                        If ew_NotEmpty(od(0)) AndAlso ew_SameStr(od(0), .LanguageID.CurrentValue) Then .LanguageID.ViewValue = od(1)
                    Next
                    .Question.ViewValue = .Question.CurrentValue
                    .Answer.ViewValue = .Answer.CurrentValue
                ElseIf .RowType = EW_ROWTYPE_ADD OrElse .RowType = EW_ROWTYPE_EDIT Then
                    .LanguageID.EditValue = Languages()
                    .Question.EditValue = ew_HtmlEncode(.Question.CurrentValue)
                    .Answer.EditValue = ew_HtmlEncode(.Answer.CurrentValue)
                End If
            End With
        End Sub
    End Class
End Class
