Partial Public Class CompanyVideosTypelist
    Inherits AspNetMaker9_Travel_System_Centralized
    ''' <summary>
    ''' Created in Page_Load and disposed in Page_Unload.
    ''' </summary>
    Public CompanyVideosType_list As cCompanyVideosType_list

    '
    '  Page Load event.
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        CompanyVideosType_list = New cCompanyVideosType_list(Me)
        CurrentPage = CompanyVideosType_list
        CompanyVideosType_list.Page_Init()
        Response.Buffer = True

        ' Write page header
        ew_Header(False)

        ' Page Load event
        CompanyVideosType_list.Page_Main()
    End Sub

    '
    '  Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If CompanyVideosType_list IsNot Nothing Then
            CompanyVideosType_list.Dispose()
        End If
    End Sub

    '
    ' Page class
    '
    Public Class cCompanyVideosType_list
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
                If CompanyVideosType.UseTokenInUrl Then sUrl = sUrl & "t=" & CompanyVideosType.TableVar & "&" ' Add page token
                Return sUrl
            End Get
        End Property

        ' Add URL
        Public ReadOnly Property AddUrl() As String
            Get
                Return CompanyVideosType.AddUrl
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
            If CompanyVideosType.UseTokenInUrl Then
                Dim c As Boolean = False
                If ObjForm IsNot Nothing Then
                    c = (CompanyVideosType.TableVar = ObjForm.GetValue("t"))
                End If
                If ew_Get("t") <> "" Then
                    c = (CompanyVideosType.TableVar = ew_Get("t"))
                End If
                Return c
            Else
                Return True
            End If
        End Function

        ' ASP.NET page object
        Public ReadOnly Property AspNetPage() As CompanyVideosTypelist
            Get
                Return CType(m_ParentPage, CompanyVideosTypelist)
            End Get
        End Property

        ' Table object (CompanyVideosType)
        Public Property CompanyVideosType() As cCompanyVideosType
            Get
                Return ParentPage.CompanyVideosType
            End Get
            Set(ByVal v As cCompanyVideosType)
                ParentPage.CompanyVideosType = v
            End Set
        End Property

        '
        ' Page class constructor
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage ' Save parent
            m_Page = Me
            m_PageID = "list"
            m_PageObjName = "CompanyVideosType_list"
            m_PageObjTypeName = "cCompanyVideosType_list"

            ' Initialize
            If Language Is Nothing Then
                Language = New cLanguage(Me)
            End If

            ' Table object (CompanyVideosType)
            If CompanyVideosType Is Nothing Then
                CompanyVideosType = New cCompanyVideosType(Me)
            End If

            ' Table name (for backward compatibility)
            m_TableName = "CompanyVideosType"
            m_Table = CompanyVideosType
            CurrentTable = CompanyVideosType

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
            If ew_Get("export") <> "" Then CompanyVideosType.Export = ew_Get("export")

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
            CompanyVideosType.Dispose()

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
            CompanyVideosType.CurrentFilter = sFilter
        End Sub

        ' Set up number of records displayed per page
        Sub SetUpDisplayRecs()
            Dim sWrk As String = ew_Get("RecPerPage")
            If ew_ConvertToInt(sWrk) > 0 Then
                DisplayRecs = ew_ConvertToInt(sWrk)
                CompanyVideosType.RecordsPerPage = DisplayRecs ' Save to Session
                StartRec = 1
                CompanyVideosType.StartRecordNumber = StartRec ' Reset start record counter
            ElseIf CompanyVideosType.RecordsPerPage > 0 Then
                DisplayRecs = CompanyVideosType.RecordsPerPage ' Restore from Session
            End If
        End Sub

        ' Set up sort parameters
        Sub SetUpSortOrder()
            If ew_Get("order") <> "" Then
                For Each fld As cField In CompanyVideosType.Fields
                    If fld.FldName = ew_Get("order") Then CompanyVideosType.UpdateSort(fld)
                Next
                CompanyVideosType.StartRecordNumber = 1 ' Reset start position
            End If
        End Sub

        ' Set up list options
        Sub SetupListOptions()
            ListOptions.Add("view").OnLeft = True
            ListOptions.Add("edit").OnLeft = True
            ListOptions_Load()
        End Sub

        ' Render list options of the current row
        Sub RenderListOptions()
            Dim sKey As String = HttpUtility.UrlEncode(Convert.ToString(CompanyVideosType.TypeID.CurrentValue))
            ListOptions.Item("view").Visible = Security.CanView AndAlso ew_Empty(CompanyVideosType.Export)
            ListOptions.Item("view").Body = "<a class=""ewRowLink"" href=""CompanyVideosTypeview.aspx?TypeID=" & sKey & """>" & Language.Phrase("ViewLink") & "</a>"
            ListOptions.Item("edit").Visible = Security.CanEdit AndAlso ew_Empty(CompanyVideosType.Export)
            ListOptions.Item("edit").Body = "<a class=""ewRowLink"" href=""CompanyVideosTypeedit.aspx?TypeID=" & sKey & """>" & Language.Phrase("EditLink") & "</a>"
            ListOptions_Rendered()
        End Sub

        ' Set up export options: the printer-friendly view
        Sub SetupExportOptions()
            ExportOptions.Tag = ""
            Dim item As cListOption = ExportOptions.Add("print")
            item.Body = "<a href=""" & PageUrl & "export=print"">" & Language.Phrase("PrinterFriendly") & "</a>"
            item.Visible = ew_Empty(CompanyVideosType.Export)
        End Sub

        ' Set up starting record parameters
        Sub SetUpStartRec()
            If DisplayRecs = 0 Then Exit Sub
            If IsPageRequest() Then ' Validate request
                If IsNumeric(ew_Get("start")) Then ' Check for "start" parameter
                    CompanyVideosType.StartRecordNumber = ew_ConvertToInt(ew_Get("start"))
                ElseIf IsNumeric(ew_Get("pageno")) Then
                    CompanyVideosType.StartRecordNumber = (ew_ConvertToInt(ew_Get("pageno")) - 1) * DisplayRecs + 1
                End If
            End If
            StartRec = CompanyVideosType.StartRecordNumber

            ' Check if correct start record counter
            If StartRec <= 0 Then ' Avoid invalid start record counter
                StartRec = 1 ' Reset start record counter
            ElseIf StartRec > TotalRecs Then ' Avoid starting record > total records
                StartRec = Math.Max(((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1, 1) ' Point to last page first record
            ElseIf (StartRec - 1) Mod DisplayRecs <> 0 Then
                StartRec = StartRec - (StartRec - 1) Mod DisplayRecs ' Point to page boundary
            End If
            CompanyVideosType.StartRecordNumber = StartRec
        End Sub

        ' Load recordset
        Function LoadRecordset() As SqlDataReader

            ' Call Recordset Selecting event
            Dim sFilter As String = CompanyVideosType.CurrentFilter
            CompanyVideosType.Recordset_Selecting(sFilter)
            CompanyVideosType.CurrentFilter = sFilter

            ' Load list page SQL
            TotalRecs = ew_ConvertToInt(Conn.ExecuteScalar(CompanyVideosType.SelectCountSQL, Nothing))
            Return Conn.GetDataReader(CompanyVideosType.SQL)
        End Function

        ' Load row values from recordset
        Sub LoadRowValues(ByRef dr As SqlDataReader)
            If dr Is Nothing Then Exit Sub
            Dim arRow As OrderedDictionary = Conn.GetRow(dr)

            ' Call Row Selected event
            CompanyVideosType.Row_Selected(arRow)
            CompanyVideosType.TypeID.DbValue = arRow("TypeID")
            CompanyVideosType.TypeName.DbValue = arRow("TypeName")
            CompanyVideosType.Sort.DbValue = arRow("Sort")
            CompanyVideosType.Show.DbValue = ew_FlagValue(arRow("Show"))
        End Sub

        ' Render row values based on field settings
        Sub RenderRow()

            ' Call Row_Rendering event
            CompanyVideosType.Row_Rendering()

            '
            ' Render view codes
            '

            If CompanyVideosType.RowType = 1 Then ' View row

                ' TypeName
                CompanyVideosType.TypeName.ViewValue = CompanyVideosType.TypeName.CurrentValue
                CompanyVideosType.TypeName.ViewCustomAttributes = ""

                ' Sort
                CompanyVideosType.Sort.ViewValue = CompanyVideosType.Sort.CurrentValue
                CompanyVideosType.Sort.ViewCustomAttributes = ""

                ' Show
                CompanyVideosType.Show.ViewValue = CompanyVideosType.Show.CurrentValue
                CompanyVideosType.Show.ViewCustomAttributes = ""
            End If

            ' Call Row Rendered event
            If CompanyVideosType.RowType <> 6 Then
                CompanyVideosType.Row_Rendered()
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
