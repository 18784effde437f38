'
' Sign-in page
'
Partial Class login
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Set in Page_Load and disposed in Page_Unload, which checks it for Nothing in case Page_Load
    ''' stopped before the object was created.
    ''' </summary>
    Public login_page As clogin

    '
    '  Page Load event
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' There is no Page_Init and no rights check here, so a user who is not signed in can open
        ' this page; the constructor itself creates Security and ObjForm.
        login_page = New clogin(Me)
        CurrentPage = login_page
        Response.Buffer = True

        ' Write page header
        ew_Header(False)
        login_page.Page_Main()
    End Sub

    '
    '  Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If login_page IsNot Nothing Then login_page.Dispose()
    End Sub

    '
    ' Page class
    '
    Public Class clogin
        Inherits AspNetMakerPage
        Implements IDisposable

        ''' <summary>
        ''' Username keeps the posted user name so the form can show it again after a failed
        ''' attempt. Message holds the phrase of the error and stays empty when nothing was posted.
        ''' </summary>
        Public Username As String = ""
        Public Message As String = ""

        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "login"
            m_PageObjName = "login_page"
            m_PageObjTypeName = "clogin"
            If Language Is Nothing Then Language = New cLanguage(Me)
            If Conn Is Nothing Then Conn = New cConnection()
            ' Security is always created anew here, while Language and Conn are created only when
            ' the request has none yet.
            Security = New cAdvancedSecurity(Me)
            ObjForm = New cFormObj
        End Sub

        Overloads Sub Dispose() Implements IDisposable.Dispose
            ' Disposing only closes the connection, because an empty URL never redirects.
            Page_Terminate("")
        End Sub

        Sub Page_Terminate(ByVal url As String)
            ' The connection is closed before the redirect because Response.Redirect(url) ends the
            ' response, so no line after it runs.
            Conn.Dispose()
            If ew_NotEmpty(url) Then
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        '
        ' Page main: check the posted user name and password; on success go back to the page
        ' that sent the user here
        '
        Sub Page_Main()
            ' Without a posted username field the blank form is shown. A field that is present but
            ' empty goes on and gets the EnterUid message.
            If Not ObjForm.HasValue("username") Then Exit Sub
            Username = ObjForm.GetValue("username")
            Dim sPassword As String = ObjForm.GetValue("password")
            If ew_Empty(Username) Then
                Message = Language.Phrase("EnterUid")
            ElseIf ew_Empty(sPassword) Then
                Message = Language.Phrase("EnterPwd")
            ElseIf Security.ValidateUser(Username, sPassword) Then
                If ObjForm.GetValue("rememberme") <> "" Then Security.RememberUser(Username)
                Dim sLastUrl As String = Security.LastUrl
                ' An empty LastUrl falls back to the CompanyVideosType list. The add page calls
                ' Security.SaveLastUrl before it turns away a user without add right.
                If ew_Empty(sLastUrl) Then sLastUrl = "CompanyVideosTypelist.aspx"
                Page_Terminate(sLastUrl)
            Else
                Message = Language.Phrase("InvalidUidPwd")
            End If
        End Sub
    End Class

End Class
