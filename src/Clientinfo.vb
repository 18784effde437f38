Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' One Client table object is held on the page base class. Page objects reach it through their
    ''' Client property and create it only when it is still Nothing.
    ''' </summary>
    Public Client As cClient

    '
    ' Table object of Client
    '
    Public Class cClient
        Inherits cTable

        Public ClientID As cField
        Public CompanyID As cField
        ''' <summary>
        ''' Holds an ApplicationID. The view page shows the matching ApplicationName from the
        ''' Application table in its place.
        ''' </summary>
        Public RegisteredFromApplicationID As cField
        Public ClientName As cField
        Public ClientCityID As cField
        Public ClientMail As cField
        Public RegisterDate As cField
        ''' <summary>
        ''' The view page shows this ID as the user's FullName from Users, as it does for UserID_Add
        ''' and UserID_Edit.
        ''' </summary>
        Public UserID As cField
        Public UserID_Add As cField
        Public Date_Add As cField
        Public UserID_Edit As cField
        Public Date_Edit As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("Client", "Client")
            ' Each column name given here is also the key LoadRowValues reads from the row
            ' dictionary, so the two must match.
            ClientID = New cField(Me, "ClientID", EW_DATATYPE_NUMBER)
            CompanyID = New cField(Me, "CompanyID", EW_DATATYPE_NUMBER)
            RegisteredFromApplicationID = New cField(Me, "RegisteredFromApplicationID", EW_DATATYPE_NUMBER)
            ClientName = New cField(Me, "ClientName", EW_DATATYPE_STRING)
            ClientCityID = New cField(Me, "ClientCityID", EW_DATATYPE_NUMBER)
            ClientMail = New cField(Me, "ClientMail", EW_DATATYPE_STRING)
            RegisterDate = New cField(Me, "RegisterDate", EW_DATATYPE_DATE)
            UserID = New cField(Me, "UserID", EW_DATATYPE_NUMBER)
            UserID_Add = New cField(Me, "UserID_Add", EW_DATATYPE_NUMBER)
            Date_Add = New cField(Me, "Date_Add", EW_DATATYPE_DATE)
            UserID_Edit = New cField(Me, "UserID_Edit", EW_DATATYPE_NUMBER)
            Date_Edit = New cField(Me, "Date_Edit", EW_DATATYPE_DATE)
            ' ClientID is marked as the row key, and the view page never renders it.
            KeyField = ClientID
        End Sub
    End Class

End Class
