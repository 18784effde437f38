Partial Public Class AspNetMaker9_Travel_System_Centralized

    Public ApplicationDetails As cApplicationDetails

    '
    ' Table object of ApplicationDetails, a detail table of Application that is added with its master row
    '
    Public Class cApplicationDetails
        Inherits cTable

        Public DetailsID As cField
        Public ApplicationID As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("ApplicationDetails", "ApplicationDetails")
            DetailsID = New cField(Me, "DetailsID", EW_DATATYPE_NUMBER)
            ApplicationID = New cField(Me, "ApplicationID", EW_DATATYPE_NUMBER)
            KeyField = DetailsID
            DetailAdd = True
        End Sub
    End Class

End Class
