Partial Public Class AspNetMaker9_Travel_System_Centralized

    Public ApplicationPhoto As cApplicationPhoto

    '
    ' Table object of ApplicationPhoto, a detail table of Application that is added with its master row
    '
    Public Class cApplicationPhoto
        Inherits cTable

        Public PhotoID As cField
        Public ApplicationID As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("ApplicationPhoto", "ApplicationPhoto")
            PhotoID = New cField(Me, "PhotoID", EW_DATATYPE_NUMBER)
            ApplicationID = New cField(Me, "ApplicationID", EW_DATATYPE_NUMBER)
            KeyField = PhotoID
            DetailAdd = True
        End Sub
    End Class

End Class
