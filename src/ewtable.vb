Partial Public Class AspNetMaker9_Travel_System_Centralized

    '
    ' Base class of the table objects
    '
    Public Class cTable
        ''' <summary>
        ''' TableVar is the prefix of the page URLs (list, add, view, edit, delete), of this table's
        ''' session keys and of the "t" page token.
        ''' </summary>
        Public TableVar As String
        Public TableName As String
        Public TableType As String = "TABLE"
        Public TableCaption As String
        Public SqlSelect As String
        Public SqlOrderBy As String = ""
        Public Fields As New List(Of cField)
        Public KeyField As cField
        Public UseTokenInUrl As Boolean = False
        ''' <summary>
        ''' Raw SQL condition that SQL and SelectCountSQL append after WHERE; when empty, no WHERE
        ''' clause is added.
        ''' </summary>
        Public CurrentFilter As String = ""
        Public CurrentAction As String = ""
        ''' <summary>
        ''' Any non-empty value stops SortUrl from returning a link and hides the export and row
        ''' links on the pages.
        ''' </summary>
        Public Export As String = ""
        Public ExportAll As Boolean = True
        ''' <summary>
        ''' 1 means the row is rendered for viewing; cViewPage sets it before RenderRow.
        ''' </summary>
        Public RowType As Integer
        Public CssClass As String = ""
        Public RowAttrs As New OrderedDictionary()
        Public TableCustomInnerHtml As String = ""
        Public AllowAddDeleteRow As Boolean = True
        Public GridAddRowCount As Integer = 5
        Public DetailAdd As Boolean = False
        Public EventCancelled As Boolean = False
        Public SendEmail As Boolean = False
        Public CancelMessage As String = ""

        ''' <summary>
        ''' The caption defaults to the table name, and the base query selects every column of the
        ''' table in the dbo schema.
        ''' </summary>
        Public Sub New(ByVal tablevar As String, ByVal tablename As String)
            Me.TableVar = tablevar
            Me.TableName = tablename
            TableCaption = tablename
            SqlSelect = "SELECT * FROM [dbo].[" & tablename & "]"
        End Sub

        ' Session value of this table
        Public Property SessionItem(ByVal name As String) As Object
            Get
                ' The key joins the project name, TableVar and name with underscores. For example,
                ' TableVar "trips" with name "start" gives project name + "_trips_start", so
                ' tables with different TableVar never share a value.
                Return ew_Session(EW_PROJECT_NAME & "_" & TableVar & "_" & name)
            End Get
            Set(ByVal v As Object)
                ew_Session(EW_PROJECT_NAME & "_" & TableVar & "_" & name) = v
            End Set
        End Property

        ' Return URL: the one kept for this table, else its list page
        Public Property ReturnUrl() As String
            Get
                ' When no return URL is kept or the stored value is empty, this falls back to the
                ' table's list page.
                If ew_NotEmpty(SessionItem("ReturnUrl")) Then Return Convert.ToString(SessionItem("ReturnUrl"))
                Return TableVar & "list.aspx"
            End Get
            Set(ByVal v As String)
                SessionItem("ReturnUrl") = v
            End Set
        End Property

        Public Property CurrentMasterTable() As String
            Get
                Return Convert.ToString(SessionItem("MasterTable"))
            End Get
            Set(ByVal v As String)
                SessionItem("MasterTable") = v
            End Set
        End Property

        Public Property SessionOrderBy() As String
            Get
                Return Convert.ToString(SessionItem("OrderBy"))
            End Get
            Set(ByVal v As String)
                SessionItem("OrderBy") = v
            End Set
        End Property

        Public ReadOnly Property AddUrl() As String
            Get
                Return TableVar & "add.aspx"
            End Get
        End Property

        ' First record shown by the list page, kept for the session
        Public Property StartRecordNumber() As Integer
            Get
                ' SetUpStartRec clamps this value to a page boundary before writing it back.
                Return ew_ConvertToInt(SessionItem("start"))
            End Get
            Set(ByVal v As Integer)
                SessionItem("start") = v
            End Set
        End Property

        ' Records a list page, kept for the session (0 where none was chosen)
        Public Property RecordsPerPage() As Integer
            Get
                ' SetUpDisplayRecs keeps its default of 20 when this reads 0.
                Return ew_ConvertToInt(SessionItem("RecPerPage"))
            End Get
            Set(ByVal v As Integer)
                SessionItem("RecPerPage") = v
            End Set
        End Property

        ' Filter of the master table row (where this table is a detail table)
        Public Overridable ReadOnly Property MasterFilter() As String
            Get
                ' The base table has no master, so this returns no filter; derived tables may
                ' override it.
                Return ""
            End Get
        End Property

        ' Filter of this table's rows that belong to the master row
        Public Overridable ReadOnly Property DetailFilter() As String
            Get
                Return ""
            End Get
        End Property

        ' Filter of the current row by its key; a key that is not a number matches no row
        Public ReadOnly Property KeyFilter() As String
            Get
                ' Only keys that parse as Long are used, and the number is rewritten from the
                ' parsed value. So "12" gives "[ID] = 12" for a field ID, while "abc" or an empty
                ' key gives "0=1", which matches no row and makes LoadRow return False.
                Dim key As Long
                If Not Long.TryParse(Convert.ToString(KeyField.CurrentValue), key) Then Return "0=1"
                Return KeyField.FldExpression & " = " & key
            End Get
        End Property

        ' Key of the current row as a query string parameter
        Public ReadOnly Property KeyUrl() As String
            Get
                ' The value is URL-encoded. Callers add the separator: "?" in the edit and delete
                ' URLs, "&amp;" for the print link.
                Return KeyField.FldName & "=" & HttpUtility.UrlEncode(Convert.ToString(KeyField.CurrentValue))
            End Get
        End Property

        Public ReadOnly Property SQL() As String
            Get
                ' The SELECT is built, then the filter, then the session sort or else SqlOrderBy.
                ' For example, filter "(0=1)" with session order "[Name] DESC" gives "SELECT *
                ' FROM [dbo].[T] WHERE (0=1) ORDER BY [Name] DESC".
                Dim sSql As String = SqlSelect
                If ew_NotEmpty(CurrentFilter) Then sSql = sSql & " WHERE " & CurrentFilter
                Dim sOrderBy As String = If(ew_NotEmpty(SessionOrderBy), SessionOrderBy, SqlOrderBy)
                If ew_NotEmpty(sOrderBy) Then sSql = sSql & " ORDER BY " & sOrderBy
                Return sSql
            End Get
        End Property

        ' Number of rows that SQL selects
        Public ReadOnly Property SelectCountSQL() As String
            Get
                ' The ORDER BY is left out here: SQL Server rejects ORDER BY in a derived table
                ' without TOP, and it requires the ew_Count alias. The count therefore matches the
                ' rows SQL returns.
                Dim sSql As String = SqlSelect
                If ew_NotEmpty(CurrentFilter) Then sSql = sSql & " WHERE " & CurrentFilter
                Return "SELECT COUNT(*) FROM (" & sSql & ") AS ew_Count"
            End Get
        End Property

        ' Sort URL of a field: a click sorts by it, a second click the other way
        Public Function SortUrl(ByVal fld As cField) As String
            ' No sort links are given while an action is in progress or while exporting.
            If CurrentAction <> "" OrElse Export <> "" Then Return ""
            ' A field now sorted ASC links to DESC; a DESC or unsorted field links to ASC. The
            ' "&amp;" is HTML-escaped for use inside an href.
            Return ew_CurrentPage() & "?order=" & HttpUtility.UrlEncode(fld.FldName) & "&amp;ordertype=" & If(fld.Sort = "ASC", "DESC", "ASC")
        End Function

        ' Sort by a field as the query string asks, and keep the order for the session
        Public Sub UpdateSort(ByVal ofld As cField)
            ' Any ordertype other than "DESC" sorts ascending. Every other field's Sort is
            ' cleared, so at most one field carries a direction.
            Dim sThisSort As String = If(ew_Get("ordertype") = "DESC", "DESC", "ASC")
            For Each fld As cField In Fields
                fld.Sort = If(fld Is ofld, sThisSort, "")
            Next
            ' Only one column is sorted at a time, stored as for example "[Name] ASC" and read by
            ' SQL.
            SessionOrderBy = ofld.FldExpression & " " & sThisSort
        End Sub

        Public ReadOnly Property RowAttributes() As String
            Get
                ' The attributes are copied so that adding class never changes RowAttrs. A
                ' non-empty CssClass replaces any "class" entry.
                Dim attrs As New OrderedDictionary()
                For Each entry As DictionaryEntry In RowAttrs
                    attrs(entry.Key) = entry.Value
                Next
                If ew_NotEmpty(CssClass) Then attrs("class") = CssClass
                Return ew_AttributesHtml(attrs, "")
            End Get
        End Property

        ''' <summary>
        ''' Called before each row is rendered, so attributes of the previous row do not carry over;
        ''' custom attribute strings are kept.
        ''' </summary>
        Public Sub ResetAttrs()
            CssClass = ""
            RowAttrs.Clear()
            For Each fld As cField In Fields
                fld.ResetAttrs()
            Next
        End Sub

        Public Sub SetupFieldTitles()
            For Each fld As cField In Fields
                ' Only fields with a title get a title edit attribute; other fields' EditAttrs
                ' stay as they are.
                If ew_NotEmpty(fld.FldTitle) Then fld.EditAttrs("title") = fld.FldTitle
            Next
        End Sub

        ' Update the current row (by its key) with the values in rs
        Public Function Update(ByVal rs As OrderedDictionary) As Integer
            ' Each key of rs must be a column name: it becomes "[col] = @col", and its value
            ' becomes parameter @col.
            Dim sets As New List(Of String)
            Dim params As New OrderedDictionary()
            For Each entry As DictionaryEntry In rs
                sets.Add("[" & Convert.ToString(entry.Key) & "] = @" & Convert.ToString(entry.Key))
                params(entry.Key) = entry.Value
            Next
            ' The row is chosen by the key field's current value, passed as the @ew_key parameter.
            params("ew_key") = KeyField.CurrentValue
            Return Conn.Execute("UPDATE [dbo].[" & TableName & "] SET " & String.Join(", ", sets) & " WHERE " & KeyField.FldExpression & " = @ew_key", params)
        End Function

        ' Insert a row with the values in rs
        Public Function Insert(ByVal rs As OrderedDictionary) As Integer
            ' The column list and the parameter names come from the same keys in the same order,
            ' and rs itself supplies the values. For example, {Name, Days} gives "INSERT INTO
            ' [dbo].[T] ([Name], [Days]) VALUES (@Name, @Days)".
            Dim names As New List(Of String)
            For Each key As Object In rs.Keys
                names.Add(Convert.ToString(key))
            Next
            Return Conn.Execute("INSERT INTO [dbo].[" & TableName & "] ([" & String.Join("], [", names) & "]) VALUES (@" & String.Join(", @", names) & ")", rs)
        End Function

        ' The table object holds no reader of its own
        Public Sub Dispose()
        End Sub

        ' Recordset Selecting event
        Public Overridable Sub Recordset_Selecting(ByRef filter As String)
        End Sub

        ' Row Selecting event
        Public Overridable Sub Row_Selecting(ByRef filter As String)
        End Sub

        ' Row Selected event
        Public Overridable Sub Row_Selected(ByRef rs As OrderedDictionary)
        End Sub

        ' Row Inserting event
        Public Overridable Function Row_Inserting(ByVal rsold As OrderedDictionary, ByVal rsnew As OrderedDictionary) As Boolean
            Return True
        End Function

        ' Row Inserted event
        Public Overridable Sub Row_Inserted(ByVal rsold As OrderedDictionary, ByVal rsnew As OrderedDictionary)
        End Sub

        ' Row Updating event
        Public Overridable Function Row_Updating(ByVal rsold As OrderedDictionary, ByVal rsnew As OrderedDictionary) As Boolean
            Return True
        End Function

        ' Row Updated event
        Public Overridable Sub Row_Updated(ByVal rsold As OrderedDictionary, ByVal rsnew As OrderedDictionary)
        End Sub

        ' Row Rendering event
        Public Overridable Sub Row_Rendering()
        End Sub

        ' Row Rendered event
        Public Overridable Sub Row_Rendered()
        End Sub
    End Class

    '
    ' Field of a table object
    '
    Public Class cField
        ''' <summary>
        ''' Owning table; the constructor adds this field to its Fields list.
        ''' </summary>
        Public Table As cTable
        Public FldVar As String
        Public FldName As String
        Public FldExpression As String
        Public FldDataType As Integer
        Public FldCaption As String
        Public FldTitle As String = ""
        Public FldErrMsg As String = ""
        Public Visible As Boolean = True
        Public [ReadOnly] As Boolean = False
        Public FldIsDetailKey As Boolean = False
        ''' <summary>
        ''' Each of the FormValue, QueryStringValue and DbValue setters also writes here, so
        ''' whichever was set last wins.
        ''' </summary>
        Public CurrentValue As Object
        Public ViewValue As Object
        Public EditValue As Object
        Public HrefValue As String = ""
        Public TooltipValue As String = ""
        Public CustomMsg As String = ""
        Public EditCustomAttributes As String = ""
        Public ViewCustomAttributes As String = ""
        Public LinkCustomAttributes As String = ""
        Public CellAttrs As New OrderedDictionary()
        Public EditAttrs As New OrderedDictionary()
        Public ViewAttrs As New OrderedDictionary()
        Public LinkAttrs As New OrderedDictionary()
        Private m_FormValue As String
        Private m_QueryStringValue As String
        Private m_DbValue As Object

        Public Sub New(ByVal table As cTable, ByVal fldname As String, ByVal flddatatype As Integer)
            Me.Table = table
            Me.FldName = fldname
            ' FldVar, with its "x_" prefix, names this field's session values. FldExpression, the
            ' bracketed name, is what KeyFilter, UpdateSort and Update place into SQL.
            FldVar = "x_" & fldname
            FldExpression = "[" & fldname & "]"
            FldDataType = flddatatype
            FldCaption = fldname
            ' Creating a field is enough to register it, and Fields keeps construction order;
            ' ResetAttrs, SetupFieldTitles and UpdateSort walk Fields in that order.
            table.Fields.Add(Me)
        End Sub

        Public Property FormValue() As String
            Get
                Return m_FormValue
            End Get
            Set(ByVal v As String)
                m_FormValue = v
                CurrentValue = v
            End Set
        End Property

        Public Property QueryStringValue() As String
            Get
                Return m_QueryStringValue
            End Get
            Set(ByVal v As String)
                m_QueryStringValue = v
                CurrentValue = v
            End Set
        End Property

        Public Property DbValue() As Object
            Get
                Return m_DbValue
            End Get
            Set(ByVal v As Object)
                m_DbValue = v
                CurrentValue = v
            End Set
        End Property

        ' Master key value, kept for the session
        Public Property SessionValue() As String
            Get
                ' Stored under the table's session prefix plus FldVar, for example project +
                ' "_trips_x_Name_SessionValue".
                Return Convert.ToString(Table.SessionItem(FldVar & "_SessionValue"))
            End Get
            Set(ByVal v As String)
                Table.SessionItem(FldVar & "_SessionValue") = v
            End Set
        End Property

        ' Sort order of this field in the list, kept for the session
        Public Property Sort() As String
            Get
                ' Holds "ASC", "DESC" or empty, as written by UpdateSort; SortUrl reads it to
                ' choose the next direction.
                Return Convert.ToString(Table.SessionItem(FldVar & "_Sort"))
            End Get
            Set(ByVal v As String)
                Table.SessionItem(FldVar & "_Sort") = v
            End Set
        End Property

        Public ReadOnly Property ListViewValue() As Object
            Get
                ' An empty view value becomes a non-breaking space so the list cell is not empty.
                If ew_Empty(ViewValue) Then Return "&nbsp;"
                Return ViewValue
            End Get
        End Property

        Public ReadOnly Property CellAttributes() As String
            Get
                Return ew_AttributesHtml(CellAttrs, "")
            End Get
        End Property

        Public ReadOnly Property ViewAttributes() As String
            Get
                Return ew_AttributesHtml(ViewAttrs, ViewCustomAttributes)
            End Get
        End Property

        Public ReadOnly Property EditAttributes() As String
            Get
                Return ew_AttributesHtml(EditAttrs, EditCustomAttributes)
            End Get
        End Property

        ' Attributes of the field's link; empty where the field has no link
        Public ReadOnly Property LinkAttributes() As String
            Get
                ' A copy is made so that href and title never get stored in LinkAttrs. A non-empty
                ' HrefValue or TooltipValue replaces entries with the same key.
                Dim attrs As New OrderedDictionary()
                For Each entry As DictionaryEntry In LinkAttrs
                    attrs(entry.Key) = entry.Value
                Next
                If ew_NotEmpty(HrefValue) Then attrs("href") = HrefValue
                If ew_NotEmpty(TooltipValue) Then attrs("title") = TooltipValue
                Return ew_AttributesHtml(attrs, LinkCustomAttributes)
            End Get
        End Property

        Public Sub ResetAttrs()
            CellAttrs.Clear()
            EditAttrs.Clear()
            ViewAttrs.Clear()
            LinkAttrs.Clear()
        End Sub

        ' Put the value, converted to the field's type, into rs; an empty value gives def
        Public Sub SetDbValue(ByVal rs As OrderedDictionary, ByVal value As Object, ByVal def As Object, ByVal skip As Boolean)
            ' With skip set, rs gets no entry, so Update and Insert, which build their SQL from
            ' the keys of rs, leave this column out.
            If skip Then Exit Sub
            Dim v As Object = def
            ' An empty value stores def. For numbers, "42" gives Long 42, "4.5" gives Double 4.5,
            ' and "abc" keeps def; a date that does not parse also keeps def.
            If ew_NotEmpty(value) Then
                Dim l As Long
                Dim d As Double
                Select Case FldDataType
                    Case EW_DATATYPE_NUMBER
                        If Long.TryParse(Convert.ToString(value), l) Then
                            v = l
                        ElseIf Double.TryParse(Convert.ToString(value), d) Then
                            v = d
                        End If
                    Case EW_DATATYPE_BOOLEAN
                        ' A value is True only when ew_FlagValue gives "1"; any other non-empty
                        ' value stores False.
                        v = (ew_FlagValue(value) = "1")
                    Case EW_DATATYPE_DATE
                        If IsDate(value) Then v = CDate(value)
                    Case Else
                        v = Convert.ToString(value)
                End Select
            End If
            ' The entry is always stored under FldName, replacing any earlier value for this
            ' field.
            rs(FldName) = v
        End Sub
    End Class

    '
    ' Pager with first, previous, next and last buttons
    '
    Public Class cPagerItem
        ''' <summary>
        ''' Start is the first record number the button leads to; Enabled is False on the first page
        ''' for First and Prev, and on the last page for Next and Last.
        ''' </summary>
        Public Start As Integer
        Public Enabled As Boolean

        Public Sub New(ByVal start As Integer, ByVal enabled As Boolean)
            Me.Start = start
            Me.Enabled = enabled
        End Sub
    End Class

    Public Class cPrevNextPager
        Public FromIndex As Integer
        Public ToIndex As Integer
        Public PageSize As Integer
        Public RecordCount As Integer
        Public CurrentPage As Integer
        Public PageCount As Integer
        Public FirstButton As cPagerItem
        Public PrevButton As cPagerItem
        Public NextButton As cPagerItem
        Public LastButton As cPagerItem

        Public Sub New(ByVal fromIndex As Integer, ByVal pageSize As Integer, ByVal recordCount As Integer)
            Me.FromIndex = fromIndex
            ' A page size below 1 is raised to 1, so the divisions below never divide by zero.
            Me.PageSize = Math.Max(pageSize, 1)
            Me.RecordCount = recordCount
            ' For fromIndex 21, size 20 and 45 records: ToIndex 40, CurrentPage 2, PageCount 3,
            ' Prev starts at 1, and Next and Last both start at 41 and are enabled.
            ToIndex = Math.Min(fromIndex + Me.PageSize - 1, recordCount)
            CurrentPage = (fromIndex - 1) \ Me.PageSize + 1
            ' With 0 records, (-1)\size truncates to 0, giving one page; ToIndex is then 0.
            PageCount = Math.Max((recordCount - 1) \ Me.PageSize + 1, 1)
            FirstButton = New cPagerItem(1, fromIndex > 1)
            PrevButton = New cPagerItem(Math.Max(fromIndex - Me.PageSize, 1), fromIndex > 1)
            ' Next and Last are enabled only when a record exists after this page.
            NextButton = New cPagerItem(fromIndex + Me.PageSize, fromIndex + Me.PageSize <= recordCount)
            LastButton = New cPagerItem((PageCount - 1) * Me.PageSize + 1, fromIndex + Me.PageSize <= recordCount)
        End Sub
    End Class

    '
    ' Options of a list row (links in the row's own cells) or of the page (export links)
    '
    Public Class cListOption
        Public Name As String
        Public Visible As Boolean = True
        ''' <summary>
        ''' Chooses the side when Render is called with a position.
        ''' </summary>
        Public OnLeft As Boolean = True
        Public Header As String = ""
        Public Body As String = ""
    End Class

    Public Class cListOptions
        ''' <summary>
        ''' Options are kept in the order they were added, and Render writes them in that order.
        ''' </summary>
        Public Items As New List(Of cListOption)
        ' Tag of each option's cell; options without a tag are written one after another
        Public Tag As String = "td"

        Public Function Add(ByVal name As String) As cListOption
            Dim opt As New cListOption()
            opt.Name = name
            Items.Add(opt)
            Return opt
        End Function

        Public Function Item(ByVal name As String) As cListOption
            ' Returns Nothing when no option has that name, and the first match when names repeat.
            Return Items.Find(Function(opt) opt.Name = name)
        End Function

        Public Sub Render(ByVal part As String, Optional ByVal pos As String = "")
            For Each opt As cListOption In Items
                ' Hidden options are skipped. An empty pos renders every visible option; "left"
                ' renders only OnLeft options; any other pos renders only options that are not
                ' OnLeft.
                If Not opt.Visible OrElse (pos <> "" AndAlso (pos = "left") <> opt.OnLeft) Then Continue For
                ' The part "header" writes Header; any other part writes Body.
                Dim content As String = If(part = "header", opt.Header, opt.Body)
                ' Without a tag, as for the export options, only non-empty content is written,
                ' each item followed by two spaces. With a tag, every visible option gets a cell,
                ' and empty content becomes &nbsp; so the row keeps its columns.
                If Tag = "" Then
                    If content <> "" Then ew_Write(content & "&nbsp;&nbsp;")
                Else
                    ew_Write("<" & Tag & ">" & If(content = "", "&nbsp;", content) & "</" & Tag & ">")
                End If
            Next
        End Sub
    End Class

End Class
