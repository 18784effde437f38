' Renders a read-only page showing one WebsiteInfoSocialNetwork record's fields inside the admin
' master page. The constructor sets the page path and, on the first instance only, loads a shared
' string resource and a dependency list into shared fields. FrameworkInitialize then points the
' page at that resource and builds a control tree whose "Content" template hands all rendering to
' RenderContent. RenderContent writes the title, export options, permission-gated action links and
' one table row per visible field. It reads field data from WebsiteInfoSocialNetwork and URLs and
' messages from WebsiteInfoSocialNetwork_view, and leaves out scripts and navigation whenever
' ew_Empty reports Export as not empty.
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Web.UI
Imports AspNetMaker9_Travel_System_Centralized

Namespace ASP
    <CompilerGlobalScope()> _
    Public Class WebsiteInfoSocialNetworkview
        Inherits Global.WebsiteInfoSocialNetworkview

        ''' <summary>
        ''' Guards one-time setup shared by every instance of this page class in the process. It
        ''' becomes True only after both the resource and the dependencies are stored.
        ''' </summary>
        Private Shared initialized As Boolean
        ''' <summary>
        ''' String resource read once and reused. Each instance's FrameworkInitialize points at it,
        ''' and WriteUTF8ResourceString copies blocks out of it during rendering.
        ''' </summary>
        Private Shared stringResource As Object
        ''' <summary>
        ''' Wrapped form of the six dependency paths, built once and added to each instance in
        ''' FrameworkInitialize.
        ''' </summary>
        Private Shared fileDependencies As Object

        <DebuggerNonUserCode()> _
        Public Sub New()
            ' Set on every instance, outside the shared check, so each page carries its own
            ' virtual path; the relative master page name set later resolves against it.
            Me.AppRelativeVirtualPath = "~/Admin/WebsiteInfoSocialNetworkview.aspx"
            ' Only the first construction enters this block; later instances reuse the shared
            ' fields as they stand.
            If Not initialized Then
                stringResource = Me.ReadStringResource()
                ' Declaring the bound as 5 gives six slots, indexes 0 to 5, one for each path
                ' below.
                Dim dependencies(5) As String
                dependencies(0) = "~/Admin/WebsiteInfoSocialNetworkview.aspx"
                dependencies(1) = "~/Admin/ewmenu.ascx"
                dependencies(2) = "~/Admin/ewmenu.ascx.vb"
                dependencies(3) = "~/Admin/masterpage.master"
                dependencies(4) = "~/Admin/masterpage.master.vb"
                dependencies(5) = "~/Admin/WebsiteInfoSocialNetworkview.aspx.vb"
                fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' Set last, so if reading the resource or wrapping the dependencies throws, the
                ' flag stays False and the next instance repeats the setup.
                initialized = True
            End If
            ' ScriptTimeout is measured in seconds and is assigned on every construction.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        <DebuggerNonUserCode()> _
        Private Sub BuildControlContent(ByVal ctrl As Control)
            ' Rendering for the content placeholder is replaced by RenderContent, so its markup
            ' comes from direct writes rather than from child controls.
            ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderContent))
        End Sub

        ''' <summary>
        ''' Writes the page body in a fixed order: client script, title with export options, action
        ''' links, header and message, the field grid, footer, and startup script. The first block,
        ''' the links and the final script are written only when Export is empty.
        ''' </summary>
        Private Sub RenderContent(ByVal writer As HtmlTextWriter, ByVal parameterContainer As Control)
            writer.Write(vbCrLf)
            ' On screen output, two blocks of the shared resource, each chosen by an offset and a
            ' length, are written around a script line that turns on client-side validation.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(WebsiteInfoSocialNetwork.Export) Then
                Me.WriteUTF8ResourceString(writer, 12724, 635, True)
                writer.Write(vbCrLf & "WebsiteInfoSocialNetwork_view.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
                Me.WriteUTF8ResourceString(writer, 13359, 368, True)
            End If
            writer.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
            writer.Write(Language.Phrase("View"))
            writer.Write("&nbsp;")
            writer.Write(Language.Phrase("TblTypeTABLE"))
            writer.Write(WebsiteInfoSocialNetwork.TableCaption)
            writer.Write(vbCrLf & "&nbsp;&nbsp;")
            WebsiteInfoSocialNetwork_view.ExportOptions.Render("body")
            writer.Write(vbCrLf & "</p>" & vbCrLf)
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(WebsiteInfoSocialNetwork.Export) Then
                writer.Write(vbCrLf & "<p class=""aspnetmaker"">" & vbCrLf & "<a href=""")
                writer.Write(WebsiteInfoSocialNetwork_view.ListUrl)
                writer.Write(""">")
                writer.Write(Language.Phrase("BackToList"))
                writer.Write("</a>&nbsp;" & vbCrLf)
                ' Each link depends only on its own permission flag. For example, a user with
                ' CanEdit but without CanAdd or CanDelete sees only the back link and the edit
                ' link.
                If Security.CanAdd Then
                    writer.Write(vbCrLf & "<a href=""")
                    writer.Write(WebsiteInfoSocialNetwork_view.AddUrl)
                    writer.Write(""">")
                    writer.Write(Language.Phrase("ViewPageAddLink"))
                    writer.Write("</a>&nbsp;" & vbCrLf)
                End If
                If Security.CanEdit Then
                    writer.Write(vbCrLf & "<a href=""")
                    writer.Write(WebsiteInfoSocialNetwork_view.EditUrl)
                    writer.Write(""">")
                    writer.Write(Language.Phrase("ViewPageEditLink"))
                    writer.Write("</a>&nbsp;" & vbCrLf)
                End If
                If Security.CanDelete Then
                    writer.Write(vbCrLf & "<a href=""")
                    writer.Write(WebsiteInfoSocialNetwork_view.DeleteUrl)
                    writer.Write(""">")
                    writer.Write(Language.Phrase("ViewPageDeleteLink"))
                    writer.Write("</a>&nbsp;" & vbCrLf)
                End If
            End If
            writer.Write(vbCrLf & "</p>" & vbCrLf)
            ' Called after the link paragraph is closed and before the grid opens, so any header
            ' or message comes before the record's fields.
            WebsiteInfoSocialNetwork_view.ShowPageHeader()
            WebsiteInfoSocialNetwork_view.ShowMessage()
            ' Opens three nested containers: the outer grid table, the middle panel div and the
            ' inner ewTable. They are closed together after the last field row.
            writer.Write(vbCrLf & "<p />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable"">" & vbCrLf)
            ' SocialNetworkID
            If WebsiteInfoSocialNetwork.SocialNetworkID.Visible Then
                ' Each field row follows this pattern. The row id is r_ followed by the field
                ' name, and every row shares the table-level RowAttributes. The value cell gets
                ' the field's CellAttributes, its inner div gets ViewAttributes, and the text
                ' shown is the already formatted ViewValue.
                writer.Write(vbCrLf & vbTab & "<tr id=""r_SocialNetworkID""")
                writer.Write(WebsiteInfoSocialNetwork.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(WebsiteInfoSocialNetwork.SocialNetworkID.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(WebsiteInfoSocialNetwork.SocialNetworkID.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(WebsiteInfoSocialNetwork.SocialNetworkID.ViewAttributes)
                writer.Write(">")
                writer.Write(WebsiteInfoSocialNetwork.SocialNetworkID.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            ' Link
            If WebsiteInfoSocialNetwork.Link.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_Link""")
                writer.Write(WebsiteInfoSocialNetwork.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(WebsiteInfoSocialNetwork.Link.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(WebsiteInfoSocialNetwork.Link.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(WebsiteInfoSocialNetwork.Link.ViewAttributes)
                writer.Write(">")
                writer.Write(WebsiteInfoSocialNetwork.Link.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            ' Sort
            If WebsiteInfoSocialNetwork.Sort.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_Sort""")
                writer.Write(WebsiteInfoSocialNetwork.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(WebsiteInfoSocialNetwork.Sort.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(WebsiteInfoSocialNetwork.Sort.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(WebsiteInfoSocialNetwork.Sort.ViewAttributes)
                writer.Write(">")
                writer.Write(WebsiteInfoSocialNetwork.Sort.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            ' Show
            If WebsiteInfoSocialNetwork.Show.Visible Then
                ' The Show row renders a checkbox in place of a text div, so the field's
                ' ViewAttributes are never written here.
                writer.Write(vbCrLf & vbTab & "<tr id=""r_Show""")
                writer.Write(WebsiteInfoSocialNetwork.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(WebsiteInfoSocialNetwork.Show.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(WebsiteInfoSocialNetwork.Show.CellAttributes)
                writer.Write(">" & vbCrLf)
                ' The raw CurrentValue is compared as text. A value of 1 converts to "1" and
                ' checks the box. Any other value, including Nothing, which converts to an empty
                ' string, leaves it unchecked. ViewValue is used only as the checkbox's value
                ' attribute.
                If Convert.ToString(WebsiteInfoSocialNetwork.Show.CurrentValue) = "1" Then
                    writer.Write(vbCrLf & "<input type=""checkbox"" value=""")
                    writer.Write(WebsiteInfoSocialNetwork.Show.ViewValue)
                    ' The box is disabled and any click resets the form, which keeps it
                    ' display-only either way.
                    writer.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                Else
                    writer.Write(vbCrLf & "<input type=""checkbox"" value=""")
                    writer.Write(WebsiteInfoSocialNetwork.Show.ViewValue)
                    writer.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                End If
                ' This row has no inner div to close, unlike the other field rows.
                writer.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            ' UserID_Add
            If WebsiteInfoSocialNetwork.UserID_Add.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_UserID_Add""")
                writer.Write(WebsiteInfoSocialNetwork.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(WebsiteInfoSocialNetwork.UserID_Add.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(WebsiteInfoSocialNetwork.UserID_Add.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(WebsiteInfoSocialNetwork.UserID_Add.ViewAttributes)
                writer.Write(">")
                writer.Write(WebsiteInfoSocialNetwork.UserID_Add.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            ' Date_Add
            If WebsiteInfoSocialNetwork.Date_Add.Visible Then
                ' Dates are written from ViewValue, so any date formatting is already present in
                ' that value when it reaches this row.
                writer.Write(vbCrLf & vbTab & "<tr id=""r_Date_Add""")
                writer.Write(WebsiteInfoSocialNetwork.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(WebsiteInfoSocialNetwork.Date_Add.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(WebsiteInfoSocialNetwork.Date_Add.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(WebsiteInfoSocialNetwork.Date_Add.ViewAttributes)
                writer.Write(">")
                writer.Write(WebsiteInfoSocialNetwork.Date_Add.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            ' UserID_Edit
            If WebsiteInfoSocialNetwork.UserID_Edit.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_UserID_Edit""")
                writer.Write(WebsiteInfoSocialNetwork.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(WebsiteInfoSocialNetwork.UserID_Edit.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(WebsiteInfoSocialNetwork.UserID_Edit.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(WebsiteInfoSocialNetwork.UserID_Edit.ViewAttributes)
                writer.Write(">")
                writer.Write(WebsiteInfoSocialNetwork.UserID_Edit.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            ' Date_Edit
            If WebsiteInfoSocialNetwork.Date_Edit.Visible Then
                writer.Write(vbCrLf & vbTab & "<tr id=""r_Date_Edit""")
                writer.Write(WebsiteInfoSocialNetwork.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                writer.Write(WebsiteInfoSocialNetwork.Date_Edit.FldCaption)
                writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(WebsiteInfoSocialNetwork.Date_Edit.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(WebsiteInfoSocialNetwork.Date_Edit.ViewAttributes)
                writer.Write(">")
                writer.Write(WebsiteInfoSocialNetwork.Date_Edit.ViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            ' Closes the inner table, the panel div and the outer grid cell, row and table in
            ' reverse order of opening.
            writer.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf)
            ' Called only after the grid is fully closed, so any footer output follows the record.
            WebsiteInfoSocialNetwork_view.ShowPageFooter()
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(WebsiteInfoSocialNetwork.Export) Then
                ' The table-specific startup script block is emitted only on screen output, never
                ' in export mode.
                writer.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
            End If
        End Sub

        <DebuggerNonUserCode()> _
        Private Sub BuildControlTree(ByVal ctrl As WebsiteInfoSocialNetworkview)
            ' Code page 65001 is UTF-8, which matches the UTF-8 resource blocks written during
            ' rendering.
            ctrl.CodePage = 65001
            ctrl.MasterPageFile = "masterpage.master"
            ' Culture is set up before the content template is registered, so later phrase lookups
            ' see it.
            Me.InitializeCulture()
            ' Registers the template for the master page's "Content" placeholder. When
            ' instantiated, it calls BuildControlContent, which wires RenderContent to the
            ' container.
            Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildControlContent)))
            Dim parser As IParserAccessor = ctrl
            ' Adds a line break as the page's only direct parsed child; all visible output goes
            ' through the content template.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()> _
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Points this instance at the shared resource before the tree is built, so
            ' RenderContent can read blocks from it later.
            Me.SetStringResourcePointer(stringResource, 0)
            BuildControlTree(Me)
            ' Adds the shared dependency list to this instance after the tree is built.
            Me.AddWrappedFileDependencies(fileDependencies)
        End Sub

        <DebuggerNonUserCode()> _
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a fixed constant, so every instance reports the same type hash.
            Return 1856526321
        End Function

        <DebuggerNonUserCode()> _
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            ' Hands the request straight to the base page, which runs the lifecycle that reaches
            ' FrameworkInitialize and rendering.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
