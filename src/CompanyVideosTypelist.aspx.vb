' Shows the CompanyVideosType rows as a list page. Page_Load builds the page object, registers it
' as CurrentPage, and then runs the inherited cListPage Page_Init and Page_Main in that order:
' security, export mode, list options, page size, sort, and a filter that hides every row from
' users without list right. The nested class shares the table object with its parent page. It
' copies a fetched row into the table's fields and turns them into view values. Page_Unload
' disposes the page object, which closes the connection and the table.
Partial Public Class CompanyVideosTypelist
    Inherits AspNetMaker9_Travel_System_Centralized
    Public CompanyVideosType_list As cCompanyVideosType_list

    '
    '  Page Load event.
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The page object has to exist and be CurrentPage before Page_Init, because the security
        ' load and events run against it.
        CompanyVideosType_list = New cCompanyVideosType_list(Me)
        CurrentPage = CompanyVideosType_list
        ' Page_Init sends a visitor who is not signed in to login.aspx before any list state is
        ' built.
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
        ' The field stays Nothing if construction failed, so Dispose is skipped; Dispose calls
        ' Page_Terminate with an empty URL, which means no redirect.
        If CompanyVideosType_list IsNot Nothing Then
            CompanyVideosType_list.Dispose()
        End If
    End Sub

    '
    ' Page class
    '
    Public Class cCompanyVideosType_list
        Inherits cListPage

        ' Table object (CompanyVideosType)
        Public Property CompanyVideosType() As cCompanyVideosType
            Get
                ' The table object lives on the parent page, so the page object and its parent
                ' read and write the same instance.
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
                ' The existing Language, table and Conn objects are reused when they are already
                ' set.
                Language = New cLanguage(Me)
            End If

            ' Table object (CompanyVideosType)
            If CompanyVideosType Is Nothing Then
                CompanyVideosType = New cCompanyVideosType(Me)
            End If

            ' Table name (for backward compatibility)
            m_TableName = "CompanyVideosType"
            ' m_Table and CurrentTable point at this table, so the shared cListPage paging, sort
            ' and filter code acts on CompanyVideosType.
            m_Table = CompanyVideosType
            CurrentTable = CompanyVideosType

            ' Open connection
            If Conn Is Nothing Then
                Conn = New cConnection()
            End If
        End Sub

        ' Load row values from recordset
        Sub LoadRowValues(ByRef dr As SqlDataReader)
            ' With no reader, the fields keep their earlier values.
            If dr Is Nothing Then Exit Sub
            Dim arRow As OrderedDictionary = Conn.GetRow(dr)

            ' Call Row Selected event
            CompanyVideosType.Row_Selected(arRow)
            ' The fields are filled after Row_Selected, so any changes that event makes to arRow
            ' reach them.
            CompanyVideosType.TypeID.DbValue = arRow("TypeID")
            CompanyVideosType.TypeName.DbValue = arRow("TypeName")
            CompanyVideosType.Sort.DbValue = arRow("Sort")
            ' Show is passed through ew_FlagValue, the same call the add page uses on the checkbox
            ' value.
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
                ' Row_Rendered runs for every row type except 6, including rows that get no view
                ' values here.
                CompanyVideosType.Row_Rendered()
            End If
        End Sub

    End Class

End Class
