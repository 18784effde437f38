'
' Master page of the administration pages: the menu and the content placeholder
'
Partial Class masterpage
    Inherits System.Web.UI.MasterPage

    ' Phrases of the current request for the client script
    Public ReadOnly Property PhrasesJson() As String
        Get
            If AspNetMaker9_Travel_System_Centralized.Language Is Nothing Then Return "{}"
            Return AspNetMaker9_Travel_System_Centralized.Language.ToJson()
        End Get
    End Property
End Class
