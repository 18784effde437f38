Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Shadows hides the inherited Page.Application (the application state) in this class and its
    ''' page classes, so Application there means this table object.
    ''' </summary>
    Public Shadows Application As cApplication

    '
    ' Table object of Application, the master table of ApplicationDetails and ApplicationPhoto
    '
    Public Class cApplication
        Inherits cTable

        Public ApplicationID As cField
        Public ApplicationName As cField
        Public ApplicationName_EN As cField
        Public Show_About As cField
        Public Show_Terms As cField
        Public Show_FAQ As cField
        Public Show_The_Travel_System_Website As cField
        Public ViewsAR As cField
        Public ViewsEN As cField

        ''' <summary>
        ''' APage is not used. The fields get the data type codes of the shared page class, and the
        ''' four Show_ fields are booleans.
        ''' </summary>
        Public Sub New(ByVal APage As AspNetMakerPage)
            MyBase.New("Application", "Application")
            ApplicationID = New cField(Me, "ApplicationID", EW_DATATYPE_NUMBER)
            ApplicationName = New cField(Me, "ApplicationName", EW_DATATYPE_STRING)
            ApplicationName_EN = New cField(Me, "ApplicationName_EN", EW_DATATYPE_STRING)
            Show_About = New cField(Me, "Show_About", EW_DATATYPE_BOOLEAN)
            Show_Terms = New cField(Me, "Show_Terms", EW_DATATYPE_BOOLEAN)
            Show_FAQ = New cField(Me, "Show_FAQ", EW_DATATYPE_BOOLEAN)
            Show_The_Travel_System_Website = New cField(Me, "Show_The_Travel_System_Website", EW_DATATYPE_BOOLEAN)
            ViewsAR = New cField(Me, "ViewsAR", EW_DATATYPE_NUMBER)
            ViewsEN = New cField(Me, "ViewsEN", EW_DATATYPE_NUMBER)
            ' ApplicationID is the key, and the detail tables ApplicationDetails and
            ' ApplicationPhoto each have a field of the same name.
            KeyField = ApplicationID
        End Sub
    End Class

End Class
