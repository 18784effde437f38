Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Shared table object for Users.
    ''' </summary>
    Public Users As cUsers

    '
    ' Table object of Users
    '
    Public Class cUsers
        Inherits cTable

        Public UserID As cField
        Public UserName As cField
        ''' <summary>
        ''' The pages look this column up by UserID to show a user's name in place of the ID.
        ''' </summary>
        Public FullName As cField
        Public UserLevel As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("Users", "Users")
            UserID = New cField(Me, "UserID", EW_DATATYPE_NUMBER)
            UserName = New cField(Me, "UserName", EW_DATATYPE_STRING)
            FullName = New cField(Me, "FullName", EW_DATATYPE_STRING)
            UserLevel = New cField(Me, "UserLevel", EW_DATATYPE_NUMBER)
            ' UserID is the key those lookups match on.
            KeyField = UserID
        End Sub
    End Class

End Class
