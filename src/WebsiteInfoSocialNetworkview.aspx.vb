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
        ' The Handles clause ties this to the page's Load event. The page object must exist and be
        ' CurrentPage before Page_Init and Page_Main run.
        WebsiteInfoSocialNetwork_view = New cWebsiteInfoSocialNetwork_view(Me)
        CurrentPage = WebsiteInfoSocialNetwork_view
        WebsiteInfoSocialNetwork_view.Page_Init()
        ' Output is buffered before ew_Header writes the header.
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
        ' Handles ties this to Unload; the check covers a Load that ended before the object was
        ' made.
        If WebsiteInfoSocialNetwork_view IsNot Nothing Then
            WebsiteInfoSocialNetwork_view.Dispose()
        End If
    End Sub

    '
    ' Page class
    '
    Public Class cWebsiteInfoSocialNetwork_view
        Inherits cViewPage

        ' Table object (WebsiteInfoSocialNetwork)
        Public Property WebsiteInfoSocialNetwork() As cWebsiteInfoSocialNetwork
            Get
                ' The table object is held on the parent page and shared with it.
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
            ' Set first, as the table property used below goes through ParentPage.
            m_ParentPage = APage ' Save parent
            m_Page = Me
            m_PageID = "view"
            m_PageObjName = "WebsiteInfoSocialNetwork_view"
            m_PageObjTypeName = "cWebsiteInfoSocialNetwork_view"

            ' Initialize
            If Language Is Nothing Then
                ' Made only when no Language is set yet.
                Language = New cLanguage(Me)
            End If

            ' Table object (WebsiteInfoSocialNetwork)
            If WebsiteInfoSocialNetwork Is Nothing Then
                ' Created only if the parent page has none; otherwise the parent's object is
                ' reused.
                WebsiteInfoSocialNetwork = New cWebsiteInfoSocialNetwork(Me)
            End If

            ' Table name (for backward compatibility)
            m_TableName = "WebsiteInfoSocialNetwork"
            ' m_Table and CurrentTable refer to the same object.
            m_Table = WebsiteInfoSocialNetwork
            CurrentTable = WebsiteInfoSocialNetwork

            ' Open connection
            If Conn Is Nothing Then
                ' A new connection is made only when none is open.
                Conn = New cConnection()
            End If
        End Sub

        ' Load row values from recordset
        Overrides Sub LoadRowValues(ByRef dr As SqlDataReader)
            ' Without a reader nothing is loaded, and earlier field values stay.
            If dr Is Nothing Then Exit Sub
            ' The dictionary goes to Row_Selected first, so changes it makes in place reach the
            ' fields assigned below.
            Dim arRow As OrderedDictionary = Conn.GetRow(dr)

            ' Call Row Selected event
            WebsiteInfoSocialNetwork.Row_Selected(arRow)
            ' Each key must match a returned column; a missing key yields Nothing, not an error.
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
        Overrides Sub RenderRow()

            ' Call Row_Rendering event
            WebsiteInfoSocialNetwork.Row_Rendering()

            '
            ' Render view codes
            '

            If WebsiteInfoSocialNetwork.RowType = 1 Then ' View row

                ' SocialNetworkID
                WebsiteInfoSocialNetwork.SocialNetworkID.ViewValue = WebsiteInfoSocialNetwork.SocialNetworkID.CurrentValue
                ' SocialNetworkID is shown as its number, not looked up.
                WebsiteInfoSocialNetwork.SocialNetworkID.ViewCustomAttributes = ""

                ' Link
                WebsiteInfoSocialNetwork.Link.ViewValue = WebsiteInfoSocialNetwork.Link.CurrentValue
                ' Link is shown as plain text; no HrefValue is set for it here.
                WebsiteInfoSocialNetwork.Link.ViewCustomAttributes = ""

                ' Sort
                WebsiteInfoSocialNetwork.Sort.ViewValue = WebsiteInfoSocialNetwork.Sort.CurrentValue
                WebsiteInfoSocialNetwork.Sort.ViewCustomAttributes = ""

                ' Show
                WebsiteInfoSocialNetwork.Show.ViewValue = WebsiteInfoSocialNetwork.Show.CurrentValue
                ' Shows the value produced by ew_FlagValue at load time.
                WebsiteInfoSocialNetwork.Show.ViewCustomAttributes = ""

                ' UserID_Add
                If ew_NotEmpty(WebsiteInfoSocialNetwork.UserID_Add.CurrentValue) Then
                    ' The ID is sent as the @id parameter, and the user's FullName replaces it.
                    WebsiteInfoSocialNetwork.UserID_Add.ViewValue = ew_LookupValue("SELECT [FullName] FROM [dbo].[Users] WHERE [UserID] = @id", WebsiteInfoSocialNetwork.UserID_Add.CurrentValue)
                Else
                    ' An empty ID shows DBNull and runs no query.
                    WebsiteInfoSocialNetwork.UserID_Add.ViewValue = DBNull.Value
                End If
                WebsiteInfoSocialNetwork.UserID_Add.ViewCustomAttributes = ""

                ' Date_Add
                WebsiteInfoSocialNetwork.Date_Add.ViewValue = WebsiteInfoSocialNetwork.Date_Add.CurrentValue
                ' The raw value is assigned first, then replaced by the version formatted with
                ' format 11.
                WebsiteInfoSocialNetwork.Date_Add.ViewValue = ew_FormatDateTime(WebsiteInfoSocialNetwork.Date_Add.ViewValue, 11)
                WebsiteInfoSocialNetwork.Date_Add.ViewCustomAttributes = ""

                ' UserID_Edit
                If ew_NotEmpty(WebsiteInfoSocialNetwork.UserID_Edit.CurrentValue) Then
                    ' Same Users lookup as UserID_Add.
                    WebsiteInfoSocialNetwork.UserID_Edit.ViewValue = ew_LookupValue("SELECT [FullName] FROM [dbo].[Users] WHERE [UserID] = @id", WebsiteInfoSocialNetwork.UserID_Edit.CurrentValue)
                Else
                    WebsiteInfoSocialNetwork.UserID_Edit.ViewValue = DBNull.Value
                End If
                WebsiteInfoSocialNetwork.UserID_Edit.ViewCustomAttributes = ""

                ' Date_Edit
                WebsiteInfoSocialNetwork.Date_Edit.ViewValue = WebsiteInfoSocialNetwork.Date_Edit.CurrentValue
                ' Formatted the same way as Date_Add.
                WebsiteInfoSocialNetwork.Date_Edit.ViewValue = ew_FormatDateTime(WebsiteInfoSocialNetwork.Date_Edit.ViewValue, 11)
                WebsiteInfoSocialNetwork.Date_Edit.ViewCustomAttributes = ""
            End If

            ' Call Row Rendered event
            If WebsiteInfoSocialNetwork.RowType <> 6 Then
                ' Runs for every row type but 6, whether or not the view block ran.
                WebsiteInfoSocialNetwork.Row_Rendered()
            End If
        End Sub

    End Class

End Class
