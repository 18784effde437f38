Partial Public Class WebsiteInfoSocialNetworkview
    Inherits AspNetMaker9_Travel_System_Centralized
    ''' <summary>
    ''' Created in Page_Load and disposed in Page_Unload.
    ''' </summary>
    Public WebsiteInfoSocialNetwork_view As cWebsiteInfoSocialNetwork_view

    '
    '  Page Load event.
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        WebsiteInfoSocialNetwork_view = New cWebsiteInfoSocialNetwork_view(Me)
        CurrentPage = WebsiteInfoSocialNetwork_view
        WebsiteInfoSocialNetwork_view.Page_Init()
        Response.Buffer = True

        ' Write page header
        ew_Header(False)

        ' Page Load event
        WebsiteInfoSocialNetwork_view.Page_Main()
    End Sub

    '
    '  Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        If WebsiteInfoSocialNetwork_view IsNot Nothing Then
            WebsiteInfoSocialNetwork_view.Dispose()
        End If
    End Sub

    '
    ' Page class
    '
    Public Class cWebsiteInfoSocialNetwork_view
        Inherits AspNetMakerPage
        Implements IDisposable

        ' Page header / footer
        Public PageHeader As String = ""
        Public PageFooter As String = ""

        ' URLs of the list, add, edit and delete pages
        Public ListUrl As String = "WebsiteInfoSocialNetworklist.aspx"
        Public AddUrl As String = "WebsiteInfoSocialNetworkadd.aspx"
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
                If WebsiteInfoSocialNetwork.UseTokenInUrl Then sUrl = sUrl & "t=" & WebsiteInfoSocialNetwork.TableVar & "&" ' Add page token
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

        ' Table object (WebsiteInfoSocialNetwork)
        Public Property WebsiteInfoSocialNetwork() As cWebsiteInfoSocialNetwork
            Get
                Return ParentPage.WebsiteInfoSocialNetwork
            End Get
            Set(ByVal v As cWebsiteInfoSocialNetwork)
                ParentPage.WebsiteInfoSocialNetwork = v
            End Set
        End Property

        '
        ' Page class constructor
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage ' Save parent
            m_Page = Me
            m_PageID = "view"
            m_PageObjName = "WebsiteInfoSocialNetwork_view"
            m_PageObjTypeName = "cWebsiteInfoSocialNetwork_view"

            ' Initialize
            If Language Is Nothing Then
                Language = New cLanguage(Me)
            End If

            ' Table object (WebsiteInfoSocialNetwork)
            If WebsiteInfoSocialNetwork Is Nothing Then
                WebsiteInfoSocialNetwork = New cWebsiteInfoSocialNetwork(Me)
            End If

            ' Table name (for backward compatibility)
            m_TableName = "WebsiteInfoSocialNetwork"
            m_Table = WebsiteInfoSocialNetwork
            CurrentTable = WebsiteInfoSocialNetwork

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
                Page_Terminate("WebsiteInfoSocialNetworklist.aspx")
            End If
            Security.UserID_Loading()
            If Security.IsLoggedIn() Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' Printer-friendly view
            If ew_Get("export") = "print" Then WebsiteInfoSocialNetwork.Export = "print"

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
            WebsiteInfoSocialNetwork.Dispose()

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
            If ew_Get("WebsiteInfoSocialNetworkID") <> "" Then WebsiteInfoSocialNetwork.WebsiteInfoSocialNetworkID.QueryStringValue = ew_Get("WebsiteInfoSocialNetworkID")

            ' Check if valid key
            If ew_Empty(WebsiteInfoSocialNetwork.WebsiteInfoSocialNetworkID.CurrentValue) Then
                Page_Terminate(ListUrl) ' Invalid key, return to list
            End If

            ' Get a record to display
            If Not LoadRow() Then ' Load row values
                FailureMessage = Language.Phrase("NoRecord") ' Set no record message
                Page_Terminate(ListUrl) ' Return to list
            End If
            EditUrl = "WebsiteInfoSocialNetworkedit.aspx?WebsiteInfoSocialNetworkID=" & WebsiteInfoSocialNetwork.WebsiteInfoSocialNetworkID.CurrentValue
            DeleteUrl = "WebsiteInfoSocialNetworkdelete.aspx?WebsiteInfoSocialNetworkID=" & WebsiteInfoSocialNetwork.WebsiteInfoSocialNetworkID.CurrentValue
            SetupExportOptions()

            ' Render the record
            WebsiteInfoSocialNetwork.RowType = 1 ' Render as View
            WebsiteInfoSocialNetwork.ResetAttrs()
            RenderRow()
        End Sub

        ' Set up the export options: the printer-friendly view, not shown when exporting
        Sub SetupExportOptions()
            Dim item As cListOption = ExportOptions.Add("print")
            item.Body = "<a href=""" & PageUrl & "export=print&amp;WebsiteInfoSocialNetworkID=" & WebsiteInfoSocialNetwork.WebsiteInfoSocialNetworkID.CurrentValue & """>" & Language.Phrase("PrinterFriendly") & "</a>"
            item.Visible = ew_Empty(WebsiteInfoSocialNetwork.Export)
        End Sub

        '
        ' Load row
        '
        Function LoadRow() As Boolean
            Dim dr As SqlDataReader = Nothing
            Dim sFilter As String = WebsiteInfoSocialNetwork.KeyFilter

            ' Call Row Selecting event
            WebsiteInfoSocialNetwork.Row_Selecting(sFilter)

            ' Load SQL based on filter
            WebsiteInfoSocialNetwork.CurrentFilter = sFilter
            Dim sSql As String = WebsiteInfoSocialNetwork.SQL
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
            WebsiteInfoSocialNetwork.Row_Selected(arRow)
            WebsiteInfoSocialNetwork.WebsiteInfoSocialNetworkID.DbValue = arRow("WebsiteInfoSocialNetworkID")
            WebsiteInfoSocialNetwork.SocialNetworkID.DbValue = arRow("SocialNetworkID")
            WebsiteInfoSocialNetwork.Link.DbValue = arRow("Link")
            WebsiteInfoSocialNetwork.Sort.DbValue = arRow("Sort")
            ' The bit comes as True/False; the page shows "1" as ticked
            WebsiteInfoSocialNetwork.Show.DbValue = ew_FlagValue(arRow("Show"))
            WebsiteInfoSocialNetwork.UserID_Add.DbValue = arRow("UserID_Add")
            WebsiteInfoSocialNetwork.Date_Add.DbValue = arRow("Date_Add")
            WebsiteInfoSocialNetwork.UserID_Edit.DbValue = arRow("UserID_Edit")
            WebsiteInfoSocialNetwork.Date_Edit.DbValue = arRow("Date_Edit")
        End Sub

        ' Render row values based on field settings
        Sub RenderRow()

            ' Call Row_Rendering event
            WebsiteInfoSocialNetwork.Row_Rendering()

            '
            ' Render view codes
            '

            If WebsiteInfoSocialNetwork.RowType = 1 Then ' View row

                ' SocialNetworkID
                WebsiteInfoSocialNetwork.SocialNetworkID.ViewValue = WebsiteInfoSocialNetwork.SocialNetworkID.CurrentValue
                WebsiteInfoSocialNetwork.SocialNetworkID.ViewCustomAttributes = ""

                ' Link
                WebsiteInfoSocialNetwork.Link.ViewValue = WebsiteInfoSocialNetwork.Link.CurrentValue
                WebsiteInfoSocialNetwork.Link.ViewCustomAttributes = ""

                ' Sort
                WebsiteInfoSocialNetwork.Sort.ViewValue = WebsiteInfoSocialNetwork.Sort.CurrentValue
                WebsiteInfoSocialNetwork.Sort.ViewCustomAttributes = ""

                ' Show
                WebsiteInfoSocialNetwork.Show.ViewValue = WebsiteInfoSocialNetwork.Show.CurrentValue
                WebsiteInfoSocialNetwork.Show.ViewCustomAttributes = ""

                ' UserID_Add
                If ew_NotEmpty(WebsiteInfoSocialNetwork.UserID_Add.CurrentValue) Then
                    WebsiteInfoSocialNetwork.UserID_Add.ViewValue = ew_LookupValue("SELECT [FullName] FROM [dbo].[Users] WHERE [UserID] = @id", WebsiteInfoSocialNetwork.UserID_Add.CurrentValue)
                Else
                    WebsiteInfoSocialNetwork.UserID_Add.ViewValue = DBNull.Value
                End If
                WebsiteInfoSocialNetwork.UserID_Add.ViewCustomAttributes = ""

                ' Date_Add
                WebsiteInfoSocialNetwork.Date_Add.ViewValue = WebsiteInfoSocialNetwork.Date_Add.CurrentValue
                WebsiteInfoSocialNetwork.Date_Add.ViewValue = ew_FormatDateTime(WebsiteInfoSocialNetwork.Date_Add.ViewValue, 11)
                WebsiteInfoSocialNetwork.Date_Add.ViewCustomAttributes = ""

                ' UserID_Edit
                If ew_NotEmpty(WebsiteInfoSocialNetwork.UserID_Edit.CurrentValue) Then
                    WebsiteInfoSocialNetwork.UserID_Edit.ViewValue = ew_LookupValue("SELECT [FullName] FROM [dbo].[Users] WHERE [UserID] = @id", WebsiteInfoSocialNetwork.UserID_Edit.CurrentValue)
                Else
                    WebsiteInfoSocialNetwork.UserID_Edit.ViewValue = DBNull.Value
                End If
                WebsiteInfoSocialNetwork.UserID_Edit.ViewCustomAttributes = ""

                ' Date_Edit
                WebsiteInfoSocialNetwork.Date_Edit.ViewValue = WebsiteInfoSocialNetwork.Date_Edit.CurrentValue
                WebsiteInfoSocialNetwork.Date_Edit.ViewValue = ew_FormatDateTime(WebsiteInfoSocialNetwork.Date_Edit.ViewValue, 11)
                WebsiteInfoSocialNetwork.Date_Edit.ViewCustomAttributes = ""
            End If

            ' Call Row Rendered event
            If WebsiteInfoSocialNetwork.RowType <> 6 Then
                WebsiteInfoSocialNetwork.Row_Rendered()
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
