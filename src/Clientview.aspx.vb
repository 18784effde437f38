Partial Public Class Clientview
    Inherits AspNetMaker9_Travel_System_Centralized
    ''' <summary>
    ''' Created in Page_Load and disposed in Page_Unload.
    ''' </summary>
    Public Client_view As cClient_view

    '
    '  Page Load event.
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Client_view = New cClient_view(Me)
        CurrentPage = Client_view
        Client_view.Page_Init()
        Response.Buffer = True

        ' Write page header
        ew_Header(False)

        ' Page Load event
        Client_view.Page_Main()
    End Sub

    '
    '  Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If Client_view IsNot Nothing Then
            Client_view.Dispose()
        End If
    End Sub

    '
    ' Page class
    '
    Public Class cClient_view
        Inherits AspNetMakerPage
        Implements IDisposable

        ' Page header / footer
        Public PageHeader As String = ""
        Public PageFooter As String = ""

        ' URLs of the list, add, edit and delete pages
        Public ListUrl As String = "Clientlist.aspx"
        Public AddUrl As String = "Clientadd.aspx"
        Public EditUrl As String = ""
        Public DeleteUrl As String = ""

        ' Export options (printer-friendly view)
        Public ExportOptions As New cListOptions With {.Tag = ""}

        ' Message
        Public Property Message() As String
            Get
                Return CStr(ew_Session("Travel_System_Centralized_Message"))
            End Get
            Set(Value As String)
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(sMessage, Value)
                ew_Session("Travel_System_Centralized_Message") = sMessage
            End Set
        End Property

        ' Failure message
        Public Property FailureMessage() As String
            Get
                Return CStr(ew_Session("Travel_System_Centralized_Failure_Message"))
            End Get
            Set(Value As String)
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ew_AddMessage(sMessage, Value)
                ew_Session("Travel_System_Centralized_Failure_Message") = sMessage
            End Set
        End Property

        ' Success message
        Public Property SuccessMessage() As String
            Get
                Return CStr(ew_Session("Travel_System_Centralized_Success_Message"))
            End Get
            Set(Value As String)
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ew_AddMessage(sMessage, Value)
                ew_Session("Travel_System_Centralized_Success_Message") = sMessage
            End Set
        End Property

        ' Show message
        Public Sub ShowMessage()
            Dim sMessage As String = Message
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then
                ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
                ew_Session("Travel_System_Centralized_Message") = "" ' Clear message
            End If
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
                Dim sUrl As String = ew_CurrentPage() & "?"
                If Client.UseTokenInUrl Then sUrl = sUrl & "t=" & Client.TableVar & "&" ' Add page token
                Return sUrl
            End Get
        End Property

        ' Show Page Header
        Public Sub ShowPageHeader()
            Dim sHeader As String = PageHeader
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>") ' Header exists, display
        End Sub

        ' Show Page Footer
        Public Sub ShowPageFooter()
            Dim sFooter As String = PageFooter
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>") ' Footer exists, display
        End Sub

        ' Table object (Client)
        Public Property Client() As cClient
            Get
                Return ParentPage.Client
            End Get
            Set(ByVal v As cClient)
                ParentPage.Client = v
            End Set
        End Property

        '
        ' Page class constructor
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage ' Save parent
            m_Page = Me
            m_PageID = "view"
            m_PageObjName = "Client_view"
            m_PageObjTypeName = "cClient_view"

            ' Initialize
            If Language Is Nothing Then
                Language = New cLanguage(Me)
            End If

            ' Table object (Client)
            If Client Is Nothing Then
                Client = New cClient(Me)
            End If

            ' Table name (for backward compatibility)
            m_TableName = "Client"
            m_Table = Client
            CurrentTable = Client

            ' Open connection
            If Conn Is Nothing Then
                Conn = New cConnection()
            End If
        End Sub

        '
        ' Page initialize
        '
        Sub Page_Init()
            ' Security
            Security = New cAdvancedSecurity(Me)
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            ' A user without view rights is sent back to the list.
            If Not Security.CanView Then
                Security.SaveLastUrl()
                Page_Terminate("Clientlist.aspx")
            End If
            Security.UserID_Loading()
            If Security.IsLoggedIn() Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' Printer-friendly view
            If ew_Get("export") = "print" Then Client.Export = "print"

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
            Client.Dispose()

            ' Go to URL if specified
            If ew_NotEmpty(url) Then
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        '
        ' Page main
        '
        Sub Page_Main()

            ' Load key from QueryString
            If ew_Get("ClientID") <> "" Then Client.ClientID.QueryStringValue = ew_Get("ClientID")

            ' Check if valid key
            If ew_Empty(Client.ClientID.CurrentValue) Then
                Page_Terminate(ListUrl) ' Invalid key, return to list
            End If

            ' Get a record to display
            If Not LoadRow() Then ' Load row values
                FailureMessage = Language.Phrase("NoRecord") ' Set no record message
                Page_Terminate(ListUrl) ' Return to list
            End If
            EditUrl = "Clientedit.aspx?ClientID=" & Client.ClientID.CurrentValue
            DeleteUrl = "Clientdelete.aspx?ClientID=" & Client.ClientID.CurrentValue
            SetupExportOptions()

            ' Render the record
            Client.RowType = 1 ' Render as View
            Client.ResetAttrs()
            RenderRow()
        End Sub

        ' Set up the export options: the printer-friendly view, not shown when exporting
        Sub SetupExportOptions()
            Dim item As cListOption = ExportOptions.Add("print")
            item.Body = "<a href=""" & PageUrl & "export=print&amp;ClientID=" & Client.ClientID.CurrentValue & """>" & Language.Phrase("PrinterFriendly") & "</a>"
            item.Visible = ew_Empty(Client.Export)
        End Sub

        '
        ' Load row
        '
        Function LoadRow() As Boolean
            Dim dr As SqlDataReader = Nothing
            Dim sFilter As String = Client.KeyFilter

            ' Call Row Selecting event
            Client.Row_Selecting(sFilter)

            ' Load SQL based on filter
            Client.CurrentFilter = sFilter
            Dim sSql As String = Client.SQL
            Try
                dr = Conn.GetTempDataReader(sSql)
                If Not dr.Read() Then
                    Return False
                End If
                LoadRowValues(dr) ' Load row values
                Return True
            Catch
                Return False
            Finally
                Conn.CloseTempDataReader()
            End Try
        End Function

        ' Load row values from recordset
        Sub LoadRowValues(ByRef dr As SqlDataReader)
            If dr Is Nothing Then Exit Sub
            Dim arRow As OrderedDictionary = Conn.GetRow(dr)

            ' Call Row Selected event
            Client.Row_Selected(arRow)
            Client.ClientID.DbValue = arRow("ClientID")
            Client.CompanyID.DbValue = arRow("CompanyID")
            Client.RegisteredFromApplicationID.DbValue = arRow("RegisteredFromApplicationID")
            Client.ClientName.DbValue = arRow("ClientName")
            Client.ClientCityID.DbValue = arRow("ClientCityID")
            Client.ClientMail.DbValue = arRow("ClientMail")
            Client.RegisterDate.DbValue = arRow("RegisterDate")
            Client.UserID.DbValue = arRow("UserID")
            Client.UserID_Add.DbValue = arRow("UserID_Add")
            Client.Date_Add.DbValue = arRow("Date_Add")
            Client.UserID_Edit.DbValue = arRow("UserID_Edit")
            Client.Date_Edit.DbValue = arRow("Date_Edit")
        End Sub

        ' Render row values based on field settings
        Sub RenderRow()

            ' Call Row_Rendering event
            Client.Row_Rendering()

            '
            ' Render view codes
            '

            If Client.RowType = 1 Then ' View row

                ' CompanyID
                Client.CompanyID.ViewValue = Client.CompanyID.CurrentValue
                Client.CompanyID.ViewCustomAttributes = ""

                ' RegisteredFromApplicationID
                If ew_NotEmpty(Client.RegisteredFromApplicationID.CurrentValue) Then
                    Client.RegisteredFromApplicationID.ViewValue = ew_LookupValue("SELECT [ApplicationName] FROM [dbo].[Application] WHERE [ApplicationID] = @id", Client.RegisteredFromApplicationID.CurrentValue)
                Else
                    Client.RegisteredFromApplicationID.ViewValue = DBNull.Value
                End If
                Client.RegisteredFromApplicationID.ViewCustomAttributes = ""

                ' ClientName
                Client.ClientName.ViewValue = Client.ClientName.CurrentValue
                Client.ClientName.ViewCustomAttributes = ""

                ' ClientCityID
                Client.ClientCityID.ViewValue = Client.ClientCityID.CurrentValue
                Client.ClientCityID.ViewCustomAttributes = ""

                ' ClientMail
                Client.ClientMail.ViewValue = Client.ClientMail.CurrentValue
                Client.ClientMail.ViewCustomAttributes = ""

                ' RegisterDate
                Client.RegisterDate.ViewValue = Client.RegisterDate.CurrentValue
                Client.RegisterDate.ViewValue = ew_FormatDateTime(Client.RegisterDate.ViewValue, 11)
                Client.RegisterDate.ViewCustomAttributes = ""

                ' UserID
                If ew_NotEmpty(Client.UserID.CurrentValue) Then
                    Client.UserID.ViewValue = ew_LookupValue("SELECT [FullName] FROM [dbo].[Users] WHERE [UserID] = @id", Client.UserID.CurrentValue)
                Else
                    Client.UserID.ViewValue = DBNull.Value
                End If
                Client.UserID.ViewCustomAttributes = ""

                ' UserID_Add
                If ew_NotEmpty(Client.UserID_Add.CurrentValue) Then
                    Client.UserID_Add.ViewValue = ew_LookupValue("SELECT [FullName] FROM [dbo].[Users] WHERE [UserID] = @id", Client.UserID_Add.CurrentValue)
                Else
                    Client.UserID_Add.ViewValue = DBNull.Value
                End If
                Client.UserID_Add.ViewCustomAttributes = ""

                ' Date_Add
                Client.Date_Add.ViewValue = Client.Date_Add.CurrentValue
                Client.Date_Add.ViewValue = ew_FormatDateTime(Client.Date_Add.ViewValue, 11)
                Client.Date_Add.ViewCustomAttributes = ""

                ' UserID_Edit
                If ew_NotEmpty(Client.UserID_Edit.CurrentValue) Then
                    Client.UserID_Edit.ViewValue = ew_LookupValue("SELECT [FullName] FROM [dbo].[Users] WHERE [UserID] = @id", Client.UserID_Edit.CurrentValue)
                Else
                    Client.UserID_Edit.ViewValue = DBNull.Value
                End If
                Client.UserID_Edit.ViewCustomAttributes = ""

                ' Date_Edit
                Client.Date_Edit.ViewValue = Client.Date_Edit.CurrentValue
                Client.Date_Edit.ViewValue = ew_FormatDateTime(Client.Date_Edit.ViewValue, 11)
                Client.Date_Edit.ViewCustomAttributes = ""

                ' ClientMail: a mailto link where there is an address
                If ew_NotEmpty(Client.ClientMail.CurrentValue) Then
                    Client.ClientMail.HrefValue = "mailto:" & Client.ClientMail.CurrentValue
                Else
                    Client.ClientMail.HrefValue = ""
                End If
            End If

            ' Call Row Rendered event
            If Client.RowType <> 6 Then
                Client.Row_Rendered()
            End If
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

    End Class

End Class
