Partial Public Class Applicationlist
    Inherits AspNetMaker9_Travel_System_Centralized
    ''' <summary>
    ''' Created in Page_Load and disposed in Page_Unload.
    ''' </summary>
    Public Application_list As cApplication_list

    '
    '  Page Load event.
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Application_list = New cApplication_list(Me)
        CurrentPage = Application_list
        Application_list.Page_Init()
        Response.Buffer = True

        ' Write page header
        ew_Header(False)

        ' Page Load event
        Application_list.Page_Main()
    End Sub

    '
    '  Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If Application_list IsNot Nothing Then
            Application_list.Dispose()
        End If
    End Sub

    '
    ' Page class
    '
    Public Class cApplication_list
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
                If Application.UseTokenInUrl Then sUrl = sUrl & "t=" & Application.TableVar & "&" ' Add page token
                Return sUrl
            End Get
        End Property

        ' Add URL
        Public ReadOnly Property AddUrl() As String
            Get
                Return Application.AddUrl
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
            If Application.UseTokenInUrl Then
                Dim c As Boolean = False
                If ObjForm IsNot Nothing Then
                    c = (Application.TableVar = ObjForm.GetValue("t"))
                End If
                If ew_Get("t") <> "" Then
                    c = (Application.TableVar = ew_Get("t"))
                End If
                Return c
            Else
                Return True
            End If
        End Function

        ' ASP.NET page object
        Public ReadOnly Property AspNetPage() As Applicationlist
            Get
                Return CType(m_ParentPage, Applicationlist)
            End Get
        End Property

        ' Table object (Application)
        Public Property Application() As cApplication
            Get
                Return ParentPage.Application
            End Get
            Set(ByVal v As cApplication)
                ParentPage.Application = v
            End Set
        End Property

        ' Table object (ApplicationDetails)
        Public Property ApplicationDetails() As cApplicationDetails
            Get
                Return ParentPage.ApplicationDetails
            End Get
            Set(ByVal v As cApplicationDetails)
                ParentPage.ApplicationDetails = v
            End Set
        End Property

        ' Table object (ApplicationPhoto)
        Public Property ApplicationPhoto() As cApplicationPhoto
            Get
                Return ParentPage.ApplicationPhoto
            End Get
            Set(ByVal v As cApplicationPhoto)
                ParentPage.ApplicationPhoto = v
            End Set
        End Property

        '
        ' Page class constructor
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage ' Save parent
            m_Page = Me
            m_PageID = "list"
            m_PageObjName = "Application_list"
            m_PageObjTypeName = "cApplication_list"

            ' Initialize
            If Language Is Nothing Then
                Language = New cLanguage(Me)
            End If

            ' Table object (Application)
            If Application Is Nothing Then
                Application = New cApplication(Me)
            End If

            ' Table object (ApplicationDetails)
            If ApplicationDetails Is Nothing Then
                ApplicationDetails = New cApplicationDetails(Me)
            End If

            ' Table object (ApplicationPhoto)
            If ApplicationPhoto Is Nothing Then
                ApplicationPhoto = New cApplicationPhoto(Me)
            End If

            ' Table name (for backward compatibility)
            m_TableName = "Application"
            m_Table = Application
            CurrentTable = Application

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
            If ew_Get("export") <> "" Then Application.Export = ew_Get("export")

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
            Application.Dispose()

            ' Close recordsets
            ApplicationDetails.Dispose()

            ' Close recordsets
            ApplicationPhoto.Dispose()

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
            Application.CurrentFilter = sFilter
        End Sub

        ' Set up number of records displayed per page
        Sub SetUpDisplayRecs()
            Dim sWrk As String = ew_Get("RecPerPage")
            If ew_ConvertToInt(sWrk) > 0 Then
                DisplayRecs = ew_ConvertToInt(sWrk)
                Application.RecordsPerPage = DisplayRecs ' Save to Session
                StartRec = 1
                Application.StartRecordNumber = StartRec ' Reset start record counter
            ElseIf Application.RecordsPerPage > 0 Then
                DisplayRecs = Application.RecordsPerPage ' Restore from Session
            End If
        End Sub

        ' Set up sort parameters
        Sub SetUpSortOrder()
            If ew_Get("order") <> "" Then
                For Each fld As cField In Application.Fields
                    If fld.FldName = ew_Get("order") Then Application.UpdateSort(fld)
                Next
                Application.StartRecordNumber = 1 ' Reset start position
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
            Dim sKey As String = HttpUtility.UrlEncode(Convert.ToString(Application.ApplicationID.CurrentValue))
            ListOptions.Item("view").Visible = Security.CanView AndAlso ew_Empty(Application.Export)
            ListOptions.Item("view").Body = "<a class=""ewRowLink"" href=""Applicationview.aspx?ApplicationID=" & sKey & """>" & Language.Phrase("ViewLink") & "</a>"
            ListOptions.Item("edit").Visible = Security.CanEdit AndAlso ew_Empty(Application.Export)
            ListOptions.Item("edit").Body = "<a class=""ewRowLink"" href=""Applicationedit.aspx?ApplicationID=" & sKey & """>" & Language.Phrase("EditLink") & "</a>"
            ListOptions_Rendered()
        End Sub

        ' Set up export options: the printer-friendly view
        Sub SetupExportOptions()
            ExportOptions.Tag = ""
            Dim item As cListOption = ExportOptions.Add("print")
            item.Body = "<a href=""" & PageUrl & "export=print"">" & Language.Phrase("PrinterFriendly") & "</a>"
            item.Visible = ew_Empty(Application.Export)
        End Sub

        ' Set up starting record parameters
        Sub SetUpStartRec()
            If DisplayRecs = 0 Then Exit Sub
            If IsPageRequest() Then ' Validate request
                If IsNumeric(ew_Get("start")) Then ' Check for "start" parameter
                    Application.StartRecordNumber = ew_ConvertToInt(ew_Get("start"))
                ElseIf IsNumeric(ew_Get("pageno")) Then
                    Application.StartRecordNumber = (ew_ConvertToInt(ew_Get("pageno")) - 1) * DisplayRecs + 1
                End If
            End If
            StartRec = Application.StartRecordNumber

            ' Check if correct start record counter
            If StartRec <= 0 Then ' Avoid invalid start record counter
                StartRec = 1 ' Reset start record counter
            ElseIf StartRec > TotalRecs Then ' Avoid starting record > total records
                StartRec = Math.Max(((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1, 1) ' Point to last page first record
            ElseIf (StartRec - 1) Mod DisplayRecs <> 0 Then
                StartRec = StartRec - (StartRec - 1) Mod DisplayRecs ' Point to page boundary
            End If
            Application.StartRecordNumber = StartRec
        End Sub

        ' Load recordset
        Function LoadRecordset() As SqlDataReader

            ' Call Recordset Selecting event
            Dim sFilter As String = Application.CurrentFilter
            Application.Recordset_Selecting(sFilter)
            Application.CurrentFilter = sFilter

            ' Load list page SQL
            TotalRecs = ew_ConvertToInt(Conn.ExecuteScalar(Application.SelectCountSQL, Nothing))
            Return Conn.GetDataReader(Application.SQL)
        End Function

        ' Load row values from recordset
        Sub LoadRowValues(ByRef dr As SqlDataReader)
            If dr Is Nothing Then Exit Sub
            Dim arRow As OrderedDictionary = Conn.GetRow(dr)

            ' Call Row Selected event
            Application.Row_Selected(arRow)
            Application.ApplicationID.DbValue = arRow("ApplicationID")
            Application.ApplicationName.DbValue = arRow("ApplicationName")
            Application.ApplicationName_EN.DbValue = arRow("ApplicationName_EN")
            Application.Show_About.DbValue = ew_FlagValue(arRow("Show_About"))
            Application.Show_Terms.DbValue = ew_FlagValue(arRow("Show_Terms"))
            Application.Show_FAQ.DbValue = ew_FlagValue(arRow("Show_FAQ"))
            Application.Show_The_Travel_System_Website.DbValue = ew_FlagValue(arRow("Show_The_Travel_System_Website"))
            Application.ViewsAR.DbValue = arRow("ViewsAR")
            Application.ViewsEN.DbValue = arRow("ViewsEN")
        End Sub

        ' Render row values based on field settings
        Sub RenderRow()

            ' Call Row_Rendering event
            Application.Row_Rendering()

            '
            ' Render view codes
            '

            If Application.RowType = 1 Then ' View row
                ' ApplicationName
                Application.ApplicationName.ViewValue = Application.ApplicationName.CurrentValue
                Application.ApplicationName.ViewCustomAttributes = ""

                ' ApplicationName_EN
                Application.ApplicationName_EN.ViewValue = Application.ApplicationName_EN.CurrentValue
                Application.ApplicationName_EN.ViewCustomAttributes = ""

                ' Show_About
                Application.Show_About.ViewValue = Application.Show_About.CurrentValue
                Application.Show_About.ViewCustomAttributes = ""

                ' Show_Terms
                Application.Show_Terms.ViewValue = Application.Show_Terms.CurrentValue
                Application.Show_Terms.ViewCustomAttributes = ""

                ' Show_FAQ
                Application.Show_FAQ.ViewValue = Application.Show_FAQ.CurrentValue
                Application.Show_FAQ.ViewCustomAttributes = ""

                ' Show_The_Travel_System_Website
                Application.Show_The_Travel_System_Website.ViewValue = Application.Show_The_Travel_System_Website.CurrentValue
                Application.Show_The_Travel_System_Website.ViewCustomAttributes = ""

                ' ViewsAR
                Application.ViewsAR.ViewValue = Application.ViewsAR.CurrentValue
                Application.ViewsAR.ViewCustomAttributes = ""

                ' ViewsEN
                Application.ViewsEN.ViewValue = Application.ViewsEN.CurrentValue
                Application.ViewsEN.ViewCustomAttributes = ""
            End If

            ' Call Row Rendered event
            If Application.RowType <> 6 Then
                Application.Row_Rendered()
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
