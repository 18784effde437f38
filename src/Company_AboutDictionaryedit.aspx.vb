' Serves the edit form for one Company_AboutDictionary row, chosen by the DictionaryID
' query-string value. Page_Load builds the inner page object, and its Page_Init checks login and
' edit rights, redirecting to login.aspx or the list page when they fail. Page_Main then reads the
' key and master-table parameters. On a post carrying a_edit it validates the form and updates
' through EditRow; otherwise it loads the row for display. Either way the record ends up rendered
' as an edit row. Messages live in session keys so they survive the redirect that Page_Terminate
' performs, and Page_Terminate also closes the connection and the table objects.
Imports System.Collections.Specialized
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Web

Partial Public Class Company_AboutDictionaryedit
    Inherits AspNetMaker9_Travel_System_Centralized
    ''' <summary>
    ''' Per-request page object. Page_Load creates it and Page_Unload disposes it; it stays Nothing
    ''' if construction never happened.
    ''' </summary>
    Public Company_AboutDictionary_edit As cCompany_AboutDictionary_edit

    '
    '  Page Load event.
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The order matters here. The constructor registers the table objects and connection, then
        ' CurrentPage is set, then Page_Init runs its security checks. Those checks may redirect
        ' before any header is written.
        Company_AboutDictionary_edit = New cCompany_AboutDictionary_edit(Me)
        CurrentPage = Company_AboutDictionary_edit
        Company_AboutDictionary_edit.Page_Init()
        ' Buffering keeps output in memory, so the Response.Clear in Page_Terminate can discard
        ' anything already written before a redirect.
        Response.Buffer = True

        ' Write page header
        ew_Header(False)

        ' Page Load event
        Company_AboutDictionary_edit.Page_Main()
    End Sub

    '
    '  Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Nothing check covers requests where Page_Load failed before the page object was
        ' assigned.
        If Company_AboutDictionary_edit IsNot Nothing Then
            Company_AboutDictionary_edit.Dispose()
        End If
    End Sub

    '
    ' Page class
    '
    Public Class cCompany_AboutDictionary_edit
        Inherits AspNetMakerPage
        Implements IDisposable

        ''' <summary>
        ''' Scratch state for RenderRow's lookup queries. Each lookup overwrites sFilterWrk, sSqlWrk
        ''' and sWhereWrk before use, so their values carry nothing from one field to the next.
        ''' </summary>
        Private RsWrk As ArrayList
        ''' <summary>
        ''' Holds the reader from Conn.GetTempDataReader during a lookup. Each lookup releases it
        ''' through Conn.CloseTempDataReader rather than closing it directly.
        ''' </summary>
        Private drWrk As DbDataReader
        Private sSqlWrk As String
        Private sWhereWrk As String
        Private sFilterWrk As String
        Private arwrk As String()
        Private alwrk As ArrayList
        Private odwrk As OrderedDictionary
        Private armultiwrk As String()

        ' Page header / footer
        Public PageHeader As String = ""
        ''' <summary>
        ''' Both strings default to empty, and ShowPageHeader/ShowPageFooter write a paragraph only
        ''' when the text is still non-empty after their hooks run.
        ''' </summary>
        Public PageFooter As String = ""

        ' Master/detail filters
        Public DbMasterFilter As String
        ''' <summary>
        ''' Filled at the end of SetUpMasterParms from the table object's MasterFilter and
        ''' DetailFilter, whether or not a master table was named in the query string.
        ''' </summary>
        Public DbDetailFilter As String

        ' Message
        Public Property Message() As String
            Get
                ' Reads the general message straight from session, so a message set before a
                ' redirect is still visible on the next request.
                Return CStr(ew_Session("Travel_System_Centralized_Message"))
            End Get
            Set(Value As String)
                ' The setter appends rather than replaces. Convert.ToString turns a missing
                ' session entry into "", ew_AddMessage joins the new text onto it, and the result
                ' is written back. Repeated sets therefore pile up until ShowMessage clears the
                ' key.
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(sMessage, Value)
                ew_Session("Travel_System_Centralized_Message") = sMessage
            End Set
        End Property

        ' Failure message
        Public Property FailureMessage() As String
            Get
                ' Same session pattern as Message, under the failure key. ValidateForm errors,
                ' load failures and update exceptions all land here.
                Return CStr(ew_Session("Travel_System_Centralized_Failure_Message"))
            End Get
            Set(Value As String)
                ' Appends to the failure text already in session, so for example a cancel message
                ' and an earlier failure both stay until shown.
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ew_AddMessage(sMessage, Value)
                ew_Session("Travel_System_Centralized_Failure_Message") = sMessage
            End Set
        End Property

        ' Success message
        Public Property SuccessMessage() As String
            Get
                ' Success text lives under its own session key, so it can outlast the redirect
                ' after a successful update.
                Return CStr(ew_Session("Travel_System_Centralized_Success_Message"))
            End Get
            Set(Value As String)
                ' Appends to any pending success text in the same way the other two setters do.
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ew_AddMessage(sMessage, Value)
                ew_Session("Travel_System_Centralized_Success_Message") = sMessage
            End Set
        End Property

        ' Show message
        Public Sub ShowMessage()
            ' Each of the three kinds goes through the same steps. The stored text is read, passed
            ' ByRef to the Message_Showing hook with a type tag, written with its own CSS class,
            ' and then its session key is emptied so it shows once.
            Dim sMessage As String = Message
            Message_Showing(sMessage, "")
            ' If the hook blanks the text, nothing is written and the session entry is left in
            ' place.
            If ew_NotEmpty(sMessage) Then
                ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
                ew_Session("Travel_System_Centralized_Message") = "" ' Clear message
            End If
            ' The success message uses the "success" tag and the ewSuccessMessage class; the
            ' failure message below uses "failure" and ewErrorMessage.
            Dim sSuccessMessage As String = SuccessMessage
            Message_Showing(sSuccessMessage, "success")
            If ew_NotEmpty(sSuccessMessage) Then
                ew_Write("<p class=""ewSuccessMessage"">" & sSuccessMessage & "</p>")
                ew_Session("Travel_System_Centralized_Success_Message") = "" ' Clear message
            End If
            Dim sFailureMessage As String = FailureMessage
            Message_Showing(sFailureMessage, "failure")
            If ew_NotEmpty(sFailureMessage) Then
                ew_Write("<p class=""ewErrorMessage"">" & sFailureMessage & "</p>")
                ew_Session("Travel_System_Centralized_Failure_Message") = "" ' Clear message
            End If
        End Sub

        ' Page URL
        Public ReadOnly Property PageUrl() As String
            Get
                ' The result always ends in "?" or "&", so callers can append name=value pairs
                ' directly. With tokens on it becomes the current page plus "?t=", the table's
                ' TableVar and "&".
                Dim sUrl As String = ew_CurrentPage() & "?"
                ' The t token ties the URL to this table; IsPageRequest checks the same name.
                If Company_AboutDictionary.UseTokenInUrl Then sUrl = sUrl & "t=" & Company_AboutDictionary.TableVar & "&" ' Add page token
                Return sUrl
            End Get
        End Property

        ' Show Page Header
        Public Sub ShowPageHeader()
            ' Page_DataRendering can rewrite the header ByRef before the emptiness test decides
            ' whether anything is written.
            Dim sHeader As String = PageHeader
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>") ' Header exists, display
        End Sub

        ' Show Page Footer
        Public Sub ShowPageFooter()
            ' The footer follows the same pattern as the header, with the Page_DataRendered hook.
            Dim sFooter As String = PageFooter
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>") ' Footer exists, display
        End Sub

        ' Validate page request
        Public Function IsPageRequest() As Boolean
            ' Without tokens every request counts as valid. With tokens the form's t is checked
            ' first, and a non-empty query-string t then overrides that result. When neither is
            ' present the function returns False.
            If Company_AboutDictionary.UseTokenInUrl Then
                Dim c As Boolean = False
                If ObjForm IsNot Nothing Then
                    c = (Company_AboutDictionary.TableVar = ObjForm.GetValue("t"))
                End If
                ' The query-string test runs second, so when both sources carry t the query-string
                ' comparison decides the outcome.
                If ew_Get("t") <> "" Then
                    c = (Company_AboutDictionary.TableVar = ew_Get("t"))
                End If
                Return c
            Else
                Return True
            End If
        End Function

        ' ASP.NET page object
        Public ReadOnly Property AspNetPage() As Company_AboutDictionaryedit
            Get
                ' m_ParentPage is the page passed to the constructor; this casts it back to the
                ' concrete page type.
                Return CType(m_ParentPage, Company_AboutDictionaryedit)
            End Get
        End Property

        ' Table object (Company_AboutDictionary)
        Public Property Company_AboutDictionary() As cCompany_AboutDictionary
            Get
                ' The table objects belong to the parent page rather than this object. The
                ' constructor creates them only when missing, and Page_Terminate disposes them.
                Return ParentPage.Company_AboutDictionary
            End Get
            Set(ByVal v As cCompany_AboutDictionary)
                ParentPage.Company_AboutDictionary = v
            End Set
        End Property

        ' Table object (Company_About)
        Public Property Company_About() As cCompany_About
            Get
                ' Company_About is the master table; SetUpMasterParms writes its AboutID from the
                ' query string.
                Return ParentPage.Company_About
            End Get
            Set(ByVal v As cCompany_About)
                ParentPage.Company_About = v
            End Set
        End Property

        ' Table object (Users)
        Public Property Users() As cUsers
            Get
                ' Users backs the FullName lookups for UserID_Add and UserID_Edit in RenderRow.
                Return ParentPage.Users
            End Get
            Set(ByVal v As cUsers)
                ParentPage.Users = v
            End Set
        End Property

        '
        ' Page class constructor
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            ' APage is stored first because the Company_AboutDictionary, Company_About and Users
            ' properties read and write through ParentPage.
            m_ParentPage = APage ' Save parent
            m_Page = Me
            ' m_PageID "edit" identifies this page type to the shared base class.
            m_PageID = "edit"
            m_PageObjName = "Company_AboutDictionary_edit"
            m_PageObjTypeName = "cCompany_AboutDictionary_edit"

            ' Initialize
            If Language Is Nothing Then
                ' Reuses an existing language object if one is already set up.
                Language = New cLanguage(Me)
            End If

            ' Table object (Company_AboutDictionary)
            If Company_AboutDictionary Is Nothing Then
                ' Each table object is created only when the property still returns Nothing, so
                ' objects already on the parent page are reused.
                Company_AboutDictionary = New cCompany_AboutDictionary(Me)
            End If

            ' Table object (Company_About)
            If Company_About Is Nothing Then
                Company_About = New cCompany_About(Me)
            End If

            ' Table object (Users)
            If Users Is Nothing Then
                Users = New cUsers(Me)
            End If

            ' Table name (for backward compatibility)
            m_TableName = "Company_AboutDictionary"
            ' m_Table and CurrentTable point at the same object as Company_AboutDictionary, so
            ' base-class code operates on this table.
            m_Table = Company_AboutDictionary
            CurrentTable = Company_AboutDictionary

            ' Open connection
            If Conn Is Nothing Then
                ' A connection is opened only if none exists. Page_Terminate disposes it.
                Conn = New cConnection()
            End If
        End Sub

        '
        ' Page initialize
        '
        Sub Page_Init()
            ' Security
            Security = New cAdvancedSecurity(Me)
            ' Auto-login is tried first, so a user it signs in passes the check on the next line.
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                ' The URL is saved before the redirect, presumably for return after login;
                ' Page_Terminate then redirects, and the redirect ends the request.
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            Security.TablePermission_Loading()
            ' Permissions are loaded for this table's name. They must be in place before the
            ' CanEdit check below.
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            ' Login is checked again after permission loading, since the permission step can
            ' change the session state.
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            ' A signed-in user without edit rights is sent to the list page instead of login.
            If Not Security.CanEdit Then
                Security.SaveLastUrl()
                Page_Terminate("Company_AboutDictionarylist.aspx")
            End If
            Security.UserID_Loading()
            ' The user ID is loaded only for signed-in users. UserID_Loading and UserID_Loaded
            ' wrap it either way.
            If Security.IsLoggedIn() Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' Create form object
            ObjForm = New cFormObj

            ' Call Page Loading event
            ParentPage.Page_Loading()

            ' Call Page Load event
            Page_Load()
        End Sub

        '
        ' Page terminate
        '
        Overloads Sub Dispose() Implements IDisposable.Dispose
            ' Page Unload event
            Page_Terminate("")
        End Sub

        ''' <summary>
        ''' Teardown runs in a fixed order: page and global unload hooks, the redirect hook, then
        ''' connection and table-object disposal, then the optional redirect. Dispose calls this
        ''' with an empty url, which skips the redirect.
        ''' </summary>
        Sub Page_Terminate(ByVal url As String)

            ' Page unload event
            Page_Unload()

            ' Global page unloaded event (in userfn.vb)
            ParentPage.Page_Unloaded()

            ' Page Redirecting event
            Page_Redirecting(url)

            ' Close connection
            Conn.Dispose()

            ' Close recordsets
            Company_AboutDictionary.Dispose()

            ' Close recordsets
            Company_About.Dispose()

            ' Close recordsets
            Users.Dispose()

            ' Go to URL if specified
            If ew_NotEmpty(url) Then
                ' Clear only discards buffered output, which works because Page_Load set
                ' Response.Buffer. Because url is passed ByRef to Page_Redirecting, a hook can
                ' change the target here.
                HttpContext.Current.Response.Clear()
                ' Response.Redirect with one argument ends the response, so code after a
                ' Page_Terminate call with a URL does not run.
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        '
        ' Page main
        '
        Sub Page_Main()
            ' Filled only on a successful update, from the table object's ReturnUrl.
            Dim sReturnUrl As String

            ' Load key from QueryString
            If ew_Get("DictionaryID") <> "" Then Company_AboutDictionary.DictionaryID.QueryStringValue = ew_Get("DictionaryID")

            ' Set up master/detail parameters
            SetUpMasterParms()

            ' Process form if post back
            If ObjForm.GetValue("a_edit") <> "" Then
                ' The hidden a_edit field carries the action. "U" triggers an update; any other
                ' value matches no Case below and the page just renders.
                Company_AboutDictionary.CurrentAction = ObjForm.GetValue("a_edit") ' Get form action
                ' Posted values must be loaded before ValidateForm, which checks FormValue.
                LoadFormValues() ' Get form values
                If Not ValidateForm() Then
                    ' Clearing the action means neither Case runs, so a form with errors is
                    ' re-rendered rather than saved.
                    Company_AboutDictionary.CurrentAction = "" ' Form error, reset action
                    ' gsFormError was built by ValidateForm; the setter appends it to the session
                    ' failure text.
                    FailureMessage = gsFormError
                    Company_AboutDictionary.EventCancelled = True
                    ' Reloads the stored row and then overlays the posted values, so the user sees
                    ' what they typed together with the error.
                    RestoreFormValues()
                End If
            Else
                ' A plain GET displays the record.
                Company_AboutDictionary.CurrentAction = "I" ' Default action is display
            End If

            ' Check if valid key
            If ew_Empty(Company_AboutDictionary.DictionaryID.CurrentValue) Then
                ' This runs after form processing, so the key can come from the query string or
                ' from the posted x_DictionaryID. An empty key sends the user back to the list.
                Page_Terminate("Company_AboutDictionarylist.aspx") ' Invalid key, return to list
            End If

            ' Perform action
            Select Case Company_AboutDictionary.CurrentAction
                ' A missing row or any load error both return False from LoadRow.
                Case "I" ' Get a record to display
                    If Not LoadRow() Then ' Load row values
                        FailureMessage = Language.Phrase("NoRecord") ' Set no record message
                        ' Page_Terminate redirects and the request ends here, so the failure
                        ' message is what the list page receives.
                        Page_Terminate("Company_AboutDictionarylist.aspx") ' Return to list
                    End If
                Case "U" ' Update
                    ' The flag is set before EditRow, so table code running during the update can
                    ' see it.
                    Company_AboutDictionary.SendEmail = True ' Send email on update success
                    If EditRow() Then ' Update record based on key
                        ' The success message sits in session until the next ShowMessage, which
                        ' survives the redirect that follows.
                        SuccessMessage = Language.Phrase("UpdateSuccess") ' Update success
                        sReturnUrl = Company_AboutDictionary.ReturnUrl
                        ' Page_Terminate ends the request here on success; rendering below runs
                        ' only for display or failed updates.
                        Page_Terminate(sReturnUrl) ' Return to caller
                    Else
                        ' The failure message was already set inside EditRow.
                        Company_AboutDictionary.EventCancelled = True ' Event cancelled
                        ' The posted values go back into the form, so a failed update keeps the
                        ' user's input.
                        RestoreFormValues() ' Restore form values if update failed
                    End If
            End Select

            ' Render the record
            Company_AboutDictionary.RowType = 3 ' Render as Edit
            ' Attributes are reset after RowType is set to 3, so RenderRow takes its edit branch
            ' with clean attributes.
            Company_AboutDictionary.ResetAttrs()
            ' RenderRow turns the current values into view or edit values for the markup.
            RenderRow()
        End Sub

        ' Get upload files
        Sub GetUploadFiles()
            ' Get upload data
            Dim index As Integer = ObjForm.Index
            ' The form index is switched to 0 only to read a_confirm.
            ObjForm.Index = 0
            ' The saved index is restored on the next line, so callers stepping through form rows
            ' are not disturbed.
            Dim bCurPage As Boolean = ew_NotEmpty(ObjForm.GetValue("a_confirm"))
            ' Restore form index
            ObjForm.Index = index
        End Sub

        '
        ' Load form values
        '
        Sub LoadFormValues()

            ' Load from form
            If Not Company_AboutDictionary.AboutID.FldIsDetailKey Then
                ' Fields flagged as detail keys keep their master-supplied value and are not
                ' overwritten from the form. Every posted field name is the field name with an
                ' "x_" prefix.
                Company_AboutDictionary.AboutID.FormValue = ObjForm.GetValue("x_AboutID")
            End If
            If Not Company_AboutDictionary.LanguageID.FldIsDetailKey Then
                Company_AboutDictionary.LanguageID.FormValue = ObjForm.GetValue("x_LanguageID")
            End If
            If Not Company_AboutDictionary.Title.FldIsDetailKey Then
                Company_AboutDictionary.Title.FormValue = ObjForm.GetValue("x_Title")
            End If
            If Not Company_AboutDictionary.Description.FldIsDetailKey Then
                Company_AboutDictionary.Description.FormValue = ObjForm.GetValue("x_Description")
            End If
            If Not Company_AboutDictionary.UserID_Add.FldIsDetailKey Then
                Company_AboutDictionary.UserID_Add.FormValue = ObjForm.GetValue("x_UserID_Add")
            End If
            If Not Company_AboutDictionary.Date_Add.FldIsDetailKey Then
                Company_AboutDictionary.Date_Add.FormValue = ObjForm.GetValue("x_Date_Add")
                ' Dates are converted back from display format 11, the same code RenderRow uses to
                ' format them, and only when the field was actually posted.
                If ObjForm.HasValue("x_Date_Add") Then Company_AboutDictionary.Date_Add.CurrentValue = ew_UnformatDateTime(Company_AboutDictionary.Date_Add.CurrentValue, 11)
            End If
            If Not Company_AboutDictionary.UserID_Edit.FldIsDetailKey Then
                Company_AboutDictionary.UserID_Edit.FormValue = ObjForm.GetValue("x_UserID_Edit")
            End If
            If Not Company_AboutDictionary.Date_Edit.FldIsDetailKey Then
                Company_AboutDictionary.Date_Edit.FormValue = ObjForm.GetValue("x_Date_Edit")
                ' The same format-11 conversion as Date_Add, for the posted edit date.
                If ObjForm.HasValue("x_Date_Edit") Then Company_AboutDictionary.Date_Edit.CurrentValue = ew_UnformatDateTime(Company_AboutDictionary.Date_Edit.CurrentValue, 11)
            End If
            If Not Company_AboutDictionary.DictionaryID.FldIsDetailKey Then
                ' Loading the key from the form lets a post without DictionaryID in the query
                ' string still pass the empty-key check in Page_Main.
                Company_AboutDictionary.DictionaryID.FormValue = ObjForm.GetValue("x_DictionaryID")
            End If
        End Sub

        '
        ' Restore form values
        ' 
        Sub RestoreFormValues()
            ' The database row is loaded first, so the overlay below replaces it with the posted
            ' values field by field.
            LoadRow()
            ' Unlike LoadFormValues, this overlay ignores FldIsDetailKey and copies every
            ' FormValue into CurrentValue.
            Company_AboutDictionary.AboutID.CurrentValue = Company_AboutDictionary.AboutID.FormValue
            Company_AboutDictionary.LanguageID.CurrentValue = Company_AboutDictionary.LanguageID.FormValue
            Company_AboutDictionary.Title.CurrentValue = Company_AboutDictionary.Title.FormValue
            Company_AboutDictionary.Description.CurrentValue = Company_AboutDictionary.Description.FormValue
            Company_AboutDictionary.UserID_Add.CurrentValue = Company_AboutDictionary.UserID_Add.FormValue
            Company_AboutDictionary.Date_Add.CurrentValue = Company_AboutDictionary.Date_Add.FormValue
            ' FormValue holds the posted display text, so the date is converted again with format
            ' 11 after being copied.
            Company_AboutDictionary.Date_Add.CurrentValue = ew_UnformatDateTime(Company_AboutDictionary.Date_Add.CurrentValue, 11)
            Company_AboutDictionary.UserID_Edit.CurrentValue = Company_AboutDictionary.UserID_Edit.FormValue
            Company_AboutDictionary.Date_Edit.CurrentValue = Company_AboutDictionary.Date_Edit.FormValue
            ' The edit date gets the same format-11 conversion as Date_Add.
            Company_AboutDictionary.Date_Edit.CurrentValue = ew_UnformatDateTime(Company_AboutDictionary.Date_Edit.CurrentValue, 11)
            Company_AboutDictionary.DictionaryID.CurrentValue = Company_AboutDictionary.DictionaryID.FormValue
        End Sub

        '
        ' Load row
        '
        Function LoadRow() As Boolean
            ' Key selection flows through these steps. KeyFilter is built from the key field,
            ' Row_Selecting may rewrite it ByRef, and setting CurrentFilter makes the table's SQL
            ' property select that row.
            Dim dr As SqlDataReader = Nothing
            Dim sFilter As String = Company_AboutDictionary.KeyFilter

            ' Call Row Selecting event
            Company_AboutDictionary.Row_Selecting(sFilter)

            ' Load SQL based on filter
            Company_AboutDictionary.CurrentFilter = sFilter
            ' SQL is read after CurrentFilter is set, so it contains the filter.
            Dim sSql As String = Company_AboutDictionary.SQL
            Try
                ' Any exception from the query or the read falls to Catch and returns False, so a
                ' caller cannot tell an error from a missing row.
                dr = Conn.GetTempDataReader(sSql)
                If Not dr.Read() Then
                    ' Zero matching rows means False; only the first matching row is used.
                    Return False
                End If
                LoadRowValues(dr) ' Load row values
                Return True
            Catch
                Return False
            Finally
                ' The temporary reader is closed on every path, including the early Return inside
                ' Try.
                Conn.CloseTempDataReader()
            End Try
        End Function

        ' Load row values from recordset
        Sub LoadRowValues(ByRef dr As SqlDataReader)
            ' A Nothing reader leaves every field untouched.
            If dr Is Nothing Then Exit Sub
            ' The current record is copied into a dictionary keyed by column name before any field
            ' is set.
            Dim arRow As OrderedDictionary = Conn.GetRow(dr)

            ' Call Row Selected event
            Company_AboutDictionary.Row_Selected(arRow)
            ' Row_Selected runs before these assignments, so a change it makes to arRow is what
            ' the fields receive.
            Company_AboutDictionary.DictionaryID.DbValue = arRow("DictionaryID")
            Company_AboutDictionary.AboutID.DbValue = arRow("AboutID")
            Company_AboutDictionary.LanguageID.DbValue = arRow("LanguageID")
            Company_AboutDictionary.Title.DbValue = arRow("Title")
            Company_AboutDictionary.Description.DbValue = arRow("Description")
            Company_AboutDictionary.UserID_Add.DbValue = arRow("UserID_Add")
            Company_AboutDictionary.Date_Add.DbValue = arRow("Date_Add")
            Company_AboutDictionary.UserID_Edit.DbValue = arRow("UserID_Edit")
            Company_AboutDictionary.Date_Edit.DbValue = arRow("Date_Edit")
        End Sub

        ' Render row values based on field settings
        Sub RenderRow()

            ' Call Row_Rendering event
            Company_AboutDictionary.Row_Rendering()

            '
            ' Render view codes
            '

            If Company_AboutDictionary.RowType = 1 Then ' View row

                ' AboutID
                If ew_NotEmpty(Company_AboutDictionary.AboutID.CurrentValue) Then
                    ' In the view branch, the lookup value passes through ew_AdjustSql and is
                    ' written into the filter text directly.
                    sFilterWrk = "[AboutID] = " & ew_AdjustSql(Company_AboutDictionary.AboutID.CurrentValue) & ""
                    ' The Company_About lookup shows Title_Unused in place of the stored AboutID.
                    sSqlWrk = "SELECT [Title_Unused] FROM [dbo].[Company_About]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    ' With an empty start, sWhereWrk is just the bracketed filter. For AboutID 5
                    ' the query becomes SELECT [Title_Unused] FROM [dbo].[Company_About] WHERE
                    ' ([AboutID] = 5).
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    ' When a row is found, the lookup text is shown; otherwise the raw ID is
                    ' shown.
                    If drWrk.Read() Then
                        Company_AboutDictionary.AboutID.ViewValue = drWrk("Title_Unused")
                    Else
                        Company_AboutDictionary.AboutID.ViewValue = Company_AboutDictionary.AboutID.CurrentValue
                    End If
                    ' The temporary reader is closed before the next lookup opens another.
                    Conn.CloseTempDataReader()
                Else
                    ' An empty AboutID shows as DBNull rather than running a lookup.
                    Company_AboutDictionary.AboutID.ViewValue = DBNull.Value
                End If
                Company_AboutDictionary.AboutID.ViewCustomAttributes = ""

                ' LanguageID
                If ew_NotEmpty(Company_AboutDictionary.LanguageID.CurrentValue) Then
                    ' LanguageID is resolved to LanguageName from the Language table in the same
                    ' way.
                    sFilterWrk = "[LanguageID] = " & ew_AdjustSql(Company_AboutDictionary.LanguageID.CurrentValue) & ""
                    sSqlWrk = "SELECT [LanguageName] FROM [dbo].[Language]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    ' The ORDER BY is appended after the WHERE. For LanguageID 2 the query ends
                    ' WHERE ([LanguageID] = 2) ORDER BY [LanguageName] Asc.
                    sSqlWrk = sSqlWrk & " ORDER BY [LanguageName] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    ' A missing language row falls back to showing the raw LanguageID.
                    If drWrk.Read() Then
                        Company_AboutDictionary.LanguageID.ViewValue = drWrk("LanguageName")
                    Else
                        Company_AboutDictionary.LanguageID.ViewValue = Company_AboutDictionary.LanguageID.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    Company_AboutDictionary.LanguageID.ViewValue = DBNull.Value
                End If
                Company_AboutDictionary.LanguageID.ViewCustomAttributes = ""

                ' Title
                Company_AboutDictionary.Title.ViewValue = Company_AboutDictionary.Title.CurrentValue
                Company_AboutDictionary.Title.ViewCustomAttributes = ""

                ' Description
                Company_AboutDictionary.Description.ViewValue = Company_AboutDictionary.Description.CurrentValue
                Company_AboutDictionary.Description.ViewCustomAttributes = ""

                ' UserID_Add
                If ew_NotEmpty(Company_AboutDictionary.UserID_Add.CurrentValue) Then
                    ' Both user columns are matched against [UserID] in Users and shown as
                    ' FullName.
                    sFilterWrk = "[UserID] = " & ew_AdjustSql(Company_AboutDictionary.UserID_Add.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        Company_AboutDictionary.UserID_Add.ViewValue = drWrk("FullName")
                    Else
                        Company_AboutDictionary.UserID_Add.ViewValue = Company_AboutDictionary.UserID_Add.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    Company_AboutDictionary.UserID_Add.ViewValue = DBNull.Value
                End If
                Company_AboutDictionary.UserID_Add.ViewCustomAttributes = ""

                ' Date_Add
                Company_AboutDictionary.Date_Add.ViewValue = Company_AboutDictionary.Date_Add.CurrentValue
                ' View format 11 matches the unformat code in LoadFormValues and
                ' RestoreFormValues, so displayed and posted dates agree.
                Company_AboutDictionary.Date_Add.ViewValue = ew_FormatDateTime(Company_AboutDictionary.Date_Add.ViewValue, 11)
                Company_AboutDictionary.Date_Add.ViewCustomAttributes = ""

                ' UserID_Edit
                If ew_NotEmpty(Company_AboutDictionary.UserID_Edit.CurrentValue) Then
                    ' Same Users lookup as UserID_Add, for the user who last edited the row.
                    sFilterWrk = "[UserID] = " & ew_AdjustSql(Company_AboutDictionary.UserID_Edit.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read() Then
                        Company_AboutDictionary.UserID_Edit.ViewValue = drWrk("FullName")
                    Else
                        Company_AboutDictionary.UserID_Edit.ViewValue = Company_AboutDictionary.UserID_Edit.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    Company_AboutDictionary.UserID_Edit.ViewValue = DBNull.Value
                End If
                Company_AboutDictionary.UserID_Edit.ViewCustomAttributes = ""

                ' Date_Edit
                Company_AboutDictionary.Date_Edit.ViewValue = Company_AboutDictionary.Date_Edit.CurrentValue
                ' The edit date is shown with the same format 11.
                Company_AboutDictionary.Date_Edit.ViewValue = ew_FormatDateTime(Company_AboutDictionary.Date_Edit.ViewValue, 11)
                Company_AboutDictionary.Date_Edit.ViewCustomAttributes = ""

                ' AboutID
                Company_AboutDictionary.AboutID.LinkCustomAttributes = ""
                ' In view mode no field links anywhere; each field's href and tooltip are emptied.
                Company_AboutDictionary.AboutID.HrefValue = ""
                Company_AboutDictionary.AboutID.TooltipValue = ""

                ' LanguageID
                Company_AboutDictionary.LanguageID.LinkCustomAttributes = ""
                Company_AboutDictionary.LanguageID.HrefValue = ""
                Company_AboutDictionary.LanguageID.TooltipValue = ""

                ' Title
                Company_AboutDictionary.Title.LinkCustomAttributes = ""
                Company_AboutDictionary.Title.HrefValue = ""
                Company_AboutDictionary.Title.TooltipValue = ""

                ' Description
                Company_AboutDictionary.Description.LinkCustomAttributes = ""
                Company_AboutDictionary.Description.HrefValue = ""
                Company_AboutDictionary.Description.TooltipValue = ""

                ' UserID_Add
                Company_AboutDictionary.UserID_Add.LinkCustomAttributes = ""
                Company_AboutDictionary.UserID_Add.HrefValue = ""
                Company_AboutDictionary.UserID_Add.TooltipValue = ""

                ' Date_Add
                Company_AboutDictionary.Date_Add.LinkCustomAttributes = ""
                Company_AboutDictionary.Date_Add.HrefValue = ""
                Company_AboutDictionary.Date_Add.TooltipValue = ""

                ' UserID_Edit
                Company_AboutDictionary.UserID_Edit.LinkCustomAttributes = ""
                Company_AboutDictionary.UserID_Edit.HrefValue = ""
                Company_AboutDictionary.UserID_Edit.TooltipValue = ""

                ' Date_Edit
                Company_AboutDictionary.Date_Edit.LinkCustomAttributes = ""
                Company_AboutDictionary.Date_Edit.HrefValue = ""
                Company_AboutDictionary.Date_Edit.TooltipValue = ""

                '
                ' Render edit codes
                '

            ElseIf Company_AboutDictionary.RowType = 3 Then ' Edit row

                ' AboutID
                Company_AboutDictionary.AboutID.EditCustomAttributes = ""
                ' A SessionValue comes from SetUpMasterParms when the page was opened under a
                ' Company_About master. The field is then fixed to that key and shown as text
                ' instead of a choice list.
                If ew_NotEmpty(Company_AboutDictionary.AboutID.SessionValue) Then
                    Company_AboutDictionary.AboutID.CurrentValue = Company_AboutDictionary.AboutID.SessionValue
                    If ew_NotEmpty(Company_AboutDictionary.AboutID.CurrentValue) Then
                        ' In this branch the lookup uses the @AboutID parameter, which is filled
                        ' from the dictionary passed with the query.
                        sFilterWrk = "[AboutID] = @AboutID"
                        sSqlWrk = "SELECT [Title_Unused] FROM [dbo].[Company_About]"
                        sWhereWrk = ""
                        If sFilterWrk <> "" Then
                            If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                            sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                        End If
                        If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                        drWrk = Conn.GetTempDataReader(sSqlWrk, New OrderedDictionary From {{"AboutID", Company_AboutDictionary.AboutID.CurrentValue}})
                        If drWrk.Read() Then
                            ' The master title is shown, or the raw ID if no Company_About row
                            ' matches.
                            Company_AboutDictionary.AboutID.ViewValue = drWrk("Title_Unused")
                        Else
                            Company_AboutDictionary.AboutID.ViewValue = Company_AboutDictionary.AboutID.CurrentValue
                        End If
                        Conn.CloseTempDataReader()
                    Else
                        Company_AboutDictionary.AboutID.ViewValue = DBNull.Value
                    End If
                    Company_AboutDictionary.AboutID.ViewCustomAttributes = ""
                Else
                    ' With no master key, every Company_About row is loaded as a choice list. The
                    ' constant Disp2–4 and SelectFilter columns give each row the same column
                    ' layout.
                    sFilterWrk = ""
                    sSqlWrk = "SELECT [AboutID], [Title_Unused] AS [DispFld], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld], '' AS [SelectFilterFld] FROM [dbo].[Company_About]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    alwrk = Conn.GetRows(sSqlWrk)
                    ' A placeholder entry goes at index 0, ahead of the database rows, with ""
                    ' under key "0" and the PleaseSelect phrase under key "1". A blank choice
                    ' therefore appears first.
                    alwrk.Insert(0, New OrderedDictionary())
                    CType(alwrk(0), OrderedDictionary).Add("0", "")
                    CType(alwrk(0), OrderedDictionary).Add("1", Language.Phrase("PleaseSelect"))
                    ' EditValue holds the whole ArrayList of option rows, not a single value.
                    Company_AboutDictionary.AboutID.EditValue = alwrk
                End If

                ' LanguageID
                Company_AboutDictionary.LanguageID.EditCustomAttributes = ""
                sFilterWrk = ""
                ' Languages are always offered as a full list, sorted by LanguageName, with no
                ' master restriction.
                sSqlWrk = "SELECT [LanguageID], [LanguageName] AS [DispFld], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld], '' AS [SelectFilterFld] FROM [dbo].[Language]"
                sWhereWrk = ""
                If sFilterWrk <> "" Then
                    If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                    sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                End If
                If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                sSqlWrk = sSqlWrk & " ORDER BY [LanguageName] Asc"
                alwrk = Conn.GetRows(sSqlWrk)
                ' The same "0"/"1" placeholder entry comes first, so an unchosen language posts an
                ' empty value that ValidateForm rejects.
                alwrk.Insert(0, New OrderedDictionary())
                CType(alwrk(0), OrderedDictionary).Add("0", "")
                CType(alwrk(0), OrderedDictionary).Add("1", Language.Phrase("PleaseSelect"))
                Company_AboutDictionary.LanguageID.EditValue = alwrk

                ' Title
                Company_AboutDictionary.Title.EditCustomAttributes = ""
                ' Text values are HTML-encoded before being placed in the input. UserID_Add,
                ' Date_Add, UserID_Edit and Date_Edit get only an HrefValue in this branch and no
                ' EditValue.
                Company_AboutDictionary.Title.EditValue = ew_HtmlEncode(Company_AboutDictionary.Title.CurrentValue)

                ' Description
                Company_AboutDictionary.Description.EditCustomAttributes = ""
                ' Description is encoded the same way as Title.
                Company_AboutDictionary.Description.EditValue = ew_HtmlEncode(Company_AboutDictionary.Description.CurrentValue)

                ' Edit refer script
                ' AboutID
                Company_AboutDictionary.AboutID.HrefValue = ""

                ' LanguageID
                Company_AboutDictionary.LanguageID.HrefValue = ""

                ' Title
                Company_AboutDictionary.Title.HrefValue = ""

                ' Description
                Company_AboutDictionary.Description.HrefValue = ""

                ' UserID_Add
                Company_AboutDictionary.UserID_Add.HrefValue = ""

                ' Date_Add
                Company_AboutDictionary.Date_Add.HrefValue = ""

                ' UserID_Edit
                Company_AboutDictionary.UserID_Edit.HrefValue = ""

                ' Date_Edit
                Company_AboutDictionary.Date_Edit.HrefValue = ""
            End If
            ' Field titles are set up only for add, edit and search rows (types 2, 3 and 4). This
            ' page always reaches here with 3.
            If Company_AboutDictionary.RowType = 2 OrElse Company_AboutDictionary.RowType = 3 OrElse Company_AboutDictionary.RowType = 4 Then ' Add/Edit/Search row
                Company_AboutDictionary.SetupFieldTitles()
            End If

            ' Call Row Rendered event
            If Company_AboutDictionary.RowType <> 6 Then
                ' Row_Rendered is skipped only for row type 6.
                Company_AboutDictionary.Row_Rendered()
            End If
        End Sub

        '
        ' Validate form
        '
        Function ValidateForm() As Boolean
            ' Initialize form error message
            gsFormError = ""

            ' Check required fields
            If ew_Empty(Company_AboutDictionary.LanguageID.FormValue) Then
                ' Each missing required field adds its own message with the field caption, so both
                ' can appear together. Only LanguageID and Title are required.
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & Company_AboutDictionary.LanguageID.FldCaption)
            End If
            If ew_Empty(Company_AboutDictionary.Title.FormValue) Then
                ' An empty Title adds its own required-field message.
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & Company_AboutDictionary.Title.FldCaption)
            End If

            ' Return validate result
            Dim bValidateForm As Boolean = ew_Empty(gsFormError)

            ' Call Form Custom Validate event
            Dim sFormCustomError As String = ""
            ' AndAlso means Form_CustomValidate runs only when the required-field checks passed.
            bValidateForm = bValidateForm AndAlso Form_CustomValidate(sFormCustomError)
            ' Any custom error text is appended to gsFormError, which Page_Main copies into
            ' FailureMessage.
            ew_AddMessage(gsFormError, sFormCustomError)
            ' Returns True only when the required checks and the custom check both pass.
            Return bValidateForm
        End Function

        '
        ' Update record based on key values
        '
        Function EditRow() As Boolean
            ' The update runs in stages. The current row is re-read by key, RsNew is built from
            ' the current values plus audit fields, Row_Updating may veto, and the table's Update
            ' writes RsNew. Row_Updated runs only on success.
            Dim bEditRow As Boolean = False
            Dim dr As SqlDataReader = Nothing
            Dim RsOld As OrderedDictionary = Nothing
            Dim RsNew As New OrderedDictionary()
            ' The same key filter as LoadRow, so the row being updated is the one that was
            ' displayed.
            Dim sFilter As String = Company_AboutDictionary.KeyFilter
            Company_AboutDictionary.CurrentFilter = sFilter
            Dim sSql As String = Company_AboutDictionary.SQL

            ' Load recordset
            Try
                ' A regular reader, not the temporary one, so every exit path below closes it with
                ' dr.Close.
                dr = Conn.GetDataReader(sSql)
            Catch ex As Exception
                ' A query error puts the exception text into FailureMessage and returns False.
                FailureMessage = ex.Message
                If dr IsNot Nothing Then dr.Close()
                Return False
            End Try
            ' A key matching no row returns False without setting a message.
            If Not dr.Read() Then
                dr.Close()
                Return False
            Else
                Try

                    ' Get old recordset
                    RsOld = Conn.GetRow(dr)

                    ' Field AboutID
                    Company_AboutDictionary.AboutID.SetDbValue(RsNew, Company_AboutDictionary.AboutID.CurrentValue, DBNull.Value, Company_AboutDictionary.AboutID.ReadOnly)

                    ' Field LanguageID
                    Company_AboutDictionary.LanguageID.SetDbValue(RsNew, Company_AboutDictionary.LanguageID.CurrentValue, DBNull.Value, Company_AboutDictionary.LanguageID.ReadOnly)

                    ' Field Title
                    Company_AboutDictionary.Title.SetDbValue(RsNew, Company_AboutDictionary.Title.CurrentValue, DBNull.Value, Company_AboutDictionary.Title.ReadOnly)

                    ' Field Description
                    Company_AboutDictionary.Description.SetDbValue(RsNew, Company_AboutDictionary.Description.CurrentValue, DBNull.Value, Company_AboutDictionary.Description.ReadOnly)

                    ' Field UserID_Edit
                    Company_AboutDictionary.UserID_Edit.DbValue = CurrentUserID() ' Set UserID_Edit
                    ' The audit fields are always written, from the signed-in user and the current
                    ' time, no matter what was posted. UserID_Add and Date_Add are never placed in
                    ' RsNew.
                    RsNew("UserID_Edit") = Company_AboutDictionary.UserID_Edit.DbValue

                    ' Field Date_Edit
                    Company_AboutDictionary.Date_Edit.DbValue = ew_CurrentDateTime() ' Set Date_Edit to current date
                    ' The current time is written into Date_Edit on every update.
                    RsNew("Date_Edit") = Company_AboutDictionary.Date_Edit.DbValue
                Catch ex As Exception
                    ' A failure while building RsNew aborts before Row_Updating is called.
                    FailureMessage = ex.Message
                    dr.Close()
                    Return False
                End Try
                ' The reader is closed before Update, so the write does not run while the reader
                ' is still open.
                dr.Close()
                ' Row_Updating can veto the update by returning False.
                If Company_AboutDictionary.Row_Updating(RsOld, RsNew) Then
                    Try
                        ' An empty RsNew counts as success without running any query.
                        If RsNew.Count > 0 Then
                            ' Success means Update reports at least one affected row; 0 rows gives
                            ' False with no message.
                            bEditRow = (Company_AboutDictionary.Update(RsNew) > 0)
                        Else
                            bEditRow = True
                        End If
                    Catch ex As Exception
                        ' An error thrown by Update becomes the failure message and returns False.
                        FailureMessage = ex.Message
                        Return False
                    End Try
                Else
                    ' When the hook left a CancelMessage, that text is shown and then cleared;
                    ' otherwise the generic UpdateCancelled phrase is used.
                    If Company_AboutDictionary.CancelMessage <> "" Then
                        FailureMessage = Company_AboutDictionary.CancelMessage
                        Company_AboutDictionary.CancelMessage = ""
                    Else
                        FailureMessage = Language.Phrase("UpdateCancelled")
                    End If
                    bEditRow = False
                End If

                ' Call Row Updated event
                If bEditRow Then
                    ' Row_Updated receives the same RsOld and RsNew that Row_Updating saw.
                    Company_AboutDictionary.Row_Updated(RsOld, RsNew)
                End If
                Return bEditRow
            End If
        End Function

        '
        ' Set up master/detail based on QueryString
        '
        Sub SetUpMasterParms()
            ' Only a showmaster value of Company_About with a non-empty, numeric AboutID makes
            ' bValidMaster True.
            Dim bValidMaster As Boolean = False
            Dim sMasterTblVar As String = ""

            ' Get the keys for master table
            If ew_Get("showmaster") <> "" Then
                ' showmaster names the master table, and its key comes from a query-string
                ' parameter of the same field name.
                sMasterTblVar = ew_Get("showmaster")
                If sMasterTblVar = "" Then
                    bValidMaster = True
                    DbMasterFilter = ""
                    DbDetailFilter = ""
                End If
                If sMasterTblVar = "Company_About" Then
                    bValidMaster = True
                    ' For example, showmaster=Company_About&AboutID=7 copies 7 into the master's
                    ' AboutID, this table's AboutID and its SessionValue. That SessionValue later
                    ' makes RenderRow lock the field.
                    If ew_Get("AboutID") <> "" Then
                        Company_About.AboutID.QueryStringValue = ew_Get("AboutID")
                        Company_AboutDictionary.AboutID.QueryStringValue = Company_About.AboutID.QueryStringValue
                        Company_AboutDictionary.AboutID.SessionValue = Company_AboutDictionary.AboutID.QueryStringValue
                        ' A non-numeric key marks the master as invalid, so CurrentMasterTable is
                        ' not updated.
                        If Not IsNumeric(Company_About.AboutID.QueryStringValue) Then
                            bValidMaster = False
                        End If
                    Else
                        bValidMaster = False
                    End If
                End If
            End If
            If bValidMaster Then

                ' Save current master table
                Company_AboutDictionary.CurrentMasterTable = sMasterTblVar

                ' Clear master key from session for another master table
                If sMasterTblVar <> "Company_About" Then
                    If Company_AboutDictionary.AboutID.QueryStringValue = "" Then
                        Company_AboutDictionary.AboutID.SessionValue = "" ' Clear session master key
                    End If
                End If
            End If
            ' The filters are always taken from the table object, so a master chosen on an earlier
            ' request can still apply.
            DbMasterFilter = Company_AboutDictionary.MasterFilter ' Get master filter
            ' DbDetailFilter is likewise read from the table object on every request, not only
            ' when showmaster was given.
            DbDetailFilter = Company_AboutDictionary.DetailFilter ' Get detail filter
        End Sub

        ' Page Load event
        Sub Page_Load()
        End Sub

        ' Page Unload event
        Sub Page_Unload()
        End Sub

        ' Page Redirecting event
        Sub Page_Redirecting(ByRef url As String)
        End Sub

        ' Message Showing event
        Sub Message_Showing(ByRef msg As String, ByVal type As String)
        End Sub

        ' Page Data Rendering event
        Sub Page_DataRendering(ByRef header As String)
        End Sub

        ' Page Data Rendered event
        Sub Page_DataRendered(ByRef footer As String)
        End Sub

        ' Form Custom Validate event
        Function Form_CustomValidate(ByRef CustomError As String) As Boolean
            ' Return error message in CustomError
            Return True
        End Function

    End Class

End Class
