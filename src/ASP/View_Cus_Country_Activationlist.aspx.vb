' Renders a paged, sortable HTML list of View_Cus_Country_Activation rows inside the master page's
' Content placeholder, with the columns Name_Unused, IsActiveWebsite and AgentID.
' FrameworkInitialize attaches the shared string resource, builds the control tree and registers
' the shared file dependencies. The control tree registers a Content template whose builder
' installs __RenderContent as the render delegate, so all page markup is written there at render
' time. __RenderContent loads the recordset and fixes StartRec, DisplayRecs and StopRec. It then
' writes an upper pager, a header row, the data rows and a lower pager, and closes the recordset.
' Export mode drops the pagers and scripts, and ExportAll together with an export writes every
' record.
Imports System.Web.UI

Namespace ASP

''' <summary>
''' Page class for the ~/Admin list page. Beyond the init flag and two shared caches it declares no
''' state of its own; everything it renders comes from View_Cus_Country_Activation,
''' View_Cus_Country_Activation_list, Language and Security.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class View_Cus_Country_Activationlist
    Inherits Global.View_Cus_Country_Activationlist

    ''' <summary>
    ''' Shared by all instances. It is set once the first constructor has filled __stringResource
    ''' and __fileDependencies, so later constructions skip the resource read and the dependency
    ''' wrapping.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Sets the app-relative path on every instance, does the one-time shared setup on the first
    ''' construction only, then raises the script timeout.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Admin/View_Cus_Country_Activationlist.aspx"
        If Not __initialized Then
            ' The result is kept in a shared field because FrameworkInitialize hands it to
            ' SetStringResourcePointer, and __RenderContent later writes slices of it through
            ' WriteUTF8ResourceString.
            __stringResource = ReadStringResource()
            ' In VB, Dim dependencies(5) declares an upper bound of 5, giving six slots at indices
            ' 0 through 5. They are all filled below with the page, the menu control and master
            ' page with their code files, and the page's own code file.
            Dim dependencies(5) As String
            dependencies(0) = "~/Admin/View_Cus_Country_Activationlist.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/View_Cus_Country_Activationlist.aspx.vb"
            ' The wrapped list is stored once in a shared field and attached to each instance in
            ' FrameworkInitialize through AddWrappedFileDependencies.
            __fileDependencies = GetWrappedFileDependencies(dependencies)
            ' Set last, so the flag becomes true only after both shared fields hold values.
            __initialized = True
        End If
        ' ScriptTimeout is in seconds. It sits outside the one-time block, so it is applied on
        ' every construction.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    #Region "Aspx Code Renderer"

    ''' <summary>
    ''' Runs when the Content template is instantiated. It adds no child controls; instead it makes
    ''' __RenderContent write the container's entire output.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlContent(ByVal __ctrl As System.Web.UI.Control)
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf __RenderContent))
    End Sub

    ''' <summary>
    ''' Writes the list page's markup straight to __w in document order. StartRec, DisplayRecs,
    ''' Pager and StopRec are set before the parts that read them, so the steps here cannot be
    ''' freely reordered.
    ''' </summary>
    Private Sub __RenderContent(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        __w.Write(vbCrLf)
        ' Render Content
        If (ew_Empty(View_Cus_Country_Activation.Export)) Then
            ' Writes a fixed slice of the shared string resource, given as an offset and a length.
            ' Both numbers must match the resource read in the constructor.
            Me.WriteUTF8ResourceString(__w, 11804, 656, True)
            __w.Write(vbCrLf & "View_Cus_Country_Activation_list.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            __w.Write(vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf & "<script type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "var ew_DHTMLEditors = [];" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your client script here, no need to add script tags." & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End If
        If Not ew_Empty(View_Cus_Country_Activation.Export) AndAlso View_Cus_Country_Activation.Export = "print" Then
        End If
        ' The recordset is loaded once here. It is read forward-only by the skip loop and the row
        ' loop below, then closed after the data table.
        View_Cus_Country_Activation_list.Recordset = View_Cus_Country_Activation_list.LoadRecordset
        ' StartRec starts at 1 and only SetUpStartRec moves it. With ExportAll and an export set,
        ' that call is skipped, so output starts at the first record.
        View_Cus_Country_Activation_list.StartRec = 1 ' Initialize
        ' Set the last record to display
        If View_Cus_Country_Activation_list.DisplayRecs <= 0 Then
            ' A non-positive DisplayRecs means show everything on one page. For example, 0 with 45
            ' records gives 45 per page, which matches none of the 20, 50 or 100 options in the
            ' records-per-page list.
            View_Cus_Country_Activation_list.DisplayRecs = View_Cus_Country_Activation_list.TotalRecs
        End If
        ' Skipped for a full export, so StartRec keeps the value 1 set above and no rows before
        ' the current page are left out.
        If Not (View_Cus_Country_Activation.ExportAll AndAlso ew_NotEmpty(View_Cus_Country_Activation.Export)) Then
            View_Cus_Country_Activation_list.SetUpStartRec() ' Set up start record position
        End If
        __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"" style=""white-space: nowrap;"">")
        ' The title is the localized custom-view phrase followed by the table caption, with the
        ' export options on the same line.
        __w.Write(Language.Phrase("TblTypeCUSTOMVIEW"))
        __w.Write(View_Cus_Country_Activation.TableCaption)
        __w.Write(vbCrLf & "&nbsp;&nbsp;")
        ' Export options
        View_Cus_Country_Activation_list.ExportOptions.Render("body")
        __w.Write(vbCrLf & "</p>" & vbCrLf)
        ' Page Header
        View_Cus_Country_Activation_list.ShowPageHeader()
        ' Show Message
        View_Cus_Country_Activation_list.ShowMessage()
        ' Opens the outer grid table. Its row and cell are closed near the end by the
        ' </td></tr></table> write, after the lower pager.
        __w.Write(vbCrLf & "<br />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf)
        ' Top button panel
        If ew_Empty(View_Cus_Country_Activation.Export) Then
            ' Grid Upper panel
            __w.Write(vbCrLf & "<div class=""ewGridUpperPanel"">" & vbCrLf)
            ' The pager form is left out during gridadd or gridedit, but the surrounding upper
            ' panel div is still written.
            If View_Cus_Country_Activation.CurrentAction <> "gridadd" AndAlso View_Cus_Country_Activation.CurrentAction <> "gridedit" Then
                ' The form has no action or method, so by HTML rules it submits by GET to the
                ' current URL. The pageno box and the RecPerPage select travel with it.
                __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                ' Display page numbers
                If View_Cus_Country_Activation_list.Pager Is Nothing Then
                    ' The pager is created lazily from StartRec, DisplayRecs and TotalRecs as they
                    ' stand now. The lower panel finds it already set and reuses the same
                    ' instance, so both pagers show the same state.
                    View_Cus_Country_Activation_list.Pager = New cPrevNextPager(View_Cus_Country_Activation_list.StartRec, View_Cus_Country_Activation_list.DisplayRecs, View_Cus_Country_Activation_list.TotalRecs)
                End If
                ' With no records, the Else branch shows a reason message in place of the page
                ' controls.
                If View_Cus_Country_Activation_list.Pager.RecordCount > 0 Then
                    __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                    __w.Write(Language.Phrase("Page"))
                    __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                    If View_Cus_Country_Activation_list.Pager.FirstButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        ' Each enabled button's href is PageUrl with start=N appended directly, so
                        ' PageUrl has to end with its own query separator. N is the target record
                        ' position, taken from the button's Start.
                        __w.Write(View_Cus_Country_Activation_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(View_Cus_Country_Activation_list.Pager.FirstButton.Start)
                        __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerFirst"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                    Else
                        ' A disabled button shows the matching disab image with the same alt text
                        ' and no link.
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerFirst"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                    If View_Cus_Country_Activation_list.Pager.PrevButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        __w.Write(View_Cus_Country_Activation_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(View_Cus_Country_Activation_list.Pager.PrevButton.Start)
                        __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerPrevious"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerPrevious"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    ' The current page number is a plain text input named and id'd pageno,
                    ' pre-filled with Pager.CurrentPage.
                    __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                    __w.Write("pageno")
                    __w.Write(""" id=""")
                    __w.Write("pageno")
                    __w.Write(""" value=""")
                    __w.Write(View_Cus_Country_Activation_list.Pager.CurrentPage)
                    __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                    If View_Cus_Country_Activation_list.Pager.NextButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        __w.Write(View_Cus_Country_Activation_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(View_Cus_Country_Activation_list.Pager.NextButton.Start)
                        __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerNext"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerNext"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                    If View_Cus_Country_Activation_list.Pager.LastButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        __w.Write(View_Cus_Country_Activation_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(View_Cus_Country_Activation_list.Pager.LastButton.Start)
                        __w.Write("""><img src=""aspximages/last.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerLast"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbTab & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/lastdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerLast"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    __w.Write(vbCrLf & vbTab & "<td><span class=""aspnetmaker"">&nbsp;")
                    __w.Write(Language.Phrase("Of"))
                    __w.Write("&nbsp;")
                    ' PageCount, FromIndex, ToIndex and RecordCount all come from the pager. For
                    ' example, the output can read Page 2 Of 3, Record 21 To 40 Of 45.
                    __w.Write(View_Cus_Country_Activation_list.Pager.PageCount)
                    __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                    __w.Write(Language.Phrase("Record"))
                    __w.Write("&nbsp;")
                    __w.Write(View_Cus_Country_Activation_list.Pager.FromIndex)
                    __w.Write("&nbsp;")
                    __w.Write(Language.Phrase("To"))
                    __w.Write("&nbsp;")
                    __w.Write(View_Cus_Country_Activation_list.Pager.ToIndex)
                    __w.Write("&nbsp;")
                    __w.Write(Language.Phrase("Of"))
                    __w.Write("&nbsp;")
                    __w.Write(View_Cus_Country_Activation_list.Pager.RecordCount)
                    __w.Write("</span>" & vbCrLf)
                Else
                    ' Nothing to display
                    If Security.CanList Then
                        ' Search desc
                        If (View_Cus_Country_Activation_list.SearchWhere = "0=101") Then
                            __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("EnterSearchCriteria"))
                            __w.Write("</span>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("NoRecord"))
                            __w.Write("</span>" & vbCrLf & vbTab)
                        End If
                    Else
                        __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("NoPermission"))
                        __w.Write("</span>" & vbCrLf & vbTab)
                    End If
                End If
                __w.Write(vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                ' The records-per-page chooser appears only when there is at least one record.
                If View_Cus_Country_Activation_list.TotalRecs > 0 Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                    __w.Write(Language.Phrase("RecordsPerPage"))
                    ' The hidden t field sends the table name View_Cus_Country_Activation along
                    ' with RecPerPage when the select's onchange submits the form.
                    __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""View_Cus_Country_Activation"" />" & vbCrLf & "<select name=""")
                    __w.Write("RecPerPage")
                    __w.Write(""" id=""")
                    __w.Write("RecPerPage")
                    __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                    ' An option is marked selected only when DisplayRecs exactly equals 20, 50 or
                    ' 100. For any other value, such as 45, none is marked and the browser shows
                    ' the first option, 20.
                    If View_Cus_Country_Activation_list.DisplayRecs = 20 Then
                        __w.Write(" selected=""selected""")
                    End If
                    __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                    If View_Cus_Country_Activation_list.DisplayRecs = 50 Then
                        __w.Write(" selected=""selected""")
                    End If
                    __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                    If View_Cus_Country_Activation_list.DisplayRecs = 100 Then
                        __w.Write(" selected=""selected""")
                    End If
                    __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                End If
                __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
            End If
            ' Empty div that closes the upper panel. It is written whenever Export is empty, even
            ' during gridadd or gridedit.
            __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
        End If
        ' Second fixed slice of the string resource. It is written in every mode, just before the
        ' data table.
        Me.WriteUTF8ResourceString(__w, 12460, 264, True)
        ' The header and body are written only when TotalRecs is positive. Otherwise only the
        ' pager message explains the empty list.
        If View_Cus_Country_Activation_list.TotalRecs > 0 Then
            __w.Write(vbCrLf & "<table cellspacing=""0"" data-rowhighlightclass=""ewTableHighlightRow"" data-rowselectclass=""ewTableSelectRow"" data-roweditclass=""ewTableEditRow"" class=""ewTable ewTableSeparate"">" & vbCrLf)
            ' TableCustomInnerHtml is written raw, between the table tag and thead.
            __w.Write(View_Cus_Country_Activation.TableCustomInnerHtml)
            __w.Write(vbCrLf & "<thead><!-- Table header -->" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf)
            ' Render list options
            View_Cus_Country_Activation_list.RenderListOptions()
            ' Render list options (header, left)
            View_Cus_Country_Activation_list.ListOptions.Render("header", "left")
            ' A column header is written only if its field is Visible. The same Visible test
            ' guards the matching body cell, which keeps header and body columns aligned.
            If View_Cus_Country_Activation.Name_Unused.Visible Then
                ' Name_Unused
                If View_Cus_Country_Activation.SortUrl(View_Cus_Country_Activation.Name_Unused) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(View_Cus_Country_Activation.Name_Unused.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(View_Cus_Country_Activation.SortUrl(View_Cus_Country_Activation.Name_Unused))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(View_Cus_Country_Activation.Name_Unused.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    ' The arrow reflects Sort: ASC shows sortup, DESC shows sortdown, and any
                    ' other value, such as empty, shows no arrow.
                    If View_Cus_Country_Activation.Name_Unused.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf View_Cus_Country_Activation.Name_Unused.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            ' Same header pattern as Name_Unused, applied to IsActiveWebsite.
            If View_Cus_Country_Activation.IsActiveWebsite.Visible Then
                ' IsActiveWebsite
                If View_Cus_Country_Activation.SortUrl(View_Cus_Country_Activation.IsActiveWebsite) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(View_Cus_Country_Activation.IsActiveWebsite.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(View_Cus_Country_Activation.SortUrl(View_Cus_Country_Activation.IsActiveWebsite))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(View_Cus_Country_Activation.IsActiveWebsite.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If View_Cus_Country_Activation.IsActiveWebsite.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf View_Cus_Country_Activation.IsActiveWebsite.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            ' Same header pattern again, applied to AgentID.
            If View_Cus_Country_Activation.AgentID.Visible Then
                ' AgentID
                If View_Cus_Country_Activation.SortUrl(View_Cus_Country_Activation.AgentID) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(View_Cus_Country_Activation.AgentID.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(View_Cus_Country_Activation.SortUrl(View_Cus_Country_Activation.AgentID))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(View_Cus_Country_Activation.AgentID.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If View_Cus_Country_Activation.AgentID.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf View_Cus_Country_Activation.AgentID.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            ' Render list options (header, right)
            View_Cus_Country_Activation_list.ListOptions.Render("header", "right")
            __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</thead>" & vbCrLf & "<tbody><!-- Table body -->" & vbCrLf)
            ' Set the last record to display
            If View_Cus_Country_Activation.ExportAll AndAlso ew_NotEmpty(View_Cus_Country_Activation.Export) Then
                View_Cus_Country_Activation_list.StopRec = View_Cus_Country_Activation_list.TotalRecs
            Else
                ' Example: StartRec 21, DisplayRecs 20 and TotalRecs 45 give 45 > 40, so StopRec
                ' is 40. With TotalRecs 30 the test fails and StopRec is 30.
                If View_Cus_Country_Activation_list.TotalRecs > (View_Cus_Country_Activation_list.StartRec + View_Cus_Country_Activation_list.DisplayRecs - 1) Then
                    View_Cus_Country_Activation_list.StopRec = View_Cus_Country_Activation_list.StartRec + View_Cus_Country_Activation_list.DisplayRecs - 1
                Else
                    View_Cus_Country_Activation_list.StopRec = View_Cus_Country_Activation_list.TotalRecs
                End If
            End If
            ' Move to first record
            If (View_Cus_Country_Activation_list.Recordset IsNot Nothing) AndAlso (View_Cus_Country_Activation_list.Recordset.HasRows) Then
                Dim i As Integer
                For i = 1 To View_Cus_Country_Activation_list.StartRec - 1
                    If (View_Cus_Country_Activation_list.Recordset.Read()) Then
                        View_Cus_Country_Activation_list.RecCnt += 1
                    End If
                Next
            Else
                ' When there is no reader, or it has no rows, a StopRec of 0 is replaced by
                ' GridAddRowCount, unless AllowAddDeleteRow is set.
                If (Not View_Cus_Country_Activation.AllowAddDeleteRow AndAlso View_Cus_Country_Activation_list.StopRec = 0) Then
                    View_Cus_Country_Activation_list.StopRec = View_Cus_Country_Activation.GridAddRowCount
                End If
            End If

            ' Initialize aggregate
            View_Cus_Country_Activation.RowType = 6 ' Render aggregate row
            ' Attributes are reset and RenderRow is called once with RowType 6, before any data
            ' row is handled.
            View_Cus_Country_Activation.ResetAttrs()
            View_Cus_Country_Activation_list.RenderRow()
            ' RowCnt is zeroed after the aggregate call, so the first data row on the page is
            ' numbered 1.
            View_Cus_Country_Activation_list.RowCnt = 0
            ' eof latches once Read returns False, so Read is not called again. The loop itself is
            ' bounded by RecCnt against StopRec, not by eof.
            Dim eof As Boolean = False
            Do While (View_Cus_Country_Activation_list.RecCnt < View_Cus_Country_Activation_list.StopRec)
                ' In gridadd mode no row is read at all.
                If View_Cus_Country_Activation.CurrentAction <> "gridadd" AndAlso Not eof Then
                    eof = Not View_Cus_Country_Activation_list.Recordset.Read()
                End If
                ' RecCnt rises on every pass, even after eof or in gridadd, so the loop always
                ' ends once RecCnt reaches StopRec.
                View_Cus_Country_Activation_list.RecCnt += 1
                ' RecCnt counts records from the start of the result, while RowCnt counts only
                ' those on this page. With StartRec 21, the first rendered record has RecCnt 21
                ' and RowCnt 1.
                If View_Cus_Country_Activation_list.RecCnt >= View_Cus_Country_Activation_list.StartRec Then
                    View_Cus_Country_Activation_list.RowCnt += 1

                    ' Set up key count
                    View_Cus_Country_Activation_list.KeyCount = ew_ConvertToInt(View_Cus_Country_Activation_list.RowIndex)

                    ' Init row class and style
                    View_Cus_Country_Activation.ResetAttrs()
                    ' Attributes and CssClass are cleared before each row, so values set for the
                    ' previous row do not carry over.
                    View_Cus_Country_Activation.CssClass = ""
                    If View_Cus_Country_Activation.CurrentAction = "gridadd" Then
                    Else
                        ' Row values come from the reader's current row, which the Read call above
                        ' just moved to.
                        View_Cus_Country_Activation_list.LoadRowValues(View_Cus_Country_Activation_list.Recordset) ' Load row values
                    End If
                    View_Cus_Country_Activation.RowType = 1 ' Render view
                    ' Set up row attributes
                    ew_SetAttr(View_Cus_Country_Activation.RowAttrs, New String(,) {{"onmouseover", "ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})

                    ' Render row
                    View_Cus_Country_Activation_list.RenderRow()
                    ' Render list options
                    View_Cus_Country_Activation_list.RenderListOptions()
                    ' RowAttributes, written inside the tr tag, carries the mouse-over, mouse-out
                    ' and click handlers placed in RowAttrs above.
                    __w.Write(vbCrLf & vbTab & "<tr")
                    ' Row start
                    __w.Write(View_Cus_Country_Activation.RowAttributes)
                    __w.Write(">" & vbCrLf)
                    ' Render list options (body, left)
                    View_Cus_Country_Activation_list.ListOptions.Render("body", "left")
                    ' Name_Unused
                    If View_Cus_Country_Activation.Name_Unused.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(View_Cus_Country_Activation.Name_Unused.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(View_Cus_Country_Activation.Name_Unused.ViewAttributes)
                        __w.Write(">")
                        __w.Write(View_Cus_Country_Activation.Name_Unused.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "<a name=""")
                        ' The anchor name and id are PageObjName plus _row_ plus RowCnt, so the
                        ' third row of a page ends in _row_3. RowCnt restarts on each page, so
                        ' anchors are page-relative, and they exist only while Name_Unused is
                        ' visible.
                        __w.Write(View_Cus_Country_Activation_list.PageObjName & "_row_" & View_Cus_Country_Activation_list.RowCnt)
                        __w.Write(""" id=""")
                        __w.Write(View_Cus_Country_Activation_list.PageObjName & "_row_" & View_Cus_Country_Activation_list.RowCnt)
                        __w.Write("""></a></td>" & vbCrLf & vbTab)
                    End If
                    ' IsActiveWebsite
                    If View_Cus_Country_Activation.IsActiveWebsite.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(View_Cus_Country_Activation.IsActiveWebsite.CellAttributes)
                        __w.Write(">" & vbCrLf)
                        ' Only a CurrentValue whose string form is exactly 1 is checked.
                        ' Convert.ToString(True) gives True, not 1, so a Boolean True renders
                        ' unchecked, as do empty or Nothing values.
                        If Convert.ToString(View_Cus_Country_Activation.IsActiveWebsite.CurrentValue) = "1" Then
                            __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                            __w.Write(View_Cus_Country_Activation.IsActiveWebsite.ListViewValue)
                            ' The checkbox is disabled and its onclick resets the form, so the
                            ' cell is display-only in both branches.
                            __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                        Else
                            __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                            __w.Write(View_Cus_Country_Activation.IsActiveWebsite.ListViewValue)
                            __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                        End If
                        __w.Write(vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    ' AgentID
                    If View_Cus_Country_Activation.AgentID.Visible Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(View_Cus_Country_Activation.AgentID.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(View_Cus_Country_Activation.AgentID.ViewAttributes)
                        __w.Write(">")
                        ' AgentID shows its ListViewValue inside a div carrying ViewAttributes,
                        ' with no anchor.
                        __w.Write(View_Cus_Country_Activation.AgentID.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    ' Render list options (body, right)
                    View_Cus_Country_Activation_list.ListOptions.Render("body", "right")
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf)
                End If
            Loop
            __w.Write(vbCrLf & "</tbody>" & vbCrLf & "</table>" & vbCrLf)
        End If
        ' These closing tags are written in every case, whatever TotalRecs and Export hold.
        __w.Write(vbCrLf & "</div>" & vbCrLf & "</form>" & vbCrLf)
        ' Close recordset and connection
        If View_Cus_Country_Activation_list.Recordset IsNot Nothing Then
            View_Cus_Country_Activation_list.Recordset.Close()
            View_Cus_Country_Activation_list.Recordset.Dispose()
        End If
        ' The lower panel repeats the upper pager below the grid, but only when TotalRecs is
        ' positive and Export is empty.
        If View_Cus_Country_Activation_list.TotalRecs > 0 Then
            If ew_Empty(View_Cus_Country_Activation.Export) Then
                ' Grid lower panel
                __w.Write(vbCrLf & "<div class=""ewGridLowerPanel"">" & vbCrLf)
                If View_Cus_Country_Activation.CurrentAction <> "gridadd" AndAlso View_Cus_Country_Activation.CurrentAction <> "gridedit" Then
                    __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                    ' Display page numbers
                    If View_Cus_Country_Activation_list.Pager Is Nothing Then
                        View_Cus_Country_Activation_list.Pager = New cPrevNextPager(View_Cus_Country_Activation_list.StartRec, View_Cus_Country_Activation_list.DisplayRecs, View_Cus_Country_Activation_list.TotalRecs)
                    End If
                    If View_Cus_Country_Activation_list.Pager.RecordCount > 0 Then
                        __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Page"))
                        __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                        If View_Cus_Country_Activation_list.Pager.FirstButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(View_Cus_Country_Activation_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(View_Cus_Country_Activation_list.Pager.FirstButton.Start)
                            __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                        If View_Cus_Country_Activation_list.Pager.PrevButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(View_Cus_Country_Activation_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(View_Cus_Country_Activation_list.Pager.PrevButton.Start)
                            __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                        __w.Write("pageno")
                        __w.Write(""" id=""")
                        __w.Write("pageno")
                        __w.Write(""" value=""")
                        __w.Write(View_Cus_Country_Activation_list.Pager.CurrentPage)
                        __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                        If View_Cus_Country_Activation_list.Pager.NextButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(View_Cus_Country_Activation_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(View_Cus_Country_Activation_list.Pager.NextButton.Start)
                            __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                        If View_Cus_Country_Activation_list.Pager.LastButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(View_Cus_Country_Activation_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(View_Cus_Country_Activation_list.Pager.LastButton.Start)
                            __w.Write("""><img src=""aspximages/last.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbTab & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/lastdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & vbTab & "<td><span class=""aspnetmaker"">&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(View_Cus_Country_Activation_list.Pager.PageCount)
                        __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Record"))
                        __w.Write("&nbsp;")
                        __w.Write(View_Cus_Country_Activation_list.Pager.FromIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("To"))
                        __w.Write("&nbsp;")
                        __w.Write(View_Cus_Country_Activation_list.Pager.ToIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(View_Cus_Country_Activation_list.Pager.RecordCount)
                        __w.Write("</span>" & vbCrLf)
                    Else
                        ' Nothing to display
                        If Security.CanList Then
                            ' Search desc
                            If (View_Cus_Country_Activation_list.SearchWhere = "0=101") Then
                                __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                __w.Write(Language.Phrase("EnterSearchCriteria"))
                                __w.Write("</span>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                __w.Write(Language.Phrase("NoRecord"))
                                __w.Write("</span>" & vbCrLf & vbTab)
                            End If
                        Else
                            __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("NoPermission"))
                            __w.Write("</span>" & vbCrLf & vbTab)
                        End If
                    End If
                    __w.Write(vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    ' Always true here, because the enclosing block already requires TotalRecs >
                    ' 0, so the lower panel always includes the chooser.
                    If View_Cus_Country_Activation_list.TotalRecs > 0 Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                        __w.Write(Language.Phrase("RecordsPerPage"))
                        __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""View_Cus_Country_Activation"" />" & vbCrLf & "<select name=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" id=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                        If View_Cus_Country_Activation_list.DisplayRecs = 20 Then
                            __w.Write(" selected=""selected""")
                        End If
                        __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                        If View_Cus_Country_Activation_list.DisplayRecs = 50 Then
                            __w.Write(" selected=""selected""")
                        End If
                        __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                        If View_Cus_Country_Activation_list.DisplayRecs = 100 Then
                            __w.Write(" selected=""selected""")
                        End If
                        __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                End If
                __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
            End If
        End If
        ' Closes the outer grid table opened before the upper panel.
        __w.Write(vbCrLf & "</td></tr></table>" & vbCrLf)
        If View_Cus_Country_Activation.Export = "" AndAlso View_Cus_Country_Activation.CurrentAction = "" Then
        End If
        ' Page Footer
        View_Cus_Country_Activation_list.ShowPageFooter()
        ' The startup script is written only for the normal view, after the page footer.
        If ew_Empty(View_Cus_Country_Activation.Export) Then
            __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End If
    End Sub

    #End Region

    #Region "Web Form Designer"

    ''' <summary>
    ''' Sets the response code page to 65001 (UTF-8) and the master page file, and runs
    ''' InitializeCulture, all before the content template is added.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As View_Cus_Country_Activationlist)
        __ctrl.CodePage = 65001
        __ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' Registers the Content template. Instantiating it calls __BuildControlContent, which
        ' installs __RenderContent, so the page body is produced only at render time.
        Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(AddressOf __BuildControlContent))
        Dim __parser As System.Web.UI.IParserAccessor = __ctrl
        ' Adds a single line-break literal as the page's only parsed child.
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
    End Sub

    ''' <summary>
    ''' Order matters here: base initialization first, then the string resource pointer so the
    ''' renderer's WriteUTF8ResourceString calls have data, then the control tree, then the shared
    ''' file dependencies.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    #End Region

    ''' <summary>
    ''' Returns a fixed value for this page type. It must stay the same on every call.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -1945483544
    End Function

    ''' <summary>
    ''' Adds nothing to the base page's request handling.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub


#Region "STRING RESOURCES"

    ''' <summary>
    ''' Shared by all instances. It is filled by the first constructor and passed to
    ''' SetStringResourcePointer on every FrameworkInitialize.
    ''' </summary>
    Private Shared __stringResource As Object


#End Region

#Region "FILE DEPENDENCIES"

    ''' <summary>
    ''' Shared wrapped dependency list, built once in the constructor from the six paths and
    ''' attached to each instance in FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

#End Region
End Class
End Namespace
