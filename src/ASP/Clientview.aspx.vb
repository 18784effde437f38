' Renders a read-only detail view of one client record inside a master page. The constructor loads
' a string resource and a dependency list into shared fields the first time it runs.
' FrameworkInitialize then points the page at that resource, builds the control tree and registers
' the dependencies. BuildControlTree registers a template for the "Content" region whose builder,
' BuildControlContent, attaches RenderContent as the render method. RenderContent writes the
' title, the action links, one table row per visible field and a footer. It reads field captions,
' attributes and values from Client, and messages, URLs and export options from Client_view.
Imports System.Web.UI

Namespace ASP
    ''' <summary>
    ''' Page class layered over Global.Clientview, whose members (Client, Client_view, Language,
    ''' Security) supply all data written here; this class only wires up rendering.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class Clientview
        Inherits Global.Clientview

        ''' <summary>
        ''' False until the first constructor call finishes filling stringResource and
        ''' fileDependencies; after that every later instance reuses those shared values.
        ''' </summary>
        Private Shared initialized As Boolean
        ''' <summary>
        ''' Resource read once by ReadStringResource; FrameworkInitialize hands it to
        ''' SetStringResourcePointer so WriteUTF8ResourceString can copy blocks from it.
        ''' </summary>
        Private Shared stringResource As Object
        ''' <summary>
        ''' Wrapped form of the six paths below, added to each instance in FrameworkInitialize.
        ''' </summary>
        Private Shared fileDependencies As Object

        ''' <summary>
        ''' Fixes the app-relative path and, on the first instance only, loads the shared resource
        ''' and dependency list; the script timeout is set on every instance.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Admin/Clientview.aspx"
            If Not initialized Then
                stringResource = Me.ReadStringResource()
                ' VB bounds are inclusive, so dependencies(5) holds six entries, indices 0 to 5,
                ' matching the six assignments.
                Dim dependencies(5) As String
                dependencies(0) = "~/Admin/Clientview.aspx"
                dependencies(1) = "~/Admin/ewmenu.ascx"
                dependencies(2) = "~/Admin/ewmenu.ascx.vb"
                dependencies(3) = "~/Admin/masterpage.master"
                dependencies(4) = "~/Admin/masterpage.master.vb"
                dependencies(5) = "~/Admin/Clientview.aspx.vb"
                ' Covers the page, the menu control, the master page and their code files, each
                ' listed as markup plus its .vb file except the page markup itself.
                fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                initialized = True
            End If
            ' ScriptTimeout is in seconds and is applied per request, independent of the once-only
            ' block above.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Called through the CompiledTemplateBuilder registered in BuildControlTree; it adds no
        ''' child controls and only replaces the render step of the template container with
        ''' RenderContent.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub BuildControlContent(ctrl As Control)
            ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderContent))
        End Sub

        ''' <summary>
        ''' Emits the whole content region as text in a fixed order: optional validation script,
        ''' title, links, messages, field table, footer, optional startup script. parameterContainer
        ''' is not used.
        ''' </summary>
        Private Sub RenderContent(writer As HtmlTextWriter, parameterContainer As Control)
            writer.Write(vbCrLf)
            ' An empty Client.Export means normal browser display; when it is set (export mode)
            ' the scripts and navigation links are left out, but the surrounding markup is still
            ' written.
            If Global.AspNetMaker9_Travel_System_Centralized.ew_Empty(Client.Export) Then
                ' Copies a stored block of markup from the shared resource by offset and length,
                ' before and after the inline validation flag line.
                Me.WriteUTF8ResourceString(writer, 3833, 509, True)
                writer.Write(vbCrLf & "Client_view.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
                Me.WriteUTF8ResourceString(writer, 4342, 332, True)
            End If
            ' The title joins two localized phrases with the table caption, followed by the export
            ' options.
            writer.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
            writer.Write(Language.Phrase("View"))
            writer.Write("&nbsp;")
            writer.Write(Language.Phrase("TblTypeTABLE"))
            writer.Write(Client.TableCaption)
            writer.Write(vbCrLf & "&nbsp;&nbsp;")
            Client_view.ExportOptions.Render("body")
            writer.Write(vbCrLf & "</p>" & vbCrLf)
            ' Links are built from Client_view URLs; Back to List is always shown outside export
            ' mode, while Add, Edit and Delete each depend on the matching Security permission.
            If Global.AspNetMaker9_Travel_System_Centralized.ew_Empty(Client.Export) Then
                writer.Write(vbCrLf & "<p class=""aspnetmaker"">" & vbCrLf & "<a href=""")
                writer.Write(Client_view.ListUrl)
                writer.Write(""">")
                writer.Write(Language.Phrase("BackToList"))
                writer.Write("</a>&nbsp;" & vbCrLf)
                If Security.CanAdd Then
                    writer.Write(vbCrLf & "<a href=""")
                    writer.Write(Client_view.AddUrl)
                    writer.Write(""">")
                    writer.Write(Language.Phrase("ViewPageAddLink"))
                    writer.Write("</a>&nbsp;" & vbCrLf)
                End If
                If Security.CanEdit Then
                    writer.Write(vbCrLf & "<a href=""")
                    writer.Write(Client_view.EditUrl)
                    writer.Write(""">")
                    writer.Write(Language.Phrase("ViewPageEditLink"))
                    writer.Write("</a>&nbsp;" & vbCrLf)
                End If
                If Security.CanDelete Then
                    writer.Write(vbCrLf & "<a href=""")
                    writer.Write(Client_view.DeleteUrl)
                    writer.Write(""">")
                    writer.Write(Language.Phrase("ViewPageDeleteLink"))
                    writer.Write("</a>&nbsp;" & vbCrLf)
                End If
            End If
            ' Written even in export mode, when no opening paragraph was emitted by the block
            ' above.
            writer.Write(vbCrLf & "</p>" & vbCrLf)
            ' The header and message are written by Client_view between the links and the field
            ' table.
            Client_view.ShowPageHeader()
            Client_view.ShowMessage()
            ' Opens the outer grid and the inner field table; each visible field below adds one
            ' row, so if no field is visible the table is left with no rows.
            writer.Write(vbCrLf & "<p />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable"">" & vbCrLf)
            ' Every field row follows the same pattern: a header cell with the caption, then a
            ' value cell whose div carries the view attributes and the formatted ViewValue. The
            ' row id is "r_" plus the field name.
            If Client.CompanyID.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_CompanyID""")
                ' Every row uses the table-level Client.RowAttributes, not anything held by the
                ' field, so all rows share the same attributes.
                writer.Write(Client.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(Client.CompanyID.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(Client.CompanyID.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(Client.CompanyID.ViewAttributes)
                writer.Write(">")
                writer.Write(Client.CompanyID.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If Client.RegisteredFromApplicationID.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_RegisteredFromApplicationID""")
                writer.Write(Client.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(Client.RegisteredFromApplicationID.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(Client.RegisteredFromApplicationID.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(Client.RegisteredFromApplicationID.ViewAttributes)
                writer.Write(">")
                writer.Write(Client.RegisteredFromApplicationID.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If Client.ClientName.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_ClientName""")
                writer.Write(Client.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(Client.ClientName.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(Client.ClientName.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(Client.ClientName.ViewAttributes)
                writer.Write(">")
                writer.Write(Client.ClientName.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If Client.ClientCityID.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_ClientCityID""")
                writer.Write(Client.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(Client.ClientCityID.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(Client.ClientCityID.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(Client.ClientCityID.ViewAttributes)
                writer.Write(">")
                writer.Write(Client.ClientCityID.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If Client.ClientMail.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_ClientMail""")
                writer.Write(Client.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(Client.ClientMail.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(Client.ClientMail.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(Client.ClientMail.ViewAttributes)
                writer.Write(">" & vbCrLf)
                ' The mail value is wrapped in an anchor only when LinkAttributes is non-empty;
                ' otherwise the plain value is written. The wrapping div is the same in both
                ' cases.
                If Global.AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(Client.ClientMail.LinkAttributes) Then
                    writer.Write(vbCrLf & "<a")
                    writer.Write(Client.ClientMail.LinkAttributes)
                    writer.Write(">")
                    writer.Write(Client.ClientMail.ViewValue)
                    writer.Write("</a>" & vbCrLf)
                Else
                    writer.Write(Client.ClientMail.ViewValue)
                    writer.Write(vbCrLf)
                End If
                writer.Write(vbCrLf & "</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If Client.RegisterDate.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_RegisterDate""")
                writer.Write(Client.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(Client.RegisterDate.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(Client.RegisterDate.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(Client.RegisterDate.ViewAttributes)
                writer.Write(">")
                writer.Write(Client.RegisterDate.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If Client.UserID.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_UserID""")
                writer.Write(Client.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(Client.UserID.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(Client.UserID.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(Client.UserID.ViewAttributes)
                writer.Write(">")
                writer.Write(Client.UserID.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If Client.UserID_Add.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_UserID_Add""")
                writer.Write(Client.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(Client.UserID_Add.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(Client.UserID_Add.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(Client.UserID_Add.ViewAttributes)
                writer.Write(">")
                writer.Write(Client.UserID_Add.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If Client.Date_Add.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_Date_Add""")
                writer.Write(Client.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(Client.Date_Add.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(Client.Date_Add.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(Client.Date_Add.ViewAttributes)
                writer.Write(">")
                writer.Write(Client.Date_Add.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If Client.UserID_Edit.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_UserID_Edit""")
                writer.Write(Client.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(Client.UserID_Edit.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(Client.UserID_Edit.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(Client.UserID_Edit.ViewAttributes)
                writer.Write(">")
                writer.Write(Client.UserID_Edit.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If Client.Date_Edit.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_Date_Edit""")
                writer.Write(Client.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(Client.Date_Edit.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(Client.Date_Edit.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(Client.Date_Edit.ViewAttributes)
                writer.Write(">")
                writer.Write(Client.Date_Edit.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            writer.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf)
            Client_view.ShowPageFooter()
            ' Placeholder startup script block, written only outside export mode.
            If Global.AspNetMaker9_Travel_System_Centralized.ew_Empty(Client.Export) Then writer.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End Sub

        ''' <summary>
        ''' Sets UTF-8 output (code page 65001) and the master page, and must run before the master
        ''' page is applied. It registers the "Content" template so the master fills that region
        ''' through BuildControlContent. The page's own tree gets only a line-break literal.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub BuildControlTree(ctrl As Clientview)
            ctrl.CodePage = 65001
            ctrl.MasterPageFile = "masterpage.master"
            Me.InitializeCulture()
            ' The name "Content" must match the content placeholder in masterpage.master, or the
            ' template has no region to fill.
            Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildControlContent)))
            Dim parser As IParserAccessor = ctrl
            ' Through IParserAccessor the literal is added as a parsed child of the page itself.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' Sets the resource pointer before BuildControlTree so that RenderContent's later
        ''' WriteUTF8ResourceString calls read from the shared resource loaded in the constructor.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Offset 0 means resource positions passed to WriteUTF8ResourceString count from the
            ' start of stringResource.
            Me.SetStringResourcePointer(stringResource, 0)
            BuildControlTree(Me)
            Me.AddWrappedFileDependencies(fileDependencies)
        End Sub

        ''' <summary>
        ''' Returns a constant, so every instance of this page type reports the same type hash.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 175665309
        End Function

        ''' <summary>
        ''' Adds nothing to the base request handling; it passes the context straight through.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
