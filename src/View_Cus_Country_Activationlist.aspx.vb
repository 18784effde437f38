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
        ' The page object is created and set as CurrentPage before Page_Init and Page_Main use it.
        View_Cus_Country_Activation_list = New cView_Cus_Country_Activation_list(Me)
        CurrentPage = View_Cus_Country_Activation_list
        View_Cus_Country_Activation_list.Page_Init()
        ' Buffering is turned on before ew_Header writes anything.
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
        ' The object is Nothing here if Page_Load stopped before creating it.
        If View_Cus_Country_Activation_list IsNot Nothing Then
            View_Cus_Country_Activation_list.Dispose()
        End If
    End Sub

    '
    ' Page class
    '
    Public Class cView_Cus_Country_Activation_list
        Inherits cListPage

        ' Table object (View_Cus_Country_Activation)
        Public Property View_Cus_Country_Activation() As cView_Cus_Country_Activation
            Get
                ' Reads the view object held on the parent page, so the two share one instance.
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
            ' Saved first, because the view property below goes through ParentPage.
            m_ParentPage = APage ' Save parent
            m_Page = Me
            m_PageID = "list"
            m_PageObjName = "View_Cus_Country_Activation_list"
            m_PageObjTypeName = "cView_Cus_Country_Activation_list"

            ' Initialize
            If Language Is Nothing Then
                ' Reuses an existing Language and creates one only when none is set.
                Language = New cLanguage(Me)
            End If

            ' Table object (View_Cus_Country_Activation)
            If View_Cus_Country_Activation Is Nothing Then
                ' The view object is created only when the parent holds none.
                View_Cus_Country_Activation = New cView_Cus_Country_Activation(Me)
            End If

            ' Table name (for backward compatibility)
            m_TableName = "View_Cus_Country_Activation"
            m_Table = View_Cus_Country_Activation
            ' m_Table and CurrentTable point at one and the same object.
            CurrentTable = View_Cus_Country_Activation

            ' Open connection
            If Conn Is Nothing Then
                ' Reuses an open connection if there is one.
                Conn = New cConnection()
            End If
        End Sub

        ' Load row values from recordset
        Sub LoadRowValues(ByRef dr As SqlDataReader)
            ' No reader leaves the fields unchanged.
            If dr Is Nothing Then Exit Sub
            ' Row_Selected gets this dictionary before the fields are filled, so its in-place
            ' changes carry through.
            Dim arRow As OrderedDictionary = Conn.GetRow(dr)

            ' Call Row Selected event
            View_Cus_Country_Activation.Row_Selected(arRow)
            ' Keys must match the column names in SqlSelect; a missing one yields Nothing.
            View_Cus_Country_Activation.Name_Unused.DbValue = arRow("Name_Unused")
            ' The bit column is passed through ew_FlagValue before it is stored, as Show is on the
            ' other pages.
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
                ' All three columns are shown as stored, with no lookups or formatting.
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
                ' Skipped only for row type 6; every other type, view or not, gets Row_Rendered.
                View_Cus_Country_Activation.Row_Rendered()
            End If
        End Sub

    End Class

End Class
