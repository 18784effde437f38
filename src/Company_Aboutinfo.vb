Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Shared table object for Company_About, the master of Company_AboutDictionary.
    ''' </summary>
    Public Company_About As cCompany_About

    '
    ' Table object of Company_About
    '
    Public Class cCompany_About
        Inherits cTable

        ''' <summary>
        ''' Row key, and the value that dictionary rows match in their [AboutID] filter.
        ''' </summary>
        Public AboutID As cField
        Public Title_Unused As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("Company_About", "Company_About")
            AboutID = New cField(Me, "AboutID", EW_DATATYPE_NUMBER)
            Title_Unused = New cField(Me, "Title_Unused", EW_DATATYPE_STRING)
            ' AboutID is marked as the row key.
            KeyField = AboutID
        End Sub
    End Class

End Class
