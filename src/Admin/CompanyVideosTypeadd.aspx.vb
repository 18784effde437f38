Partial Public Class CompanyVideosTypeadd
    Inherits AspNetMaker9_Travel_System_Centralized
    ''' <summary>
    ''' Created in Page_Load and disposed in Page_Unload.
    ''' </summary>
    Public CompanyVideosType_add As cCompanyVideosType_add

    '
    '  Page Load event.
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        CompanyVideosType_add = New cCompanyVideosType_add(Me)
        CurrentPage = CompanyVideosType_add
        CompanyVideosType_add.Page_Init()
        Response.Buffer = True

        ' Write page header
        ew_Header(False)

        ' Page Load event
        CompanyVideosType_add.Page_Main()
    End Sub

    '
    '  Page Unload event
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If CompanyVideosType_add IsNot Nothing Then
            CompanyVideosType_add.Dispose()
        End If
    End Sub

    '
    ' Page class
    '
    Public Class cCompanyVideosType_add
        Inherits cPage

        ' Table object (CompanyVideosType)
        Public Property CompanyVideosType() As cCompanyVideosType
            Get
                Return ParentPage.CompanyVideosType
            End Get
            Set(ByVal v As cCompanyVideosType)
                ParentPage.CompanyVideosType = v
            End Set
        End Property

        '
        ' Page class constructor
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage ' Save parent
            m_Page = Me
            m_PageID = "add"
            m_PageObjName = "CompanyVideosType_add"
            m_PageObjTypeName = "cCompanyVideosType_add"

            ' Initialize
            If Language Is Nothing Then
                Language = New cLanguage(Me)
            End If

            ' Table object (CompanyVideosType)
            If CompanyVideosType Is Nothing Then
                CompanyVideosType = New cCompanyVideosType(Me)
            End If

            ' Table name (for backward compatibility)
            m_TableName = "CompanyVideosType"
            m_Table = CompanyVideosType
            CurrentTable = CompanyVideosType

            ' Open connection
            If Conn Is Nothing Then
                Conn = New cConnection()
            End If
        End Sub

        '
        ' Page initialize: a user without add right goes to the list
        '
        Sub Page_Init()
            LoadSecurity()
            If Not Security.CanAdd Then
                Security.SaveLastUrl()
                Page_Terminate("CompanyVideosTypelist.aspx")
            End If

            ' Create form object
            ObjForm = New cFormObj

            ' Call Page Loading event
            ParentPage.Page_Loading()

            ' Call Page Load event
            Page_Load()
        End Sub

        '
        ' Page main
        '
        Sub Page_Main()

            ' Process form if post back
            If ObjForm.GetValue("a_add") <> "" Then
                CompanyVideosType.CurrentAction = ObjForm.GetValue("a_add") ' Get form action
                LoadFormValues() ' Load form values

                ' Validate form: on an error the typed values are shown again with the message
                If Not ValidateForm() Then
                    CompanyVideosType.CurrentAction = "I" ' Form error, reset action
                    CompanyVideosType.EventCancelled = True ' Event cancelled
                    RestoreFormValues() ' Restore form values
                    FailureMessage = gsFormError
                End If
            Else
                CompanyVideosType.CurrentAction = "I" ' Display blank record
                LoadDefaultValues() ' Load default values
            End If

            ' Perform action based on action code
            Select Case CompanyVideosType.CurrentAction
                Case "A" ' Add new record
                    CompanyVideosType.SendEmail = True ' Send email on add success
                    If AddRow() Then ' Add successful
                        SuccessMessage = Language.Phrase("AddSuccess") ' Set up success message
                        Page_Terminate(CompanyVideosType.ReturnUrl) ' Return to caller
                    Else
                        CompanyVideosType.EventCancelled = True ' Event cancelled
                        RestoreFormValues() ' Add failed, restore form values
                    End If
            End Select

            ' Render row based on row type
            CompanyVideosType.RowType = 2 ' Render add type
            CompanyVideosType.ResetAttrs()
            RenderRow()
        End Sub

        ' Load default values
        Sub LoadDefaultValues()
            CompanyVideosType.TypeName.CurrentValue = DBNull.Value
            CompanyVideosType.Sort.CurrentValue = DBNull.Value
            CompanyVideosType.Show.CurrentValue = "0"
        End Sub

        '
        ' Load form values
        '
        Sub LoadFormValues()

            ' Load from form
            If Not CompanyVideosType.TypeName.FldIsDetailKey Then
                CompanyVideosType.TypeName.FormValue = ObjForm.GetValue("x_TypeName")
            End If
            If Not CompanyVideosType.Sort.FldIsDetailKey Then
                CompanyVideosType.Sort.FormValue = ObjForm.GetValue("x_Sort")
            End If
            If Not CompanyVideosType.Show.FldIsDetailKey Then
                CompanyVideosType.Show.FormValue = ObjForm.GetValue("x_Show")
            End If
        End Sub

        '
        ' Restore form values
        '
        Sub RestoreFormValues()
            CompanyVideosType.TypeName.CurrentValue = CompanyVideosType.TypeName.FormValue
            CompanyVideosType.Sort.CurrentValue = CompanyVideosType.Sort.FormValue
            CompanyVideosType.Show.CurrentValue = CompanyVideosType.Show.FormValue
        End Sub

        ' Render row values based on field settings
        Sub RenderRow()

            ' Call Row_Rendering event
            CompanyVideosType.Row_Rendering()

            '
            ' Render add codes
            '

            If CompanyVideosType.RowType = 2 Then ' Add row

                ' TypeName
                CompanyVideosType.TypeName.EditCustomAttributes = ""
                CompanyVideosType.TypeName.EditValue = ew_HtmlEncode(CompanyVideosType.TypeName.CurrentValue)

                ' Sort
                CompanyVideosType.Sort.EditCustomAttributes = ""
                CompanyVideosType.Sort.EditValue = ew_HtmlEncode(CompanyVideosType.Sort.CurrentValue)

                ' Show: the box is ticked where CurrentValue is "1"
                CompanyVideosType.Show.EditCustomAttributes = ""
                CompanyVideosType.Show.CurrentValue = ew_FlagValue(CompanyVideosType.Show.CurrentValue)
            End If
            If CompanyVideosType.RowType = 2 OrElse CompanyVideosType.RowType = 3 OrElse CompanyVideosType.RowType = 4 Then ' Add/Edit/Search row
                CompanyVideosType.SetupFieldTitles()
            End If

            ' Call Row Rendered event
            If CompanyVideosType.RowType <> 6 Then
                CompanyVideosType.Row_Rendered()
            End If
        End Sub

        '
        ' Validate form
        '
        Function ValidateForm() As Boolean
            ' Initialize form error message
            gsFormError = ""

            ' Check required fields and the whole number
            If ew_Empty(CompanyVideosType.TypeName.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & CompanyVideosType.TypeName.FldCaption)
            End If
            If ew_Empty(CompanyVideosType.Sort.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & CompanyVideosType.Sort.FldCaption)
            End If
            If Not ew_CheckInteger(CompanyVideosType.Sort.FormValue) Then
                ew_AddMessage(gsFormError, CompanyVideosType.Sort.FldErrMsg)
            End If

            ' Return validate result
            Dim bValidateForm As Boolean = ew_Empty(gsFormError)

            ' Call Form Custom Validate event
            Dim sFormCustomError As String = ""
            bValidateForm = bValidateForm AndAlso Form_CustomValidate(sFormCustomError)
            ew_AddMessage(gsFormError, sFormCustomError)
            Return bValidateForm
        End Function

        '
        ' Add record
        '
        Function AddRow() As Boolean
            Dim RsNew As New OrderedDictionary()
            Dim bInsertRow As Boolean
            Try

                ' Field TypeName
                CompanyVideosType.TypeName.SetDbValue(RsNew, CompanyVideosType.TypeName.CurrentValue, "", False)

                ' Field Sort
                CompanyVideosType.Sort.SetDbValue(RsNew, CompanyVideosType.Sort.CurrentValue, 0, False)

                ' Field Show: unticked is not set
                CompanyVideosType.Show.SetDbValue(RsNew, CompanyVideosType.Show.CurrentValue, False, False)
            Catch ex As Exception
                FailureMessage = ex.Message
                Return False
            End Try

            ' Call Row Inserting event
            bInsertRow = CompanyVideosType.Row_Inserting(Nothing, RsNew)
            If bInsertRow Then
                Try
                    bInsertRow = (CompanyVideosType.Insert(RsNew) > 0)
                Catch ex As Exception
                    FailureMessage = ex.Message
                    bInsertRow = False
                End Try
            ElseIf CompanyVideosType.CancelMessage <> "" Then
                FailureMessage = CompanyVideosType.CancelMessage
                CompanyVideosType.CancelMessage = ""
            Else
                FailureMessage = Language.Phrase("InsertCancelled")
            End If

            ' Call Row Inserted event
            If bInsertRow Then CompanyVideosType.Row_Inserted(Nothing, RsNew)
            Return bInsertRow
        End Function

        ' Form Custom Validate event
        Function Form_CustomValidate(ByRef CustomError As String) As Boolean
            ' Return error message in CustomError
            Return True
        End Function

    End Class

End Class
