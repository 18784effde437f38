Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Shared table object; the view page creates it only when it is still Nothing.
    ''' </summary>
    Public WebsiteInfoSocialNetwork As cWebsiteInfoSocialNetwork

    '
    ' Table object of WebsiteInfoSocialNetwork
    '
    Public Class cWebsiteInfoSocialNetwork
        Inherits cTable

        Public WebsiteInfoSocialNetworkID As cField
        ''' <summary>
        ''' The view page shows this as the stored number, with no lookup.
        ''' </summary>
        Public SocialNetworkID As cField
        Public Link As cField
        ''' <summary>
        ''' Numeric sort value, shown as stored.
        ''' </summary>
        Public Sort As cField
        ''' <summary>
        ''' Boolean column; the view page runs it through ew_FlagValue when loading.
        ''' </summary>
        Public Show As cField
        ''' <summary>
        ''' The view page shows this and UserID_Edit as FullName from Users.
        ''' </summary>
        Public UserID_Add As cField
        Public Date_Add As cField
        Public UserID_Edit As cField
        Public Date_Edit As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("WebsiteInfoSocialNetwork", "WebsiteInfoSocialNetwork")
            WebsiteInfoSocialNetworkID = New cField(Me, "WebsiteInfoSocialNetworkID", EW_DATATYPE_NUMBER)
            SocialNetworkID = New cField(Me, "SocialNetworkID", EW_DATATYPE_NUMBER)
            Link = New cField(Me, "Link", EW_DATATYPE_STRING)
            Sort = New cField(Me, "Sort", EW_DATATYPE_NUMBER)
            Show = New cField(Me, "Show", EW_DATATYPE_BOOLEAN)
            UserID_Add = New cField(Me, "UserID_Add", EW_DATATYPE_NUMBER)
            Date_Add = New cField(Me, "Date_Add", EW_DATATYPE_DATE)
            UserID_Edit = New cField(Me, "UserID_Edit", EW_DATATYPE_NUMBER)
            Date_Edit = New cField(Me, "Date_Edit", EW_DATATYPE_DATE)
            ' WebsiteInfoSocialNetworkID is marked as the row key and is not rendered on the view
            ' page.
            KeyField = WebsiteInfoSocialNetworkID
        End Sub
    End Class

End Class
