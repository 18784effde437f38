Imports System.Collections.Specialized
Imports System.Web
Imports System.Web.UI

Namespace ASP
''' <summary>
''' Page class for the admin edit form of the Company_AboutDictionary table. It puts its markup into
''' the master page's "Content" region through a render delegate rather than through a tree of
''' server controls. Most field values, captions and helpers come from members of the base class.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope>
Public Class Company_AboutDictionaryedit
    Inherits Global.Company_AboutDictionaryedit

    ''' <summary>
    ''' Shared across all instances of this page type. It is set once the first constructor has
    ''' loaded the string resource and the dependency list, so later instances reuse both.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds the page's stored UTF-8 markup. Each WriteUTF8ResourceString call below copies a slice
    ''' of it given by an offset and a length.
    ''' </summary>
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    ''' <summary>
    ''' Sets the virtual path on every construction, but only the first instance fills the shared
    ''' fields. ScriptTimeout is a value in seconds and is also reapplied on each construction.
    ''' </summary>
    <DebuggerNonUserCode>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Admin/Company_AboutDictionaryedit.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' In VB the bound 5 is the upper index, so this array holds six paths, indexes 0
            ' through 5.
            Dim dependencies As String() = New String(5) {}
            dependencies(0) = "~/Admin/Company_AboutDictionaryedit.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/Company_AboutDictionaryedit.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Registered as the template for the master's "Content" placeholder. It renders nothing itself
    ''' and only installs __RenderContent as the placeholder's render method.
    ''' </summary>
    <DebuggerNonUserCode>
    Private Sub __BuildControlContent(__ctrl As Control)
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent))
    End Sub

    ''' <summary>
    ''' Writes the whole edit form in a fixed order: the client validation script, the heading and
    ''' back link, the header and message, one table row per visible field, the hidden key, the
    ''' submit button and the footer. Each field row is skipped entirely when that field's Visible
    ''' is false.
    ''' </summary>
    Private Sub __RenderContent(__w As HtmlTextWriter, parameterContainer As Control)
        Me.WriteUTF8ResourceString(__w, 13727, 913, True)
        __w.Write(Global.AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(Company_AboutDictionary.LanguageID.FldCaption))
        ' The script looks up "x" + infix + "_Title". With an empty infix this is "x_Title", the
        ' name of the text input written for the Title row, so renaming that input breaks the
        ' required check.
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_Title""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(Global.AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(Company_AboutDictionary.Title.FldCaption))
        Me.WriteUTF8ResourceString(__w, 14640, 1124, True)
        __w.Write(vbCrLf & "Company_AboutDictionary_edit.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
        Me.WriteUTF8ResourceString(__w, 15764, 1345, True)
        ' Heading text is the "Edit" phrase, a non-breaking space, the "TblTypeTABLE" phrase and
        ' then the table caption.
        __w.Write(Language.Phrase("Edit"))
        __w.Write("&nbsp;")
        __w.Write(Language.Phrase("TblTypeTABLE"))
        __w.Write(Company_AboutDictionary.TableCaption)
        __w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
        __w.Write(Company_AboutDictionary.ReturnUrl)
        __w.Write(""">")
        __w.Write(Language.Phrase("GoBack"))
        __w.Write("</a></p>" & vbCrLf)
        ' Both are called between the back link and the form table, so anything they emit belongs
        ' at that position.
        Company_AboutDictionary_edit.ShowPageHeader()
        Company_AboutDictionary_edit.ShowMessage()
        Me.WriteUTF8ResourceString(__w, 17109, 488, True)
        If Company_AboutDictionary.AboutID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_AboutID""")
            __w.Write(Company_AboutDictionary.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(Company_AboutDictionary.AboutID.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(Company_AboutDictionary.AboutID.CellAttributes)
            __w.Write("><span id=""el_AboutID"">" & vbCrLf)
            ' When AboutID already has a session value, the field is shown read-only. A hidden
            ' x_AboutID input carries CurrentValue, so the posted form still contains the field
            ' that the select would otherwise supply.
            If Global.AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(Company_AboutDictionary.AboutID.SessionValue) Then
                __w.Write(vbCrLf & "<div")
                __w.Write(Company_AboutDictionary.AboutID.ViewAttributes)
                __w.Write(">")
                __w.Write(Company_AboutDictionary.AboutID.ViewValue)
                __w.Write("</div>" & vbCrLf & "<input type=""hidden"" id=""x_AboutID"" name=""x_AboutID"" value=""")
                __w.Write(Global.AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(Company_AboutDictionary.AboutID.CurrentValue))
                __w.Write(""">" & vbCrLf)
            Else
                __w.Write(vbCrLf & "<select id=""x_AboutID"" name=""x_AboutID""")
                __w.Write(Company_AboutDictionary.AboutID.EditAttributes)
                __w.Write(">" & vbCrLf)
                emptywrk = True
                ' If EditValue is not an ArrayList, the select is closed with no options at all.
                If Global.AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(Company_AboutDictionary.AboutID.EditValue) Then
                    alwrk = CType(Company_AboutDictionary.AboutID.EditValue, ArrayList)
                    For i As Integer = 0 To alwrk.Count - 1
                        ' Each list entry is an OrderedDictionary read by position: index 0 is the
                        ' option value and index 1 is the display text. For example, with entries
                        ' ("1","A") and ("2","B") and CurrentValue "2", only the second option
                        ' gets selected="selected", provided ew_SameStr reports a match.
                        odwrk = CType(alwrk(i), OrderedDictionary)
                        If Global.AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), Company_AboutDictionary.AboutID.CurrentValue) Then
                            selwrk = " selected=""selected"""
                            emptywrk = False
                        Else
                            selwrk = ""
                        End If
                        __w.Write(vbCrLf & "<option value=""")
                        __w.Write(Global.AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(odwrk(0)))
                        __w.Write("""")
                        __w.Write(selwrk)
                        __w.Write(">" & vbCrLf)
                        __w.Write(odwrk(1))
                        __w.Write(vbCrLf & "</option>" & vbCrLf)
                    Next
                End If
                __w.Write(vbCrLf & "</select>" & vbCrLf)
            End If
            __w.Write(vbCrLf & "</span>")
            __w.Write(Company_AboutDictionary.AboutID.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Same option-building pattern as AboutID, but this field has no read-only session branch.
        ' The caption is followed by the required indicator, matching the client-side check built
        ' from LanguageID's caption.
        If Company_AboutDictionary.LanguageID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_LanguageID""")
            __w.Write(Company_AboutDictionary.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(Company_AboutDictionary.LanguageID.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(Company_AboutDictionary.LanguageID.CellAttributes)
            __w.Write("><span id=""el_LanguageID"">" & vbCrLf & "<select id=""x_LanguageID"" name=""x_LanguageID""")
            __w.Write(Company_AboutDictionary.LanguageID.EditAttributes)
            __w.Write(">" & vbCrLf)
            emptywrk = True
            ' The loop uses the shared alwrk, odwrk and selwrk values again, so each field's loop
            ' sets them fresh before it reads them.
            If Global.AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(Company_AboutDictionary.LanguageID.EditValue) Then
                alwrk = CType(Company_AboutDictionary.LanguageID.EditValue, ArrayList)
                For j As Integer = 0 To alwrk.Count - 1
                    odwrk = CType(alwrk(j), OrderedDictionary)
                    If Global.AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), Company_AboutDictionary.LanguageID.CurrentValue) Then
                        selwrk = " selected=""selected"""
                        emptywrk = False
                    Else
                        selwrk = ""
                    End If
                    __w.Write(vbCrLf & "<option value=""")
                    __w.Write(Global.AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(odwrk(0)))
                    __w.Write("""")
                    __w.Write(selwrk)
                    __w.Write(">" & vbCrLf)
                    __w.Write(odwrk(1))
                    __w.Write(vbCrLf & "</option>" & vbCrLf)
                Next
            End If
            __w.Write(vbCrLf & "</select>" & vbCrLf & "</span>")
            __w.Write(Company_AboutDictionary.LanguageID.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Company_AboutDictionary.Title.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Title""")
            __w.Write(Company_AboutDictionary.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(Company_AboutDictionary.Title.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(Company_AboutDictionary.Title.CellAttributes)
            ' The size and maxlength are fixed in the markup, while EditAttributes is appended
            ' after the value attribute and can add further attributes.
            __w.Write("><span id=""el_Title"">" & vbCrLf & "<input type=""text"" name=""x_Title"" id=""x_Title"" size=""30"" maxlength=""500"" value=""")
            __w.Write(Company_AboutDictionary.Title.EditValue)
            __w.Write("""")
            __w.Write(Company_AboutDictionary.Title.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(Company_AboutDictionary.Title.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Company_AboutDictionary.Description.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Description""")
            __w.Write(Company_AboutDictionary.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(Company_AboutDictionary.Description.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(Company_AboutDictionary.Description.CellAttributes)
            __w.Write("><span id=""el_Description"">" & vbCrLf & "<textarea name=""x_Description"" id=""x_Description"" cols=""35"" rows=""4""")
            __w.Write(Company_AboutDictionary.Description.EditAttributes)
            __w.Write(">")
            __w.Write(Company_AboutDictionary.Description.EditValue)
            __w.Write("</textarea>" & vbCrLf & "<script type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf)
            ' The script block differs by mode. When read-only, it builds an ew_ReadOnlyTextArea
            ' sized as 35 and 4 times the width and height multipliers, mirroring the textarea's
            ' cols and rows. When editable, it writes a stored resource block instead.
            If Company_AboutDictionary.Description.[ReadOnly] Then
                __w.Write(vbCrLf & "new ew_ReadOnlyTextArea('x_Description', 35*_width_multiplier, 4*_height_multiplier);" & vbCrLf)
            Else
                Me.WriteUTF8ResourceString(__w, 17597, 263, True)
            End If
            __w.Write(vbCrLf & "-->" & vbCrLf & "</script>" & vbCrLf & "</span>")
            __w.Write(Company_AboutDictionary.Description.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' x_DictionaryID is written as a hidden input whatever the fields' Visible flags, so the
        ' record's key posts back with every submit. Its value is HTML-encoded since it sits
        ' inside a quoted attribute.
        __w.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<input type=""hidden"" name=""x_DictionaryID"" id=""x_DictionaryID"" value=""")
        __w.Write(Global.AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(Company_AboutDictionary.DictionaryID.CurrentValue))
        __w.Write(""" />" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""btnAction"" id=""btnAction"" value=""")
        __w.Write(Global.AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("EditBtn")))
        __w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
        ' The footer is written after the form closes and before the final stored block.
        Company_AboutDictionary_edit.ShowPageFooter()
        Me.WriteUTF8ResourceString(__w, 17860, 270, True)
    End Sub

    <DebuggerNonUserCode>
    Private Sub __BuildControlTree(__ctrl As Company_AboutDictionaryedit)
        ' 65001 is the UTF-8 code page, matching the UTF-8 resource slices written during
        ' rendering.
        __ctrl.CodePage = 65001
        __ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' Ties the "Content" region to __BuildControlContent. The form therefore renders when the
        ' master page renders that placeholder.
        Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent)))
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    <DebuggerNonUserCode>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Must run before any rendering, because each WriteUTF8ResourceString call reads from this
        ' pointer. __stringResource is already filled, since the constructor runs before
        ' FrameworkInitialize.
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        ' Registers the six paths gathered in the constructor as dependencies of this page.
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <DebuggerNonUserCode>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -34353684
    End Function

    <DebuggerNonUserCode>
    Public Overrides Sub ProcessRequest(context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
