Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Shared table object for the custom view.
    ''' </summary>
    Public View_Cus_Country_Activation As cView_Cus_Country_Activation

    '
    ' Custom view of the country activations with the country's name
    '
    Public Class cView_Cus_Country_Activation
        Inherits cTable

        Public Name_Unused As cField
        Public IsActiveWebsite As cField
        Public AgentID As cField

        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("View_Cus_Country_Activation", "View_Cus_Country_Activation")
            TableType = "CUSTOMVIEW"
            ' Rows come from this join rather than from one table. Because it is an inner join, an
            ' activation whose CountryID has no Country row is left out. The field names below
            ' match the selected column names.
            SqlSelect = "SELECT [dbo].[Country].[Name_Unused], [dbo].[Cus_Country_Activation].[IsActiveWebsite], [dbo].[Cus_Country_Activation].[AgentID] FROM [dbo].[Cus_Country_Activation] INNER JOIN [dbo].[Country] ON [dbo].[Country].[CountryID] = [dbo].[Cus_Country_Activation].[CountryID]"
            Name_Unused = New cField(Me, "Name_Unused", EW_DATATYPE_STRING)
            IsActiveWebsite = New cField(Me, "IsActiveWebsite", EW_DATATYPE_BOOLEAN)
            AgentID = New cField(Me, "AgentID", EW_DATATYPE_NUMBER)
        End Sub
    End Class

End Class
