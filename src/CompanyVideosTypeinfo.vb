Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Shared table object, created by a page constructor only when it is still Nothing.
    ''' </summary>
    Public CompanyVideosType As cCompanyVideosType

    '
    ' Table object of CompanyVideosType
    '
    Public Class cCompanyVideosType
        Inherits cTable

        Public TypeID As cField
        Public TypeName As cField
        Public Sort As cField
        Public Show As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("CompanyVideosType", "CompanyVideosType")
            TypeID = New cField(Me, "TypeID", EW_DATATYPE_NUMBER)
            TypeName = New cField(Me, "TypeName", EW_DATATYPE_STRING)
            Sort = New cField(Me, "Sort", EW_DATATYPE_NUMBER)
            ' Reads Language while constructing, so Language must be set first; the page
            ' constructors create it before the table object.
            Sort.FldErrMsg = Language.Phrase("IncorrectInteger")
            ' The list page passes this column's value through ew_FlagValue before storing it.
            Show = New cField(Me, "Show", EW_DATATYPE_BOOLEAN)
            KeyField = TypeID
        End Sub
    End Class

End Class
