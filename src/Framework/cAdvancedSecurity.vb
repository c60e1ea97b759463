' Sign-in and user level rights of the site's framework.
Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' The rights are powers of two, so they combine with Or and are tested with And. For example,
    ''' list plus view is 8 + 32 = 40, and all six together make 63.
    ''' </summary>
    Public Const EW_ALLOW_ADD As Integer = 1
    Public Const EW_ALLOW_DELETE As Integer = 2
    Public Const EW_ALLOW_EDIT As Integer = 4
    Public Const EW_ALLOW_LIST As Integer = 8
    Public Const EW_ALLOW_ADMIN As Integer = 16
    Public Const EW_ALLOW_VIEW As Integer = 32
    ''' <summary>
    ''' A user level of -1 marks the administrator. IsAdmin checks for it, and LoadCurrentUserLevel
    ''' then grants every right without a query.
    ''' </summary>
    Public Const EW_USER_LEVEL_ADMIN As Integer = -1
    ''' <summary>
    ''' This string is passed as the key to cTEA.Encrypt when ValidateUser checks a sign-in from the
    ''' cookie.
    ''' </summary>
    Public Const EW_RANDOM_KEY As String = "Travel_System_Centralized_AutoLogin"

    Public Class cAdvancedSecurity
        ''' <summary>
        ''' The value is 0, meaning no rights, until LoadCurrentUserLevel runs. It is held per
        ''' object, not in the session.
        ''' </summary>
        Private CurrentUserLevelPermission As Integer

        Public Sub New(ByVal page As AspNetMakerPage)
        End Sub

        Private Shared Property SessionValue(ByVal name As String) As Object
            Get
                ' Keys get the project name and an underscore, for example
                ' Travel_System_Centralized_Status. This keeps them apart from other session
                ' entries.
                Return ew_Session(EW_PROJECT_NAME & "_" & name)
            End Get
            Set(ByVal v As Object)
                ew_Session(EW_PROJECT_NAME & "_" & name) = v
            End Set
        End Property

        Public Function IsLoggedIn() As Boolean
            ' A user counts as signed in only when Status holds exactly "login". ValidateUser sets
            ' that value.
            Return Convert.ToString(SessionValue("Status")) = "login"
        End Function

        Public ReadOnly Property CurrentUserID() As Object
            Get
                Return SessionValue("Status_UserID")
            End Get
        End Property

        Public ReadOnly Property CurrentUserName() As String
            Get
                Return Convert.ToString(SessionValue("Status_UserName"))
            End Get
        End Property

        Public ReadOnly Property CurrentUserLevel() As Integer
            Get
                ' An unset or non-numeric level reads as 0.
                Return ew_ConvertToInt(SessionValue("Status_UserLevel"))
            End Get
        End Property

        Public Function IsAdmin() As Boolean
            Return IsLoggedIn() AndAlso CurrentUserLevel = EW_USER_LEVEL_ADMIN
        End Function

        ' The URL a visitor asked for before signing in
        Public Sub SaveLastUrl()
            ' RawUrl keeps the query string, so LastUrl can return the visitor to the same page
            ' with the same parameters.
            SessionValue("LastUrl") = HttpContext.Current.Request.RawUrl
        End Sub

        Public ReadOnly Property LastUrl() As String
            Get
                Return Convert.ToString(SessionValue("LastUrl"))
            End Get
        End Property

        ' Signs in with the user's name and password; True if they match a user
        Public Function ValidateUser(ByVal username As String, ByVal password As String, ByVal autologin As Boolean) As Boolean
            ' The user name is sent as a parameter, not pasted into the SQL. Only the first
            ' matching row is read.
            Dim cmd As New SqlCommand("SELECT * FROM [dbo].[Users] WHERE [Username] = @Username")
            cmd.Parameters.AddWithValue("@Username", username)
            Using c As New SqlConnection(cConnection.ConnectionString)
                c.Open()
                cmd.Connection = c
                Using dr As SqlDataReader = cmd.ExecuteReader()
                    ' An unknown user name returns False and leaves the session untouched. Leaving
                    ' through Return inside the Using blocks still disposes the reader and the
                    ' connection.
                    If Not dr.Read() Then Return False
                    Dim dbPassword As String = Convert.ToString(dr("Password"))
                    If autologin Then
                        ' For a cookie sign-in, the value passed in must equal the stored password
                        ' encrypted with EW_RANDOM_KEY. For a normal sign-in, it must equal the
                        ' stored password exactly, with case.
                        If cTEA.Encrypt(dbPassword, EW_RANDOM_KEY) <> password Then Return False
                    ElseIf dbPassword <> password Then
                        Return False
                    End If
                    ' The session values are written only after the password has matched. Once
                    ' Status is "login", IsLoggedIn, CurrentUserID and CurrentUserLevel read the
                    ' values below.
                    SessionValue("Status") = "login"
                    SessionValue("Status_UserName") = dr("Username")
                    SessionValue("Status_UserID") = dr("UserID")
                    SessionValue("Status_UserLevel") = dr("UserLevel")
                End Using
            End Using
            ' User_Validated runs after the connection is closed, and only on success.
            User_Validated()
            Return True
        End Function

        ' Signs in from the cookie that the sign-in page writes when asked to remember
        Public Function AutoLogin() As Boolean
            Dim cookie As HttpCookie = HttpContext.Current.Request.Cookies(EW_PROJECT_NAME)
            ' The cookie must exist and its autologin subkey must hold exactly "autologin". A
            ' missing subkey compares as "", so it returns False.
            If cookie Is Nothing OrElse cookie("autologin") <> "autologin" Then Return False
            Return ValidateUser(cookie("username"), cookie("password"), True)
        End Function

        Public Sub LoadCurrentUserLevel(ByVal table As String)
            ' Rights are reset first, so a visitor who is not signed in keeps no rights left over
            ' from an earlier call.
            CurrentUserLevelPermission = 0
            If Not IsLoggedIn() Then Exit Sub
            If IsAdmin() Then
                ' The administrator receives all six rights, 63, without a database query.
                CurrentUserLevelPermission = EW_ALLOW_ADD Or EW_ALLOW_DELETE Or EW_ALLOW_EDIT Or EW_ALLOW_LIST Or EW_ALLOW_ADMIN Or EW_ALLOW_VIEW
                Exit Sub
            End If
            Dim cmd As New SqlCommand("SELECT [Permission] FROM [dbo].[UserLevelPermissions] WHERE [UserLevelID] = @UserLevelID AND [TableName] = @TableName")
            cmd.Parameters.AddWithValue("@UserLevelID", CurrentUserLevel)
            cmd.Parameters.AddWithValue("@TableName", table)
            Using c As New SqlConnection(cConnection.ConnectionString)
                c.Open()
                cmd.Connection = c
                ' When there is no row for this level and table, ExecuteScalar returns Nothing,
                ' which converts to 0 and grants no rights. Call this for the table before reading
                ' CanAdd and the other rights.
                CurrentUserLevelPermission = ew_ConvertToInt(cmd.ExecuteScalar())
            End Using
        End Sub

        Private Function Allowed(ByVal right As Integer) As Boolean
            ' Every bit of right must be set. For example, with permission 40, right 4 gives 40
            ' And 4 = 0, which is False, while right 8 gives True.
            Return (CurrentUserLevelPermission And right) = right
        End Function

        Public ReadOnly Property CanAdd() As Boolean
            Get
                Return Allowed(EW_ALLOW_ADD)
            End Get
        End Property

        Public ReadOnly Property CanDelete() As Boolean
            Get
                Return Allowed(EW_ALLOW_DELETE)
            End Get
        End Property

        Public ReadOnly Property CanEdit() As Boolean
            Get
                Return Allowed(EW_ALLOW_EDIT)
            End Get
        End Property

        Public ReadOnly Property CanList() As Boolean
            Get
                Return Allowed(EW_ALLOW_LIST)
            End Get
        End Property

        Public ReadOnly Property CanView() As Boolean
            Get
                Return Allowed(EW_ALLOW_VIEW)
            End Get
        End Property

        Public ReadOnly Property CanAdmin() As Boolean
            Get
                Return Allowed(EW_ALLOW_ADMIN)
            End Get
        End Property

        ' The signed-in user's own ID, read again from the database
        Public Sub LoadUserID()
            Dim cmd As New SqlCommand("SELECT [UserID] FROM [dbo].[Users] WHERE [Username] = @Username")
            cmd.Parameters.AddWithValue("@Username", CurrentUserName)
            Using c As New SqlConnection(cConnection.ConnectionString)
                c.Open()
                cmd.Connection = c
                ' If no user has the current name, ExecuteScalar returns Nothing. That Nothing is
                ' stored, and CurrentUserID then reads Nothing.
                SessionValue("Status_UserID") = cmd.ExecuteScalar()
            End Using
        End Sub

        ' Security events
        Public Sub TablePermission_Loading()
        End Sub

        Public Sub TablePermission_Loaded()
        End Sub

        Public Sub UserID_Loading()
        End Sub

        Public Sub UserID_Loaded()
        End Sub

        ''' <summary>
        ''' These event hooks are empty. ValidateUser calls User_Validated after each successful
        ''' sign-in.
        ''' </summary>
        Public Sub User_Validated()
        End Sub
    End Class
End Class
