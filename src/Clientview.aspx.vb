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
        ' The page object is created and registered as CurrentPage before Page_Init and Page_Main
        ' run, so both work on this instance.
        Client_view = New cClient_view(Me)
        CurrentPage = Client_view
        Client_view.Page_Init()
        ' Output is buffered from here on, before ew_Header writes the header.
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
        ' The object is Nothing if Page_Load never reached its creation, so Dispose is called only
        ' on one that exists.
        If Client_view IsNot Nothing Then
            Client_view.Dispose()
        End If
    End Sub

    '
    ' Page class
    '
    Public Class cClient_view
        Inherits cViewPage

        ' Table object (Client)
        Public Property Client() As cClient
            Get
                ' The table object lives on the parent page, so this page and the parent share one
                ' cClient instance.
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
            ' Saved before anything else, since the Client property below reads and writes through
            ' ParentPage.
            m_ParentPage = APage ' Save parent
            m_Page = Me
            m_PageID = "view"
            m_PageObjName = "Client_view"
            m_PageObjTypeName = "cClient_view"

            ' Initialize
            If Language Is Nothing Then
                ' An existing Language object is kept; a new one is made only when none is set.
                Language = New cLanguage(Me)
            End If

            ' Table object (Client)
            If Client Is Nothing Then
                ' Creates the Client table only if the parent page does not already hold one;
                ' otherwise that one is reused.
                Client = New cClient(Me)
            End If

            ' Table name (for backward compatibility)
            m_TableName = "Client"
            ' m_Table and CurrentTable both point at the same Client object.
            m_Table = Client
            CurrentTable = Client

            ' Open connection
            If Conn Is Nothing Then
                ' An open connection is reused; a new one is made only when Conn is Nothing.
                Conn = New cConnection()
            End If
        End Sub

        ' Load row values from recordset
        Overrides Sub LoadRowValues(ByRef dr As SqlDataReader)
            ' With no reader, the fields keep whatever values they held before.
            If dr Is Nothing Then Exit Sub
            ' The current row becomes an ordered dictionary keyed by column name, which
            ' Row_Selected receives before any field is filled.
            Dim arRow As OrderedDictionary = Conn.GetRow(dr)

            ' Call Row Selected event
            Client.Row_Selected(arRow)
            ' Fields are filled after Row_Selected, so changes it makes to arRow in place are what
            ' the fields get. A key with no matching column gives Nothing rather than an error.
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
        Overrides Sub RenderRow()

            ' Call Row_Rendering event
            Client.Row_Rendering()

            '
            ' Render view codes
            '

            If Client.RowType = 1 Then ' View row

                ' CompanyID
                Client.CompanyID.ViewValue = Client.CompanyID.CurrentValue
                ' CompanyID is shown as the stored number, with no lookup, as is ClientCityID
                ' below.
                Client.CompanyID.ViewCustomAttributes = ""

                ' RegisteredFromApplicationID
                If ew_NotEmpty(Client.RegisteredFromApplicationID.CurrentValue) Then
                    ' The ID is passed as the @id parameter, and the application's name is shown
                    ' instead of the number.
                    Client.RegisteredFromApplicationID.ViewValue = ew_LookupValue("SELECT [ApplicationName] FROM [dbo].[Application] WHERE [ApplicationID] = @id", Client.RegisteredFromApplicationID.CurrentValue)
                Else
                    ' An empty ID shows DBNull and skips the lookup query.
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
                ' The raw value is assigned first and then replaced by its formatted form, using
                ' format 11 as Date_Add and Date_Edit do.
                Client.RegisterDate.ViewValue = ew_FormatDateTime(Client.RegisterDate.ViewValue, 11)
                Client.RegisterDate.ViewCustomAttributes = ""

                ' UserID
                If ew_NotEmpty(Client.UserID.CurrentValue) Then
                    ' Same lookup pattern as above, against Users, showing FullName in place of
                    ' the ID.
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
                    ' The link target is the stored address prefixed with "mailto:".
                    Client.ClientMail.HrefValue = "mailto:" & Client.ClientMail.CurrentValue
                Else
                    ' Cleared so that a link set while rendering an earlier row does not stay on
                    ' the field.
                    Client.ClientMail.HrefValue = ""
                End If
            End If

            ' Call Row Rendered event
            If Client.RowType <> 6 Then
                ' Row_Rendered runs for every row type except 6, including rows that skipped the
                ' view block above.
                Client.Row_Rendered()
            End If
        End Sub

    End Class

End Class
