Imports System.Security.Cryptography
Imports System.Text

Partial Public Class AspNetMaker9_Travel_System_Centralized

    '
    ' Sign-in and rights: users from [dbo].[Users], rights per user level and table from
    ' [dbo].[UserLevelPermissions]; user level -1 is the administrator and may do everything
    '
    Public Class cAdvancedSecurity
        ''' <summary>
        ''' User levels and rights are bit flags: each right is one bit of the stored mask, and the
        ''' Can* properties test one bit each. EW_ALLOW_ALL is 63, the six low bits 1+2+4+8+16+32,
        ''' so it also holds bit 16, which has no constant here. User level -1 gets that full mask
        ''' without a database query.
        ''' </summary>
        Public Const EW_ADMIN_LEVEL As Integer = -1
        Public Const EW_ALLOW_ADD As Integer = 1
        Public Const EW_ALLOW_DELETE As Integer = 2
        Public Const EW_ALLOW_EDIT As Integer = 4
        Public Const EW_ALLOW_LIST As Integer = 8
        Public Const EW_ALLOW_VIEW As Integer = 32
        Public Const EW_ALLOW_ALL As Integer = 63
        Public Const EW_COOKIE_NAME As String = EW_PROJECT_NAME

        ''' <summary>
        ''' Rights mask of the table last passed to LoadCurrentUserLevel. It stays 0 until then, so
        ''' every Can* property reads False before loading.
        ''' </summary>
        Private m_Permission As Integer = 0

        ''' <summary>
        ''' The page argument is not kept: sign-in state lives in the session, and rights live in
        ''' m_Permission.
        ''' </summary>
        Public Sub New(ByVal page As AspNetMakerPage)
        End Sub

        ''' <summary>
        ''' A user is signed in exactly when the session status holds "login", which SignIn writes.
        ''' </summary>
        Public Function IsLoggedIn() As Boolean
            Return ew_SameStr(ew_Session(EW_SESSION_STATUS), "login")
        End Function

        Public ReadOnly Property CurrentUserLevelID() As Integer
            Get
                Return ew_ConvertToInt(ew_Session(EW_SESSION_USER_LEVEL_ID))
            End Get
        End Property

        ' Check user name and password, sign in on success
        Public Function ValidateUser(ByVal usr As String, ByVal pwd As String) As Boolean
            ' An unknown or empty user name gives Nothing, and so does a password that differs
            ' from the stored one by ordinal, case-sensitive comparison. Both return False and
            ' leave the session unchanged.
            Dim user As OrderedDictionary = LoadUser(usr)
            If user Is Nothing OrElse Not String.Equals(Convert.ToString(user("Password")), pwd) Then Return False
            SignIn(user)
            Return True
        End Function

        Private Shared Function LoadUser(ByVal usr As String) As OrderedDictionary
            ' An empty name returns before any query, so ValidateUser, RememberUser and AutoLogin
            ' never look up an empty user.
            If ew_Empty(usr) Then Return Nothing
            Dim params As New OrderedDictionary()
            params("UserName") = usr
            ' The name is passed as the @UserName parameter. If several rows match, only the first
            ' is used.
            Dim rows As ArrayList = Conn.GetRows("SELECT [UserID], [UserName], [Password], [UserLevel] FROM [dbo].[Users] WHERE [UserName] = @UserName", params)
            If rows.Count = 0 Then Return Nothing
            Return CType(rows(0), OrderedDictionary)
        End Function

        Private Sub SignIn(ByVal user As OrderedDictionary)
            ' These four session values are what IsLoggedIn, CurrentUserLevelID and
            ' TablePermission read afterwards.
            ew_Session(EW_SESSION_STATUS) = "login"
            ew_Session(EW_SESSION_USER_NAME) = user("UserName")
            ew_Session(EW_SESSION_USER_ID) = user("UserID")
            ew_Session(EW_SESSION_USER_LEVEL_ID) = user("UserLevel")
        End Sub

        ' The token kept by "remember me": a hash of the user name and the stored password, so
        ' that it stops working when the password changes
        Private Shared Function AutoLoginToken(ByVal user As OrderedDictionary) As String
            ' The token is the SHA-256 of the UTF-8 text "name:password". BitConverter gives
            ' dash-separated uppercase hex pairs; with the dashes removed, that is 64 characters.
            Using sha As SHA256 = SHA256.Create()
                Dim hash As Byte() = sha.ComputeHash(Encoding.UTF8.GetBytes(Convert.ToString(user("UserName")) & ":" & Convert.ToString(user("Password"))))
                Return BitConverter.ToString(hash).Replace("-", "")
            End Using
        End Function

        ' Keep the signed-in user in a cookie for AutoLogin
        Public Sub RememberUser(ByVal usr As String)
            Dim cookie As New HttpCookie(EW_COOKIE_NAME)
            cookie("username") = usr
            ' The token is built from the stored row of usr, so usr must name an existing user.
            cookie("token") = AutoLoginToken(LoadUser(usr))
            ' The cookie lasts 365 days from now. HttpOnly keeps it out of client script.
            cookie.Expires = DateTime.Now.AddDays(365)
            cookie.HttpOnly = True
            HttpContext.Current.Response.Cookies.Add(cookie)
        End Sub

        ' Sign in from the cookie kept by "remember me"
        Public Sub AutoLogin()
            ' With no cookie, nothing happens. Otherwise the user is signed in only if the stored
            ' token equals one recomputed from the current row, so a changed name or password
            ' makes old cookies fail.
            Dim cookie As HttpCookie = HttpContext.Current.Request.Cookies(EW_COOKIE_NAME)
            If cookie Is Nothing Then Exit Sub
            Dim user As OrderedDictionary = LoadUser(cookie("username"))
            If user IsNot Nothing AndAlso ew_SameStr(cookie("token"), AutoLoginToken(user)) Then SignIn(user)
        End Sub

        Public Sub SaveLastUrl()
            ' RawUrl keeps the path and query string, which LastUrl reads back.
            ew_Session(EW_SESSION_LAST_URL) = HttpContext.Current.Request.RawUrl
        End Sub

        Public ReadOnly Property LastUrl() As String
            Get
                Return Convert.ToString(ew_Session(EW_SESSION_LAST_URL))
            End Get
        End Property

        ' Rights of the current user level on a table
        Private Function TablePermission(ByVal table As String) As Integer
            ' The order of checks matters: a visitor who is not signed in gets 0, the admin level
            ' gets 63, and any other level reads Permission for its (level, table) pair. For
            ' example, Permission 40 = 32+8 gives CanView and CanList but not add, edit or delete.
            If Not IsLoggedIn() Then Return 0
            If CurrentUserLevelID = EW_ADMIN_LEVEL Then Return EW_ALLOW_ALL
            Dim params As New OrderedDictionary()
            params("UserLevelID") = CurrentUserLevelID
            params("TableName") = table
            Return ew_ConvertToInt(Conn.ExecuteScalar("SELECT [Permission] FROM [dbo].[UserLevelPermissions] WHERE [UserLevelID] = @UserLevelID AND [TableName] = @TableName", params))
        End Function

        Public Sub LoadCurrentUserLevel(ByVal table As String)
            ' Must run before any Can* property is read; LoadSecurity calls it with the page's
            ' table.
            m_Permission = TablePermission(table)
        End Sub

        Public ReadOnly Property CanAdd() As Boolean
            Get
                Return (m_Permission And EW_ALLOW_ADD) <> 0
            End Get
        End Property

        Public ReadOnly Property CanDelete() As Boolean
            Get
                Return (m_Permission And EW_ALLOW_DELETE) <> 0
            End Get
        End Property

        Public ReadOnly Property CanEdit() As Boolean
            Get
                Return (m_Permission And EW_ALLOW_EDIT) <> 0
            End Get
        End Property

        Public ReadOnly Property CanList() As Boolean
            Get
                Return (m_Permission And EW_ALLOW_LIST) <> 0
            End Get
        End Property

        Public ReadOnly Property CanView() As Boolean
            Get
                Return (m_Permission And EW_ALLOW_VIEW) <> 0
            End Get
        End Property

        ''' <summary>
        ''' Unlike CanAdd, this runs a fresh query for any table, independent of the mask loaded for
        ''' the page.
        ''' </summary>
        Public Function AllowAdd(ByVal table As String) As Boolean
            Return (TablePermission(table) And EW_ALLOW_ADD) <> 0
        End Function

        ' Load the ID of the signed-in user: SignIn already keeps it in the session
        Public Sub LoadUserID()
        End Sub

        ' Table Permission Loading event
        Public Sub TablePermission_Loading()
        End Sub

        ' Table Permission Loaded event
        Public Sub TablePermission_Loaded()
        End Sub

        ' User ID Loading event
        Public Sub UserID_Loading()
        End Sub

        ' User ID Loaded event
        Public Sub UserID_Loaded()
        End Sub
    End Class

End Class
