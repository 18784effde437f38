Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Table object for the dictionary rows, each tied to one Company_About row by AboutID.
    ''' </summary>
    Public Company_AboutDictionary As cCompany_AboutDictionary

    '
    ' Table object of Company_AboutDictionary, a detail table of Company_About
    '
    Public Class cCompany_AboutDictionary
        Inherits cTable

        Public DictionaryID As cField
        Public AboutID As cField
        Public LanguageID As cField
        Public Title As cField
        Public Description As cField
        Public UserID_Add As cField
        Public Date_Add As cField
        Public UserID_Edit As cField
        Public Date_Edit As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("Company_AboutDictionary", "Company_AboutDictionary")
            DictionaryID = New cField(Me, "DictionaryID", EW_DATATYPE_NUMBER)
            AboutID = New cField(Me, "AboutID", EW_DATATYPE_NUMBER)
            LanguageID = New cField(Me, "LanguageID", EW_DATATYPE_NUMBER)
            Title = New cField(Me, "Title", EW_DATATYPE_STRING)
            Description = New cField(Me, "Description", EW_DATATYPE_STRING)
            UserID_Add = New cField(Me, "UserID_Add", EW_DATATYPE_NUMBER)
            Date_Add = New cField(Me, "Date_Add", EW_DATATYPE_DATE)
            UserID_Edit = New cField(Me, "UserID_Edit", EW_DATATYPE_NUMBER)
            Date_Edit = New cField(Me, "Date_Edit", EW_DATATYPE_DATE)
            ' DictionaryID is marked as the row key.
            KeyField = DictionaryID
        End Sub

        ' Filter of the master row in Company_About
        Public Overrides ReadOnly Property MasterFilter() As String
            Get
                ' Returns the same string as DetailFilter, since the linking column is named
                ' AboutID in both tables.
                Return AboutFilter()
            End Get
        End Property

        ' Filter of the rows of the master row
        Public Overrides ReadOnly Property DetailFilter() As String
            Get
                Return AboutFilter()
            End Get
        End Property

        ''' <summary>
        ''' Builds the filter from the AboutID session value. For example, "42" gives "[AboutID] =
        ''' 42". An empty, non-numeric or out-of-Long-range value gives "", as does a master table
        ''' other than Company_About.
        ''' </summary>
        Private Function AboutFilter() As String
            Dim key As Long
            If CurrentMasterTable <> "Company_About" OrElse Not Long.TryParse(AboutID.SessionValue, key) Then Return ""
            ' Only the parsed Long, not the raw session text, goes into the SQL fragment.
            Return "[AboutID] = " & key
        End Function
    End Class

End Class
