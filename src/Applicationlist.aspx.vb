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
        ' The page object becomes CurrentPage before Page_Init runs on it. The no-cache header is
        ' then written before Page_Main.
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
        ' Page_Load may have stopped before the object was created, so Nothing is checked before
        ' Dispose.
        If Application_list IsNot Nothing Then
            Application_list.Dispose()
        End If
    End Sub

    '
    ' Page class
    '
    Public Class cApplication_list
        Inherits cListPage

        ' Table object (Application)
        Public Property Application() As cApplication
            Get
                ' The table objects are kept on the parent page, not on this object. Every page
                ' object of the same parent therefore sees one cApplication, and the setter
                ' replaces it on the parent.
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
                ' A table object is only created when the parent has none yet, so an existing one
                ' keeps its state.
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
            ' m_Table and the request-wide CurrentTable both point to the master table
            ' Application. The two detail tables are created but not made current.
            m_Table = Application
            CurrentTable = Application

            ' Open connection
            If Conn Is Nothing Then
                ' Conn is stored per request, so one connection serves every page object of the
                ' request.
                Conn = New cConnection()
            End If
        End Sub

        ' Load row values from recordset
        Sub LoadRowValues(ByRef dr As SqlDataReader)
            ' A Nothing reader leaves all field values as they were.
            If dr Is Nothing Then Exit Sub
            ' GetRow copies the reader's current row, so Read must already have placed the reader
            ' on a row.
            Dim arRow As OrderedDictionary = Conn.GetRow(dr)

            ' Call Row Selected event
            Application.Row_Selected(arRow)
            ' Values are looked up by column name, so the query must return these columns.
            ' OrderedDictionary gives Nothing for a name that is missing.
            Application.ApplicationID.DbValue = arRow("ApplicationID")
            Application.ApplicationName.DbValue = arRow("ApplicationName")
            Application.ApplicationName_EN.DbValue = arRow("ApplicationName_EN")
            ' Bit columns go through ew_FlagValue. A stored True becomes "1", while False or
            ' DBNull become "0".
            Application.Show_About.DbValue = ew_FlagValue(arRow("Show_About"))
            Application.Show_Terms.DbValue = ew_FlagValue(arRow("Show_Terms"))
            Application.Show_FAQ.DbValue = ew_FlagValue(arRow("Show_FAQ"))
            Application.Show_The_Travel_System_Website.DbValue = ew_FlagValue(arRow("Show_The_Travel_System_Website"))
            ' The view counts are kept as read, so a DBNull stays DBNull.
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
                ' Row type 1 is the view row. ApplicationID gets no view value, and only the eight
                ' other fields are rendered. Each ViewValue is CurrentValue as it is, with no
                ' encoding or formatting at this step.
                Application.ApplicationName.ViewCustomAttributes = ""

                ' ApplicationName_EN
                Application.ApplicationName_EN.ViewValue = Application.ApplicationName_EN.CurrentValue
                Application.ApplicationName_EN.ViewCustomAttributes = ""

                ' Show_About
                Application.Show_About.ViewValue = Application.Show_About.CurrentValue
                ' The flag fields show CurrentValue itself, not a caption such as Yes or No.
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
                ' Clearing ViewCustomAttributes for each field drops any extra attributes left
                ' over from an earlier row.
                Application.ViewsAR.ViewCustomAttributes = ""

                ' ViewsEN
                Application.ViewsEN.ViewValue = Application.ViewsEN.CurrentValue
                Application.ViewsEN.ViewCustomAttributes = ""
            End If

            ' Call Row Rendered event
            If Application.RowType <> 6 Then
                ' Only row type 6 skips Row_Rendered. The view row and every other type call it
                ' after their values are set.
                Application.Row_Rendered()
            End If
        End Sub

    End Class

End Class
