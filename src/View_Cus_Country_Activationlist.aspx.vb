Partial Public Class View_Cus_Country_Activationlist
    Inherits AspNetMaker9_Travel_System_Centralized
    ''' <summary>
    ''' Created in Page_Load and disposed in Page_Unload.
    ''' </summary>
    Public View_Cus_Country_Activation_list As cView_Cus_Country_Activation_list

    '
    '  Page Load event.
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        View_Cus_Country_Activation_list = New cView_Cus_Country_Activation_list(Me)
        CurrentPage = View_Cus_Country_Activation_list
        View_Cus_Country_Activation_list.Page_Init()
        Response.Buffer = True

        ' Write page header
        ew_Header(False)

        ' Page Load event
        View_Cus_Country_Activation_list.Page_Main()
    End Sub

    '
    '  Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If View_Cus_Country_Activation_list IsNot Nothing Then
            View_Cus_Country_Activation_list.Dispose()
        End If
    End Sub

    '
    ' Page class
    '
    Public Class cView_Cus_Country_Activation_list
        Inherits AspNetMakerPage
        Implements IDisposable

        ' Page header / footer
        Public PageHeader As String = ""
        Public PageFooter As String = ""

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
        Public ExportOptions As New cListOptions()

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
                If View_Cus_Country_Activation.UseTokenInUrl Then sUrl = sUrl & "t=" & View_Cus_Country_Activation.TableVar & "&" ' Add page token
                Return sUrl
            End Get
        End Property

        ' Add URL
        Public ReadOnly Property AddUrl() As String
            Get
                Return View_Cus_Country_Activation.AddUrl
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

        ' Validate page request
        Public Function IsPageRequest() As Boolean
            If View_Cus_Country_Activation.UseTokenInUrl Then
                Dim c As Boolean = False
                If ObjForm IsNot Nothing Then
                    c = (View_Cus_Country_Activation.TableVar = ObjForm.GetValue("t"))
                End If
                If ew_Get("t") <> "" Then
                    c = (View_Cus_Country_Activation.TableVar = ew_Get("t"))
                End If
                Return c
            Else
                Return True
            End If
        End Function

        ' ASP.NET page object
        Public ReadOnly Property AspNetPage() As View_Cus_Country_Activationlist
            Get
                Return CType(m_ParentPage, View_Cus_Country_Activationlist)
            End Get
        End Property

        ' Table object (View_Cus_Country_Activation)
        Public Property View_Cus_Country_Activation() As cView_Cus_Country_Activation
            Get
                Return ParentPage.View_Cus_Country_Activation
            End Get
            Set(ByVal v As cView_Cus_Country_Activation)
                ParentPage.View_Cus_Country_Activation = v
            End Set
        End Property

        '
        ' Page class constructor
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage ' Save parent
            m_Page = Me
            m_PageID = "list"
            m_PageObjName = "View_Cus_Country_Activation_list"
            m_PageObjTypeName = "cView_Cus_Country_Activation_list"

            ' Initialize
            If Language Is Nothing Then
                Language = New cLanguage(Me)
            End If

            ' Table object (View_Cus_Country_Activation)
            If View_Cus_Country_Activation Is Nothing Then
                View_Cus_Country_Activation = New cView_Cus_Country_Activation(Me)
            End If

            ' Table name (for backward compatibility)
            m_TableName = "View_Cus_Country_Activation"
            m_Table = View_Cus_Country_Activation
            CurrentTable = View_Cus_Country_Activation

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
            ' Without list right the page stays and shows no rows (see Page_Main)
            Security.UserID_Loading()
            If Security.IsLoggedIn() Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' Get export parameters
            If ew_Get("export") <> "" Then View_Cus_Country_Activation.Export = ew_Get("export")

            ' Create form object
            ObjForm = New cFormObj

            ' Set up list options
            SetupListOptions()

            ' Call Page Loading event
            ParentPage.Page_Loading()

            ' Call Page Load event
            Page_Load()

            ' Set up export options
            SetupExportOptions()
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
            View_Cus_Country_Activation.Dispose()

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

            ' Set up records per page
            SetUpDisplayRecs()

            ' Set up sorting order
            SetUpSortOrder()

            ' Restore list filter: a user without list right sees no rows
            Dim sFilter As String = ""
            If Not Security.CanList Then sFilter = "(0=1)"
            View_Cus_Country_Activation.CurrentFilter = sFilter
        End Sub

        ' Set up number of records displayed per page
        Sub SetUpDisplayRecs()
            Dim sWrk As String = ew_Get("RecPerPage")
            If ew_ConvertToInt(sWrk) > 0 Then
                DisplayRecs = ew_ConvertToInt(sWrk)
                View_Cus_Country_Activation.RecordsPerPage = DisplayRecs ' Save to Session
                StartRec = 1
                View_Cus_Country_Activation.StartRecordNumber = StartRec ' Reset start record counter
            ElseIf View_Cus_Country_Activation.RecordsPerPage > 0 Then
                DisplayRecs = View_Cus_Country_Activation.RecordsPerPage ' Restore from Session
            End If
        End Sub

        ' Set up sort parameters
        Sub SetUpSortOrder()
            If ew_Get("order") <> "" Then
                For Each fld As cField In View_Cus_Country_Activation.Fields
                    If fld.FldName = ew_Get("order") Then View_Cus_Country_Activation.UpdateSort(fld)
                Next
                View_Cus_Country_Activation.StartRecordNumber = 1 ' Reset start position
            End If
        End Sub

        ' Set up list options
        Sub SetupListOptions()
            ListOptions_Load()
        End Sub

        ' Render list options of the current row
        Sub RenderListOptions()
            ListOptions_Rendered()
        End Sub

        ' Set up export options: the printer-friendly view
        Sub SetupExportOptions()
            ExportOptions.Tag = ""
            Dim item As cListOption = ExportOptions.Add("print")
            item.Body = "<a href=""" & PageUrl & "export=print"">" & Language.Phrase("PrinterFriendly") & "</a>"
            item.Visible = ew_Empty(View_Cus_Country_Activation.Export)
        End Sub

        ' Set up starting record parameters
        Sub SetUpStartRec()
            If DisplayRecs = 0 Then Exit Sub
            If IsPageRequest() Then ' Validate request
                If IsNumeric(ew_Get("start")) Then ' Check for "start" parameter
                    View_Cus_Country_Activation.StartRecordNumber = ew_ConvertToInt(ew_Get("start"))
                ElseIf IsNumeric(ew_Get("pageno")) Then
                    View_Cus_Country_Activation.StartRecordNumber = (ew_ConvertToInt(ew_Get("pageno")) - 1) * DisplayRecs + 1
                End If
            End If
            StartRec = View_Cus_Country_Activation.StartRecordNumber

            ' Check if correct start record counter
            If StartRec <= 0 Then ' Avoid invalid start record counter
                StartRec = 1 ' Reset start record counter
            ElseIf StartRec > TotalRecs Then ' Avoid starting record > total records
                StartRec = Math.Max(((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1, 1) ' Point to last page first record
            ElseIf (StartRec - 1) Mod DisplayRecs <> 0 Then
                StartRec = StartRec - (StartRec - 1) Mod DisplayRecs ' Point to page boundary
            End If
            View_Cus_Country_Activation.StartRecordNumber = StartRec
        End Sub

        ' Load recordset
        Function LoadRecordset() As SqlDataReader

            ' Call Recordset Selecting event
            Dim sFilter As String = View_Cus_Country_Activation.CurrentFilter
            View_Cus_Country_Activation.Recordset_Selecting(sFilter)
            View_Cus_Country_Activation.CurrentFilter = sFilter

            ' Load list page SQL
            TotalRecs = ew_ConvertToInt(Conn.ExecuteScalar(View_Cus_Country_Activation.SelectCountSQL, Nothing))
            Return Conn.GetDataReader(View_Cus_Country_Activation.SQL)
        End Function

        ' Load row values from recordset
        Sub LoadRowValues(ByRef dr As SqlDataReader)
            If dr Is Nothing Then Exit Sub
            Dim arRow As OrderedDictionary = Conn.GetRow(dr)

            ' Call Row Selected event
            View_Cus_Country_Activation.Row_Selected(arRow)
            View_Cus_Country_Activation.Name_Unused.DbValue = arRow("Name_Unused")
            View_Cus_Country_Activation.IsActiveWebsite.DbValue = ew_FlagValue(arRow("IsActiveWebsite"))
            View_Cus_Country_Activation.AgentID.DbValue = arRow("AgentID")
        End Sub

        ' Render row values based on field settings
        Sub RenderRow()

            ' Call Row_Rendering event
            View_Cus_Country_Activation.Row_Rendering()

            '
            ' Render view codes
            '

            If View_Cus_Country_Activation.RowType = 1 Then ' View row
                ' Name_Unused
                View_Cus_Country_Activation.Name_Unused.ViewValue = View_Cus_Country_Activation.Name_Unused.CurrentValue
                View_Cus_Country_Activation.Name_Unused.ViewCustomAttributes = ""

                ' IsActiveWebsite
                View_Cus_Country_Activation.IsActiveWebsite.ViewValue = View_Cus_Country_Activation.IsActiveWebsite.CurrentValue
                View_Cus_Country_Activation.IsActiveWebsite.ViewCustomAttributes = ""

                ' AgentID
                View_Cus_Country_Activation.AgentID.ViewValue = View_Cus_Country_Activation.AgentID.CurrentValue
                View_Cus_Country_Activation.AgentID.ViewCustomAttributes = ""
            End If

            ' Call Row Rendered event
            If View_Cus_Country_Activation.RowType <> 6 Then
                View_Cus_Country_Activation.Row_Rendered()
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

        ' ListOptions Load event
        Sub ListOptions_Load()
        End Sub

        ' ListOptions Rendered event
        Sub ListOptions_Rendered()
        End Sub

    End Class

End Class
