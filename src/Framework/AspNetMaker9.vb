' The site's framework: the page class every page inherits, with the shared helpers, constants
' and the objects of the request being served.
Partial Public Class AspNetMaker9_Travel_System_Centralized
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Row type codes; a row's type is compared with these values, so each must stay distinct from
    ''' the others.
    ''' </summary>
    Public Const EW_ROWTYPE_VIEW As Integer = 1
    Public Const EW_ROWTYPE_ADD As Integer = 2
    Public Const EW_ROWTYPE_EDIT As Integer = 3
    Public Const EW_ROWTYPE_SEARCH As Integer = 4
    Public Const EW_ROWTYPE_AGGREGATEINIT As Integer = 6
    Public Const EW_DEBUG_ENABLED As Boolean = False
    Public Const EW_CLIENT_CHARSET As String = "utf-8"
    Public Const EW_PROJECT_NAME As String = "Travel_System_Centralized"
    ''' <summary>
    ''' Session keys are built from the project name, for example Travel_System_Centralized_Message.
    ''' Every page of the project shares them within one session, so AddSessionMessage and
    ''' ShowSessionMessages must use the same constant for a message kind.
    ''' </summary>
    Public Const EW_SESSION_MESSAGE As String = EW_PROJECT_NAME & "_Message"
    Public Const EW_SESSION_FAILURE_MESSAGE As String = EW_PROJECT_NAME & "_Failure_Message"
    Public Const EW_SESSION_SUCCESS_MESSAGE As String = EW_PROJECT_NAME & "_Success_Message"
    Public Const EW_TABLE_PAGE_NO As String = "pageno"
    Public Const EW_TABLE_START_REC As String = "start"
    ''' <summary>
    ''' The path is relative to the application root, with no leading slash, because ew_UploadPathEx
    ''' adds the slash itself when it joins a path to the application path.
    ''' </summary>
    Public Const EW_UPLOAD_DEST_PATH As String = "uploads/"

    ' Table objects of this page
    Public Currency As cCurrency
    Public Users As cUsers
    Public ClientCompany As cClientCompany
    Public CityDictionary As cCityDictionary
    Public SocialNetwork As cSocialNetwork
    Public WebsiteInfoSocialNetwork As cWebsiteInfoSocialNetwork
    Public CompanyFAQ As cCompanyFAQ
    Public CompanyFAQDictionary As cCompanyFAQDictionary
    Public CompanyVideosType As cCompanyVideosType
    Public FlightCompany As cFlightCompany
    Public FlightCompanyDictionary As cFlightCompanyDictionary

    ' Work variables of the compiled pages' markup
    Public selwrk As String
    Public emptywrk As Boolean
    Public alwrk As ArrayList
    Public odwrk As OrderedDictionary
    Public sSqlWrk As String
    Public sWhereWrk As String

    ' The compiled pages' markup resource is not part of the sources: its chunks write nothing.
    Protected Shadows Function ReadStringResource() As Object
        ' The function Shadows the base member rather than Overrides it, so only calls made
        ' through this class's type reach it. Calls through System.Web.UI.Page still reach the
        ' base member.
        Return Nothing
    End Function

    ' Objects of the request being served, kept per request
    Private Shared Property Item(ByVal name As String) As Object
        Get
            ' HttpContext.Items lives for one request, so these values are shared by every object
            ' serving that request and never carry over to another request or user. The ew_ prefix
            ' keeps them apart from other Items entries. A key that was never set reads as
            ' Nothing.
            Return HttpContext.Current.Items("ew_" & name)
        End Get
        Set(ByVal v As Object)
            HttpContext.Current.Items("ew_" & name) = v
        End Set
    End Property

    Public Shared Property Language() As cLanguage
        Get
            ' Item returns Object, and the conversion to cLanguage happens implicitly. It throws
            ' if something of another type was stored under the same key.
            Return Item("Language")
        End Get
        Set(ByVal v As cLanguage)
            Item("Language") = v
        End Set
    End Property

    Public Shared Property Conn() As cConnection
        Get
            Return Item("Conn")
        End Get
        Set(ByVal v As cConnection)
            Item("Conn") = v
        End Set
    End Property

    Public Shared Property Security() As cAdvancedSecurity
        Get
            Return Item("Security")
        End Get
        Set(ByVal v As cAdvancedSecurity)
            Item("Security") = v
        End Set
    End Property

    Public Shared Property ObjForm() As cFormObj
        Get
            Return Item("ObjForm")
        End Get
        Set(ByVal v As cFormObj)
            Item("ObjForm") = v
        End Set
    End Property

    Public Shared Property CurrentPage() As AspNetMakerPage
        Get
            ' The page object is kept per request like the others. It stays Nothing until some
            ' code in the request assigns it.
            Return Item("CurrentPage")
        End Get
        Set(ByVal v As AspNetMakerPage)
            Item("CurrentPage") = v
        End Set
    End Property

    Public Shared Property CurrentTable() As cTable
        Get
            Return Item("CurrentTable")
        End Get
        Set(ByVal v As cTable)
            Item("CurrentTable") = v
        End Set
    End Property

    Public Shared Property gsExport() As String
        Get
            ' Convert.ToString(Nothing) gives "", so each string slot reads as "" rather than
            ' Nothing before it is first set.
            Return Convert.ToString(Item("gsExport"))
        End Get
        Set(ByVal v As String)
            Item("gsExport") = v
        End Set
    End Property

    Public Shared Property gsExportFile() As String
        Get
            Return Convert.ToString(Item("gsExportFile"))
        End Get
        Set(ByVal v As String)
            Item("gsExportFile") = v
        End Set
    End Property

    Public Shared Property gsFormError() As String
        Get
            Return Convert.ToString(Item("gsFormError"))
        End Get
        Set(ByVal v As String)
            Item("gsFormError") = v
        End Set
    End Property

    Public Shared Property gsMasterReturnUrl() As String
        Get
            Return Convert.ToString(Item("gsMasterReturnUrl"))
        End Get
        Set(ByVal v As String)
            Item("gsMasterReturnUrl") = v
        End Set
    End Property

    Public Shared Property sLookupTblFilter() As String
        Get
            Return Convert.ToString(Item("sLookupTblFilter"))
        End Get
        Set(ByVal v As String)
            Item("sLookupTblFilter") = v
        End Set
    End Property

    Public Shared Function CurrentUserID() As Object
        ' Security must have been assigned earlier in the same request. Otherwise the call throws
        ' a NullReferenceException.
        Return Security.CurrentUserID
    End Function

    ' Page events of the whole site
    Public Sub Page_Loading()
    End Sub

    Public Sub Page_Unloaded()
    End Sub

    ' Base class of the page objects
    Public Class AspNetMakerPage
        ''' <summary>
        ''' Derived page classes fill these protected fields. The read-only properties below only
        ''' return them.
        ''' </summary>
        Protected m_ParentPage As AspNetMaker9_Travel_System_Centralized
        Protected m_Page As AspNetMakerPage
        Protected m_PageID As String
        Protected m_PageObjName As String
        Protected m_PageObjTypeName As String
        Protected m_TableName As String
        Protected m_Table As cTable

        Public ReadOnly Property ParentPage() As AspNetMaker9_Travel_System_Centralized
            Get
                Return m_ParentPage
            End Get
        End Property

        Public ReadOnly Property TableName() As String
            Get
                Return m_TableName
            End Get
        End Property

        Public ReadOnly Property PageObjName() As String
            Get
                Return m_PageObjName
            End Get
        End Property

        ''' <summary>
        ''' This property forwards to the shared per-request slot. Setting it on one page object
        ''' therefore changes the language for every object in the same request.
        ''' </summary>
        Public Property Language() As cLanguage
            Get
                Return AspNetMaker9_Travel_System_Centralized.Language
            End Get
            Set(ByVal v As cLanguage)
                AspNetMaker9_Travel_System_Centralized.Language = v
            End Set
        End Property

        Public Property Conn() As cConnection
            Get
                Return AspNetMaker9_Travel_System_Centralized.Conn
            End Get
            Set(ByVal v As cConnection)
                AspNetMaker9_Travel_System_Centralized.Conn = v
            End Set
        End Property

        Public Property ObjForm() As cFormObj
            Get
                Return AspNetMaker9_Travel_System_Centralized.ObjForm
            End Get
            Set(ByVal v As cFormObj)
                AspNetMaker9_Travel_System_Centralized.ObjForm = v
            End Set
        End Property

        ' Messages are kept in the session until ShowSessionMessages writes each kind once
        Protected Sub AddSessionMessage(ByVal name As String, ByVal msg As String)
            ' The text is read from the session, extended through ew_AddMessage and written back.
            ' For example, "Saved" plus "Sent" is stored as "Saved<br />Sent". An empty msg leaves
            ' the stored text as it was. The text is stored and later written as is, so callers
            ' must encode anything that should not be read as markup.
            Dim sMsg As String = Convert.ToString(ew_Session(name))
            ew_AddMessage(sMsg, msg)
            ew_Session(name) = sMsg
        End Sub

        Protected Sub ShowSessionMessages()
            ' The kinds are written in a fixed order: plain messages, then success, then failure.
            ' Each appears in its own paragraph with its own CSS class.
            ShowSessionMessage(EW_SESSION_MESSAGE, "ewMessage")
            ShowSessionMessage(EW_SESSION_SUCCESS_MESSAGE, "ewSuccessMessage")
            ShowSessionMessage(EW_SESSION_FAILURE_MESSAGE, "ewErrorMessage")
        End Sub

        Private Sub ShowSessionMessage(ByVal name As String, ByVal cssClass As String)
            ' Kinds that were never set, or that were already shown, are empty and write nothing.
            If ew_Empty(ew_Session(name)) Then Exit Sub
            ew_Write("<p class=""" & cssClass & """>" & ew_Session(name) & "</p>")
            ' Clearing the key after writing means each message is shown once. A second call in
            ' the same or a later request finds it empty.
            ew_Session(name) = ""
        End Sub
    End Class

    ' ----------------------------------------------------------------------
    '  Shared helpers
    ' ----------------------------------------------------------------------
    Public Shared Function ew_Empty(ByVal value As Object) As Boolean
        ' Nothing, DBNull and "" count as empty. Whitespace does not: " " is not empty, and
        ' neither is 0, which converts to "0".
        Return value Is Nothing OrElse IsDBNull(value) OrElse Convert.ToString(value) = ""
    End Function

    Public Shared Function ew_NotEmpty(ByVal value As Object) As Boolean
        Return Not ew_Empty(value)
    End Function

    Public Shared Property ew_Session(ByVal name As String) As Object
        Get
            ' This needs session state. The page class implements IRequiresSessionState for that
            ' reason. Where Session is Nothing, reading or writing this property throws.
            Return HttpContext.Current.Session(name)
        End Get
        Set(ByVal v As Object)
            HttpContext.Current.Session(name) = v
        End Set
    End Property

    Public Shared Function ew_Get(ByVal name As String) As String
        ' A parameter that is absent and one that is present but empty both come back as "".
        Return Convert.ToString(HttpContext.Current.Request.QueryString(name))
    End Function

    Public Shared Function ew_Post(ByVal name As String) As String
        Return Convert.ToString(HttpContext.Current.Request.Form(name))
    End Function

    Public Shared Sub ew_Write(ByVal value As Object)
        ' Response.End stops the page by raising a ThreadAbortException. Code after the call does
        ' not run, and a surrounding Try/Catch sees the exception.
        HttpContext.Current.Response.Write(value)
    End Sub

    Public Shared Sub ew_End()
        HttpContext.Current.Response.End()
    End Sub

    Public Shared Sub ew_Header(ByVal cache As Boolean)
        ' With cache True, the default cacheability is left unchanged. Content type and charset
        ' are set in both cases.
        If Not cache Then HttpContext.Current.Response.Cache.SetCacheability(HttpCacheability.NoCache)
        HttpContext.Current.Response.ContentType = "text/html"
        HttpContext.Current.Response.Charset = EW_CLIENT_CHARSET
    End Sub

    Public Shared Sub ew_AddMessage(ByRef msg As String, ByVal msgtoadd As String)
        ' msg is passed ByRef and changed in place. For example, "" plus "A" gives "A", and "A"
        ' plus "B" gives "A<br />B". An empty addition adds no separator.
        If ew_Empty(msgtoadd) Then Exit Sub
        If ew_NotEmpty(msg) Then msg &= "<br />"
        msg &= msgtoadd
    End Sub

    Public Shared Sub ew_AddFilter(ByRef filter As String, ByVal newfilter As String)
        ' Both sides are wrapped in parentheses so an OR inside either one keeps its meaning. For
        ' example, "a=1 OR b=2" plus "c=3" gives "(a=1 OR b=2) AND (c=3)". An empty newfilter
        ' leaves filter unchanged.
        If ew_Empty(newfilter) Then Exit Sub
        If ew_NotEmpty(filter) Then
            filter = "(" & filter & ") AND (" & newfilter & ")"
        Else
            filter = newfilter
        End If
    End Sub

    Public Shared Function ew_HtmlEncode(ByVal value As Object) As String
        Return HttpUtility.HtmlEncode(Convert.ToString(value))
    End Function

    Public Shared Function ew_UrlEncode(ByVal value As Object) As String
        Return HttpUtility.UrlEncode(Convert.ToString(value))
    End Function

    ' For a string in double or single quotes in client script
    Public Shared Function ew_JsEncode2(ByVal value As Object) As String
        ' Backslashes are doubled first, so the backslashes added by the later replacements are
        ' not doubled again. For example, it's becomes it\'s, and a line break becomes \r\n.
        Return Convert.ToString(value).Replace("\", "\\").Replace("""", "\""").Replace("'", "\'").Replace(vbCr, "\r").Replace(vbLf, "\n")
    End Function

    Public Shared Function ew_ArrayToJsonAttr(ByVal values As Hashtable) As String
        Dim parts As New List(Of String)
        ' Keys come out in Hashtable enumeration order, not in insertion order. An empty table
        ' gives "{}".
        For Each k As Object In values.Keys
            ' Every key and value is written as a quoted string, so numbers and booleans also come
            ' out quoted. A Nothing value becomes "".
            parts.Add("""" & ew_JsEncode2(k) & """:""" & ew_JsEncode2(values(k)) & """")
        Next
        ' The whole JSON text is HTML-encoded so it can sit inside an HTML attribute. For example,
        ' {"a":"b"} becomes {&quot;a&quot;:&quot;b&quot;}.
        Return ew_HtmlEncode("{" & String.Join(",", parts.ToArray()) & "}")
    End Function

    Public Shared Function ew_AdjustSql(ByVal value As Object) As String
        ' The value is trimmed and its single quotes are doubled for use inside a quoted SQL
        ' literal. For example, O'Brien becomes O''Brien, and " x " becomes "x". The caller adds
        ' the surrounding quotes.
        Return Convert.ToString(value).Trim().Replace("'", "''")
    End Function

    Public Shared Function ew_ConvertToInt(ByVal value As Object) As Integer
        Dim n As Integer
        ' Text that is not a whole number in Int32 range gives 0. That includes "1.5", "", Nothing
        ' and "99999999999", so a result of 0 cannot be told apart from a failed parse.
        If Integer.TryParse(Convert.ToString(value), n) Then Return n
        Return 0
    End Function

    Public Shared Function ew_ConvertToBool(ByVal value As Object) As Boolean
        Dim s As String = Convert.ToString(value).Trim().ToLower()
        ' The test is trimmed and case-insensitive. Only the five listed words count as true;
        ' anything else, including "no" and "", is False.
        Return s = "1" OrElse s = "true" OrElse s = "y" OrElse s = "yes" OrElse s = "on"
    End Function

    Public Shared Function ew_SameStr(ByVal v1 As Object, ByVal v2 As Object) As Boolean
        ' The comparison is trimmed, ordinal and case-sensitive, and Nothing equals "". For
        ' example, " A" against "a" is False here, but True in ew_SameText.
        Return Convert.ToString(v1).Trim() = Convert.ToString(v2).Trim()
    End Function

    Public Shared Function ew_SameText(ByVal v1 As Object, ByVal v2 As Object) As Boolean
        Return String.Equals(Convert.ToString(v1).Trim(), Convert.ToString(v2).Trim(), StringComparison.OrdinalIgnoreCase)
    End Function

    Public Shared Function ew_IsArrayList(ByVal value As Object) As Boolean
        Return TypeOf value Is ArrayList
    End Function

    Public Shared Sub ew_SetAttr(ByVal attrs As Hashtable, ByVal values(,) As String)
        ' values is an n×2 array holding the name in column 0 and the value in column 1. A later
        ' row overwrites an earlier row with the same name, and rows also overwrite keys already
        ' in attrs.
        For i As Integer = 0 To values.GetUpperBound(0)
            attrs(values(i, 0)) = values(i, 1)
        Next
    End Sub

    Public Shared Function ew_AppendClass(ByVal classes As String, ByVal newclass As String) As String
        If ew_Empty(classes) Then Return newclass
        ' The list is split on single spaces and matched exactly, including case. For example,
        ' "btn red" plus "red" stays "btn red", while "btn" plus "red" gives "btn red".
        If Array.IndexOf(classes.Split(" "c), newclass) >= 0 Then Return classes
        Return classes & " " & newclass
    End Function

    Public Shared Function ew_BtnCaption(ByVal caption As String) As String
        Return caption
    End Function

    Public Shared Function ew_CheckEmail(ByVal value As String) As Boolean
        ' An empty value passes, so a required-field check must be made separately. Otherwise the
        ' trimmed value needs a local part, an @, a domain, and a final part of at least two
        ' letters.
        If ew_Empty(value) Then Return True
        Return Regex.IsMatch(value.Trim(), "^[\w.%+-]+@[\w.-]+\.[A-Za-z]{2,}$")
    End Function

    Public Shared Function ew_CheckInteger(ByVal value As String) As Boolean
        If ew_Empty(value) Then Return True
        ' An empty value passes. There is no range check, so "99999999999" is accepted here even
        ' though ew_ConvertToInt turns it into 0.
        Return Regex.IsMatch(value.Trim(), "^[+-]?\d+$")
    End Function

    ' Date formats: 5 yyyy/MM/dd, 6 MM/dd/yyyy, 7 dd/MM/yyyy, 9-11 the same with the time
    Private Shared Function ew_DateFormat(ByVal namedformat As Integer) As String
        ' Assigning to the function name falls through to the time check at the end. Case Else
        ' returns straight away with a format that already includes the time, so it never gets a
        ' second time part. For example, 10 gives "MM/dd/yyyy HH:mm:ss", 6 gives "MM/dd/yyyy", and
        ' 8 or 12 take Case Else.
        Select Case namedformat
            Case 5, 9 : ew_DateFormat = "yyyy/MM/dd"
            Case 6, 10 : ew_DateFormat = "MM/dd/yyyy"
            Case 7, 11 : ew_DateFormat = "dd/MM/yyyy"
            Case Else : Return "yyyy/MM/dd HH:mm:ss"
        End Select
        If namedformat >= 9 Then ew_DateFormat &= " HH:mm:ss"
    End Function

    Public Shared Function ew_FormatDateTime(ByVal value As Object, ByVal namedformat As Integer) As Object
        ' A value that is not a date is returned unchanged, as the same object, so the result is
        ' not always a string. The invariant culture makes each / a literal slash rather than the
        ' culture's date separator.
        If ew_Empty(value) OrElse Not IsDate(value) Then Return value
        Return Convert.ToDateTime(value).ToString(ew_DateFormat(namedformat), Globalization.CultureInfo.InvariantCulture)
    End Function

    ' From the display format back to one the database reads
    Public Shared Function ew_UnformatDateTime(ByVal value As Object, ByVal namedformat As Integer) As Object
        Dim dt As DateTime
        If ew_Empty(value) Then Return value
        ' Two formats are tried: the full format and its date part only, taken before the first
        ' space. For 7 these are the same. A date-only match gets the time 00:00:00 in the
        ' normalized output. Text that matches neither format is returned unchanged.
        If DateTime.TryParseExact(Convert.ToString(value).Trim(), New String() {ew_DateFormat(namedformat), ew_DateFormat(namedformat).Split(" "c)(0)}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dt) Then
            Return dt.ToString("yyyy/MM/dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        End If
        Return value
    End Function

    Public Shared Function ew_CurrentDateTime() As DateTime
        ' This is the server's local time, not UTC.
        Return DateTime.Now
    End Function

    Public Shared Function ew_CurrentPage() As String
        ' The result is the file name of the request path, without the query string. ew_CurrentUrl
        ' returns the raw URL, which includes the query string.
        Return IO.Path.GetFileName(HttpContext.Current.Request.Path)
    End Function

    Public Shared Function ew_CurrentUrl() As String
        Return HttpContext.Current.Request.RawUrl
    End Function

    Public Shared Function ew_GetPageName(ByVal url As String) As String
        ' The URL is cut at its first "?". For example, "a/b/list.aspx?x=1" gives "list.aspx".
        ' Nothing gives "".
        Return IO.Path.GetFileName(Convert.ToString(url).Split("?"c)(0))
    End Function

    Public Shared Function ew_ConvertFullUrl(ByVal url As String) As String
        ' A relative URL is resolved against the current request's URL. For example, "x.aspx"
        ' lands in the same folder, and an absolute URL is kept.
        Return New Uri(HttpContext.Current.Request.Url, url).ToString()
    End Function

    Public Shared Function ew_UploadPathEx(ByVal physical As Boolean, ByVal path As String) As String
        ' At the site root, ApplicationPath is "/", which trims to "", so "uploads/" becomes
        ' "/uploads/". Under "/app" it becomes "/app/uploads/". When physical is True, the URL is
        ' mapped to a disk path with MapPath.
        Dim url As String = HttpContext.Current.Request.ApplicationPath.TrimEnd("/"c) & "/" & path
        If physical Then Return HttpContext.Current.Server.MapPath(url)
        Return url
    End Function

    ' Export to PDF writes no images: there are none to delete
    Public Shared Sub ew_DeleteTmpImages()
    End Sub
End Class
