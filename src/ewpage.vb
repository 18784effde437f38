Partial Public Class AspNetMaker9_Travel_System_Centralized

    '
    ' What the page objects of the list, view and add pages share: sign-in and rights, messages,
    ' header and footer, page URL, export options and the end of the page
    '
    Public Class cPage
        Inherits AspNetMakerPage
        Implements IDisposable

        ' Page header / footer
        Public PageHeader As String = ""
        Public PageFooter As String = ""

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
                If m_Table.UseTokenInUrl Then sUrl = sUrl & "t=" & m_Table.TableVar & "&" ' Add page token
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

        '
        ' Security: a visitor who is not signed in goes to login.aspx; then the rights of the user
        ' on the page's table and the user ID are loaded
        '
        Protected Sub LoadSecurity()
            Security = New cAdvancedSecurity(Me)
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            Security.UserID_Loading()
            If Security.IsLoggedIn() Then Security.LoadUserID()
            Security.UserID_Loaded()
        End Sub

        ' Set up export options: the printer-friendly view of this page (sKeyUrl: the row's key
        ' as "&amp;name=value"), not shown when exporting
        Protected Sub SetupExportOptions(ByVal sKeyUrl As String)
            Dim item As cListOption = ExportOptions.Add("print")
            item.Body = "<a href=""" & PageUrl & "export=print" & sKeyUrl & """>" & Language.Phrase("PrinterFriendly") & "</a>"
            item.Visible = ew_Empty(m_Table.Export)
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

            ' Global page unloaded event (AspNetMaker9_Travel_System_Centralized.vb)
            ParentPage.Page_Unloaded()

            ' Page Redirecting event
            Page_Redirecting(url)

            ' Close connection
            Conn.Dispose()

            ' Close recordsets
            m_Table.Dispose()

            ' Go to URL if specified
            If ew_NotEmpty(url) Then
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        ' Page Load event
        Overridable Sub Page_Load()
        End Sub

        ' Page Unload event
        Overridable Sub Page_Unload()
        End Sub

        ' Page Redirecting event
        Overridable Sub Page_Redirecting(ByRef url As String)
        End Sub

        ' Message Showing event
        Overridable Sub Message_Showing(ByRef msg As String, ByVal type As String)
        End Sub

        ' Page Data Rendering event
        Overridable Sub Page_DataRendering(ByRef header As String)
        End Sub

        ' Page Data Rendered event
        Overridable Sub Page_DataRendered(ByRef footer As String)
        End Sub
    End Class

    '
    ' What the list pages share: paging, page size, sorting, the row options and the recordset
    '
    Public Class cListPage
        Inherits cPage

        ' List state: the recordset, the records of this page and the pager
        Public Recordset As SqlDataReader
        Public DisplayRecs As Integer = 20
        Public StartRec As Integer
        Public StopRec As Integer
        Public TotalRecs As Integer = 0
        Public RecCnt As Integer
        Public RowCnt As Integer
        Public RowIndex As Integer = 0
        Public KeyCount As Integer = 0
        Public SearchWhere As String = ""
        Public Pager As cPrevNextPager
        Public ListOptions As New cListOptions()

        ' Add URL
        Public ReadOnly Property AddUrl() As String
            Get
                Return m_Table.AddUrl
            End Get
        End Property

        ' Validate page request
        Public Function IsPageRequest() As Boolean
            If m_Table.UseTokenInUrl Then
                Dim c As Boolean = False
                If ObjForm IsNot Nothing Then
                    c = (m_Table.TableVar = ObjForm.GetValue("t"))
                End If
                If ew_Get("t") <> "" Then
                    c = (m_Table.TableVar = ew_Get("t"))
                End If
                Return c
            Else
                Return True
            End If
        End Function

        '
        ' Page initialize: a user without list right stays and sees no rows (see Page_Main)
        '
        Sub Page_Init()
            LoadSecurity()

            ' Get export parameters
            If ew_Get("export") <> "" Then m_Table.Export = ew_Get("export")

            ' Create form object
            ObjForm = New cFormObj

            ' Set up list options
            SetupListOptions()

            ' Call Page Loading event
            ParentPage.Page_Loading()

            ' Call Page Load event
            Page_Load()

            ' Set up export options
            SetupExportOptions("")
        End Sub

        '
        ' Page main
        '
        Sub Page_Main()

            ' Set up records per page
            SetUpDisplayRecs()

            ' Set up sorting order
            SetUpSortOrder()

            ' Restore list filter: a user without list right sees no rows
            Dim sFilter As String = ""
            If Not Security.CanList Then sFilter = "(0=1)"
            m_Table.CurrentFilter = sFilter
        End Sub

        ' Set up number of records displayed per page
        Sub SetUpDisplayRecs()
            Dim sWrk As String = ew_Get("RecPerPage")
            If ew_ConvertToInt(sWrk) > 0 Then
                DisplayRecs = ew_ConvertToInt(sWrk)
                m_Table.RecordsPerPage = DisplayRecs ' Save to Session
                StartRec = 1
                m_Table.StartRecordNumber = StartRec ' Reset start record counter
            ElseIf m_Table.RecordsPerPage > 0 Then
                DisplayRecs = m_Table.RecordsPerPage ' Restore from Session
            End If
        End Sub

        ' Set up sort parameters
        Sub SetUpSortOrder()
            If ew_Get("order") <> "" Then
                For Each fld As cField In m_Table.Fields
                    If fld.FldName = ew_Get("order") Then m_Table.UpdateSort(fld)
                Next
                m_Table.StartRecordNumber = 1 ' Reset start position
            End If
        End Sub

        ' Set up list options: view and edit links where the table has a key
        Sub SetupListOptions()
            If m_Table.KeyField IsNot Nothing Then
                ListOptions.Add("view").OnLeft = True
                ListOptions.Add("edit").OnLeft = True
            End If
            ListOptions_Load()
        End Sub

        ' Render list options of the current row
        Sub RenderListOptions()
            If m_Table.KeyField IsNot Nothing Then
                ListOptions.Item("view").Visible = Security.CanView AndAlso ew_Empty(m_Table.Export)
                ListOptions.Item("view").Body = "<a class=""ewRowLink"" href=""" & m_Table.TableVar & "view.aspx?" & m_Table.KeyUrl & """>" & Language.Phrase("ViewLink") & "</a>"
                ListOptions.Item("edit").Visible = Security.CanEdit AndAlso ew_Empty(m_Table.Export)
                ListOptions.Item("edit").Body = "<a class=""ewRowLink"" href=""" & m_Table.TableVar & "edit.aspx?" & m_Table.KeyUrl & """>" & Language.Phrase("EditLink") & "</a>"
            End If
            ListOptions_Rendered()
        End Sub

        ' Set up starting record parameters
        Sub SetUpStartRec()
            If DisplayRecs = 0 Then Exit Sub
            If IsPageRequest() Then ' Validate request
                If IsNumeric(ew_Get("start")) Then ' Check for "start" parameter
                    m_Table.StartRecordNumber = ew_ConvertToInt(ew_Get("start"))
                ElseIf IsNumeric(ew_Get("pageno")) Then
                    m_Table.StartRecordNumber = (ew_ConvertToInt(ew_Get("pageno")) - 1) * DisplayRecs + 1
                End If
            End If
            StartRec = m_Table.StartRecordNumber

            ' Check if correct start record counter
            If StartRec <= 0 Then ' Avoid invalid start record counter
                StartRec = 1 ' Reset start record counter
            ElseIf StartRec > TotalRecs Then ' Avoid starting record > total records
                StartRec = Math.Max(((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1, 1) ' Point to last page first record
            ElseIf (StartRec - 1) Mod DisplayRecs <> 0 Then
                StartRec = StartRec - (StartRec - 1) Mod DisplayRecs ' Point to page boundary
            End If
            m_Table.StartRecordNumber = StartRec
        End Sub

        ' Load recordset
        Function LoadRecordset() As SqlDataReader

            ' Call Recordset Selecting event
            Dim sFilter As String = m_Table.CurrentFilter
            m_Table.Recordset_Selecting(sFilter)
            m_Table.CurrentFilter = sFilter

            ' Load list page SQL
            TotalRecs = ew_ConvertToInt(Conn.ExecuteScalar(m_Table.SelectCountSQL, Nothing))
            Return Conn.GetDataReader(m_Table.SQL)
        End Function

        ' ListOptions Load event
        Overridable Sub ListOptions_Load()
        End Sub

        ' ListOptions Rendered event
        Overridable Sub ListOptions_Rendered()
        End Sub
    End Class

    '
    ' What the view pages share: the row by the key in the query string and the links of the row
    '
    Public MustInherit Class cViewPage
        Inherits cPage

        ' URLs of the list, add, edit and delete pages
        Public ReadOnly Property ListUrl() As String
            Get
                Return m_Table.TableVar & "list.aspx"
            End Get
        End Property

        Public ReadOnly Property AddUrl() As String
            Get
                Return m_Table.AddUrl
            End Get
        End Property

        Public ReadOnly Property EditUrl() As String
            Get
                Return m_Table.TableVar & "edit.aspx?" & m_Table.KeyUrl
            End Get
        End Property

        Public ReadOnly Property DeleteUrl() As String
            Get
                Return m_Table.TableVar & "delete.aspx?" & m_Table.KeyUrl
            End Get
        End Property

        '
        ' Page initialize: a user without view right goes to the list
        '
        Sub Page_Init()
            LoadSecurity()
            If Not Security.CanView Then
                Security.SaveLastUrl()
                Page_Terminate(ListUrl)
            End If

            ' Printer-friendly view
            If ew_Get("export") = "print" Then m_Table.Export = "print"

            ' Call Page Loading event
            ParentPage.Page_Loading()

            ' Call Page Load event
            Page_Load()
        End Sub

        '
        ' Page main
        '
        Sub Page_Main()

            ' Load key from QueryString
            If ew_Get(m_Table.KeyField.FldName) <> "" Then m_Table.KeyField.QueryStringValue = ew_Get(m_Table.KeyField.FldName)

            ' Check if valid key
            If ew_Empty(m_Table.KeyField.CurrentValue) Then
                Page_Terminate(ListUrl) ' Invalid key, return to list
            End If

            ' Get a record to display
            If Not LoadRow() Then ' Load row values
                FailureMessage = Language.Phrase("NoRecord") ' Set no record message
                Page_Terminate(ListUrl) ' Return to list
            End If
            SetupExportOptions("&amp;" & m_Table.KeyUrl)

            ' Render the record
            m_Table.RowType = 1 ' Render as View
            m_Table.ResetAttrs()
            RenderRow()
        End Sub

        '
        ' Load row
        '
        Function LoadRow() As Boolean
            Dim dr As SqlDataReader = Nothing
            Dim sFilter As String = m_Table.KeyFilter

            ' Call Row Selecting event
            m_Table.Row_Selecting(sFilter)

            ' Load SQL based on filter
            m_Table.CurrentFilter = sFilter
            Dim sSql As String = m_Table.SQL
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
        MustOverride Sub LoadRowValues(ByRef dr As SqlDataReader)

        ' Render row values based on field settings
        MustOverride Sub RenderRow()
    End Class

End Class
