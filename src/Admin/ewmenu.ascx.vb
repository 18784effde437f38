'
' Menu of the administration pages: the list pages
'
Partial Class ewmenu
    Inherits System.Web.UI.UserControl

    Public ReadOnly MenuItems As String()() = {
        New String() {"Applicationlist.aspx", "Application"},
        New String() {"CompanyVideosTypelist.aspx", "Company Videos Type"},
        New String() {"View_Cus_Country_Activationlist.aspx", "Country Activation"}
    }
End Class
