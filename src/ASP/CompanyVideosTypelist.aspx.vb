Option Explicit On

Namespace ASP

    ''' <summary>
    ''' Page class that renders the company videos type list inside the master page. The inherited
    ''' page object supplies CompanyVideosType (table state: fields, sort, export mode, current
    ''' action) and CompanyVideosType_list (paging state, recordset, list options); this class only
    ''' builds the control tree and writes the HTML from that shared state.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class CompanyVideosTypelist
        Inherits Global.CompanyVideosTypelist

        ''' <summary>
        ''' Set by the first instance's constructor and never cleared, so every later instance in
        ''' the same application domain skips the resource read and dependency setup.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the string resource read once from the page. FrameworkInitialize hands it to
        ''' SetStringResourcePointer so that WriteUTF8ResourceString in the render method can copy
        ''' spans out of it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped list of the page, menu, master and code files the page depends on.
        ''' FrameworkInitialize attaches it to each instance through AddWrappedFileDependencies.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Sets the virtual path on every instance, and on the first instance also loads the shared
        ''' string resource and dependency list.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Sub New()
            ' Assigned before the shared setup, so both ReadStringResource and the dependency
            ' wrapping run with the page's own path already known.
            Me.AppRelativeVirtualPath = "~/Admin/CompanyVideosTypelist.aspx"
            ' Only the first construction fills the shared fields. The flag is set after both
            ' fields are assigned, so a later instance never sees it true while the fields are
            ' still unset.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' New String(5) creates six slots, indexes 0 to 5. Adding another dependency means
                ' raising this bound along with the new assignment.
                Dim dependencies As String() = New String(5) {}
                dependencies(0) = "~/Admin/CompanyVideosTypelist.aspx"
                dependencies(1) = "~/Admin/ewmenu.ascx"
                dependencies(2) = "~/Admin/ewmenu.ascx.vb"
                dependencies(3) = "~/Admin/masterpage.master"
                dependencies(4) = "~/Admin/masterpage.master.vb"
                dependencies(5) = "~/Admin/CompanyVideosTypelist.aspx.vb"
                ' The raw array is wrapped once here and reused. Each instance only adds the
                ' wrapped object in FrameworkInitialize and never rebuilds it.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds. It is applied on every construction, not only
            ' the first, so each request gets this limit before processing starts.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Content template builder for the "Content" placeholder. Instead of adding child
        ''' controls, it routes that placeholder's rendering to __RenderContent.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControlContent(ByVal __ctrl As System.Web.UI.Control)
            ' Once the delegate is set, the placeholder's render step calls __RenderContent with
            ' the writer and the placeholder itself as parameterContainer.
            __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__RenderContent))
        End Sub

        ''' <summary>
        ''' Writes the whole list body in this order: optional script block, title with export
        ''' options, upper pager panel, the post form with the grid, the lower pager panel, then the
        ''' footer. It also loads and later closes the recordset, so the paging fields (StartRec,
        ''' DisplayRecs, TotalRecs, StopRec, RecCnt, RowCnt) are all settled during this one call.
        ''' </summary>
        Private Sub __RenderContent(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
            __w.Write(vbCrLf)
            ' When ew_Empty reports no Export value, the page is interactive. It then gets the
            ' stored script text, the validation flag line and a second stored text span, all of
            ' which export output leaves out.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyVideosType.Export) Then
                ' Copies 586 characters starting at offset 19100 of the shared string resource.
                ' The offsets must stay in step with the resource loaded in the constructor.
                Me.WriteUTF8ResourceString(__w, 19100, 586, True)
                __w.Write(vbCrLf & "CompanyVideosType_list.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
                Me.WriteUTF8ResourceString(__w, 19686, 438, True)
            End If
            If Not AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyVideosType.Export) AndAlso CompanyVideosType.Export = "print" Then
            End If
            ' Loads the recordset here, inside rendering. It stays open through the grid loop and
            ' is closed and disposed only after the form is written.
            CompanyVideosType_list.Recordset = CompanyVideosType_list.LoadRecordset()
            ' StartRec is reset to 1 before the display count and SetUpStartRec can adjust it. An
            ' export of all rows therefore starts from the first record.
            CompanyVideosType_list.StartRec = 1
            ' A display count of zero or less means show everything on one page. For example,
            ' DisplayRecs 0 with TotalRecs 37 becomes 37.
            If CompanyVideosType_list.DisplayRecs <= 0 Then CompanyVideosType_list.DisplayRecs = CompanyVideosType_list.TotalRecs
            ' SetUpStartRec runs unless ExportAll is set and an export is requested. In that one
            ' case StartRec stays 1, so the grid covers every row.
            If Not CompanyVideosType.ExportAll OrElse Not AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(CompanyVideosType.Export) Then CompanyVideosType_list.SetUpStartRec()
            ' Title paragraph: the localized table phrase and caption, followed by the export
            ' options, all on one unwrapped line.
            __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"" style=""white-space: nowrap;"">")
            __w.Write(Language.Phrase("TblTypeTABLE"))
            __w.Write(CompanyVideosType.TableCaption)
            __w.Write(vbCrLf & "&nbsp;&nbsp;")
            ' ExportOptions renders its own "body" output between the caption and the closing
            ' paragraph tag.
            CompanyVideosType_list.ExportOptions.Render("body")
            __w.Write(vbCrLf & "</p>" & vbCrLf)
            CompanyVideosType_list.ShowPageHeader()
            CompanyVideosType_list.ShowMessage()
            ' Outer grid table that wraps both pager panels and the form. It is closed only after
            ' the lower panel.
            __w.Write(vbCrLf & "<br />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf)
            ' Upper panel with the pager, records-per-page selector and add link, written only in
            ' interactive mode.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyVideosType.Export) Then
                __w.Write(vbCrLf & "<div class=""ewGridUpperPanel"">" & vbCrLf)
                ' Paging controls are left out during "gridadd" and "gridedit", so navigation
                ' cannot leave a grid that is being edited.
                If CompanyVideosType.CurrentAction <> "gridadd" AndAlso CompanyVideosType.CurrentAction <> "gridedit" Then
                    __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                    ' The pager is created lazily from StartRec, DisplayRecs and TotalRecs. The
                    ' lower panel reuses the same instance, so both panels show the same page
                    ' state.
                    If CompanyVideosType_list.Pager Is Nothing Then CompanyVideosType_list.Pager = New AspNetMaker9_Travel_System_Centralized.cPrevNextPager(CompanyVideosType_list.StartRec, CompanyVideosType_list.DisplayRecs, CompanyVideosType_list.TotalRecs)
                    ' With any records the panel shows navigation buttons and a record range.
                    ' Otherwise it shows a single message chosen below.
                    If CompanyVideosType_list.Pager.RecordCount > 0 Then
                        __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Page"))
                        __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                        ' Each button is either a link or a greyed image, depending on its Enabled
                        ' flag. The link appends "start=" and the button's Start value directly to
                        ' PageUrl, so PageUrl has to end in a query separator for the address to
                        ' be valid.
                        If CompanyVideosType_list.Pager.FirstButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(CompanyVideosType_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(CompanyVideosType_list.Pager.FirstButton.Start)
                            __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                        ' Previous button follows the same link-or-disabled-image pattern, using
                        ' PrevButton.Start as the target record.
                        If CompanyVideosType_list.Pager.PrevButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(CompanyVideosType_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(CompanyVideosType_list.Pager.PrevButton.Start)
                            __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        ' Text box named "pageno" prefilled with the pager's CurrentPage, written
                        ' between the previous and next buttons.
                        __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                        __w.Write("pageno")
                        __w.Write(""" id=""")
                        __w.Write("pageno")
                        __w.Write(""" value=""")
                        __w.Write(CompanyVideosType_list.Pager.CurrentPage)
                        __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                        ' Next button, same pattern as the first and previous buttons, targeting
                        ' NextButton.Start.
                        If CompanyVideosType_list.Pager.NextButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(CompanyVideosType_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(CompanyVideosType_list.Pager.NextButton.Start)
                            __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                        ' Last button, same pattern, targeting LastButton.Start.
                        If CompanyVideosType_list.Pager.LastButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(CompanyVideosType_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(CompanyVideosType_list.Pager.LastButton.Start)
                            __w.Write("""><img src=""aspximages/last.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbTab & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/lastdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        ' Shows the page total after the page box, followed by the "Record from to
                        ' of" range, all taken from the pager.
                        __w.Write(vbCrLf & vbTab & "<td><span class=""aspnetmaker"">&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(CompanyVideosType_list.Pager.PageCount)
                        __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Record"))
                        __w.Write("&nbsp;")
                        __w.Write(CompanyVideosType_list.Pager.FromIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("To"))
                        __w.Write("&nbsp;")
                        __w.Write(CompanyVideosType_list.Pager.ToIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(CompanyVideosType_list.Pager.RecordCount)
                        __w.Write("</span>" & vbCrLf)
                    Else
                        ' Message when the pager has no records. Without list permission it shows
                        ' NoPermission. If SearchWhere equals the literal "0=101" it prompts for
                        ' search criteria. Otherwise it reports no records.
                        If Security.CanList Then
                            If CompanyVideosType_list.SearchWhere = "0=101" Then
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
                    ' The records-per-page selector appears only when there are records. Changing
                    ' it submits the pager form together with the hidden "t" table field.
                    If CompanyVideosType_list.TotalRecs > 0 Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                        __w.Write(Language.Phrase("RecordsPerPage"))
                        __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""CompanyVideosType"" />" & vbCrLf & "<select name=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" id=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                        ' Only 20, 50 and 100 can be marked selected. Any other DisplayRecs value,
                        ' such as 37 from the show-all case, leaves no option marked, so the
                        ' browser displays the first one.
                        If CompanyVideosType_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                        __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                        If CompanyVideosType_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                        __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                        If CompanyVideosType_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                        __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                End If
                __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                ' The add link is shown only when Security.CanAdd allows it, and points at AddUrl.
                If Security.CanAdd Then
                    __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                    __w.Write(CompanyVideosType_list.AddUrl)
                    __w.Write(""">")
                    __w.Write(Language.Phrase("AddLink"))
                    __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                End If
                __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
            End If
            ' The post form and middle panel are written in every mode, including exports. Only
            ' the table inside depends on there being records.
            __w.Write(vbCrLf & "<form name=""fCompanyVideosTypelist"" id=""fCompanyVideosTypelist"" class=""ewForm"" method=""post"">" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""CompanyVideosType"" />" & vbCrLf & "<div id=""gmp_CompanyVideosType"" class=""ewGridMiddlePanel"">" & vbCrLf)
            ' The grid table, header and rows are written only when TotalRecs is above zero. With
            ' no records the form stays empty.
            If CompanyVideosType_list.TotalRecs > 0 Then
                __w.Write(vbCrLf & "<table cellspacing=""0"" data-rowhighlightclass=""ewTableHighlightRow"" data-rowselectclass=""ewTableSelectRow"" data-roweditclass=""ewTableEditRow"" class=""ewTable ewTableSeparate"">" & vbCrLf)
                ' TableCustomInnerHtml is written as-is between the table tag and the header.
                __w.Write(CompanyVideosType.TableCustomInnerHtml)
                __w.Write(vbCrLf & "<thead><!-- Table header -->" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf)
                ' RenderListOptions runs before the header so that ListOptions has its columns
                ' ready for the left and right header cells.
                CompanyVideosType_list.RenderListOptions()
                CompanyVideosType_list.ListOptions.Render("header", "left")
                ' Each visible field gets a header cell. It shows a plain caption when SortUrl is
                ' empty. Otherwise it is a clickable block that calls ew_Sort with that URL and
                ' shows an up or down arrow for "ASC" or "DESC", and no arrow for any other sort
                ' value.
                If CompanyVideosType.TypeName.Visible Then
                    If CompanyVideosType.SortUrl(CompanyVideosType.TypeName) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(CompanyVideosType.TypeName.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(CompanyVideosType.SortUrl(CompanyVideosType.TypeName))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(CompanyVideosType.TypeName.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If CompanyVideosType.TypeName.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf CompanyVideosType.TypeName.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' The field named Sort uses the same header pattern; its own Sort property decides
                ' the arrow.
                If CompanyVideosType.Sort.Visible Then
                    If CompanyVideosType.SortUrl(CompanyVideosType.Sort) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(CompanyVideosType.Sort.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(CompanyVideosType.SortUrl(CompanyVideosType.Sort))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(CompanyVideosType.Sort.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If CompanyVideosType.Sort.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf CompanyVideosType.Sort.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' The Show field header follows the same sortable-caption pattern.
                If CompanyVideosType.Show.Visible Then
                    If CompanyVideosType.SortUrl(CompanyVideosType.Show) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(CompanyVideosType.Show.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(CompanyVideosType.SortUrl(CompanyVideosType.Show))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(CompanyVideosType.Show.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If CompanyVideosType.Show.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf CompanyVideosType.Show.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' Right-hand list option headers close the header row, matching the body rows,
                ' which also end with the right options.
                CompanyVideosType_list.ListOptions.Render("header", "right")
                __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</thead>" & vbCrLf & "<tbody><!-- Table body -->" & vbCrLf)
                ' StopRec is the last record number to render. With ExportAll and an export
                ' requested it is TotalRecs. Otherwise it is capped at one page: StartRec 21,
                ' DisplayRecs 20 and TotalRecs 45 give 45 > 40, so StopRec is 40; TotalRecs 30
                ' gives StopRec 30.
                If CompanyVideosType.ExportAll AndAlso AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(CompanyVideosType.Export) Then
                    CompanyVideosType_list.StopRec = CompanyVideosType_list.TotalRecs
                Else
                    If CompanyVideosType_list.TotalRecs > CompanyVideosType_list.StartRec + CompanyVideosType_list.DisplayRecs - 1 Then
                        CompanyVideosType_list.StopRec = CompanyVideosType_list.StartRec + CompanyVideosType_list.DisplayRecs - 1
                    Else
                        CompanyVideosType_list.StopRec = CompanyVideosType_list.TotalRecs
                    End If
                End If
                ' bEof records that the reader has run out, so the loop stops calling Read once it
                ' returns False.
                Dim bEof As Boolean
                Dim i As Integer
                ' Skips the rows before StartRec by reading forward, adding one to RecCnt for each
                ' successful read. With StartRec 21, up to 20 rows are consumed before any output.
                If CompanyVideosType_list.Recordset IsNot Nothing AndAlso CompanyVideosType_list.Recordset.HasRows Then
                    For i = 1 To CompanyVideosType_list.StartRec - 1
                        If CompanyVideosType_list.Recordset.Read() Then
                            CompanyVideosType_list.RecCnt += 1
                        End If
                    Next
                ElseIf Not CompanyVideosType.AllowAddDeleteRow AndAlso CompanyVideosType_list.StopRec = 0 Then
                    ' With no readable rows, when AllowAddDeleteRow is off and StopRec is 0,
                    ' StopRec takes GridAddRowCount as the number of passes.
                    CompanyVideosType_list.StopRec = CompanyVideosType.GridAddRowCount
                End If
                ' Row type 6 is rendered once, with attributes reset, before any data row is
                ' processed.
                CompanyVideosType.RowType = 6
                CompanyVideosType.ResetAttrs()
                CompanyVideosType_list.RenderRow()
                ' RowCnt counts only rendered rows and numbers the row anchors from 1 on each
                ' page.
                CompanyVideosType_list.RowCnt = 0
                bEof = False
                ' Each pass advances RecCnt by one until it reaches StopRec. A row is read per
                ' pass unless the action is "gridadd" or the reader is already exhausted.
                Do While CompanyVideosType_list.RecCnt < CompanyVideosType_list.StopRec
                    If CompanyVideosType.CurrentAction <> "gridadd" AndAlso Not bEof Then bEof = Not CompanyVideosType_list.Recordset.Read()
                    CompanyVideosType_list.RecCnt += 1
                    ' Only records at or past StartRec are rendered. Continuing the example,
                    ' RecCnt goes from 20 to 21, which passes the check, and RowCnt becomes 1.
                    If CompanyVideosType_list.RecCnt >= CompanyVideosType_list.StartRec Then
                        CompanyVideosType_list.RowCnt += 1
                        ' KeyCount is refreshed from RowIndex, converted to an integer, for each
                        ' rendered row.
                        CompanyVideosType_list.KeyCount = AspNetMaker9_Travel_System_Centralized.ew_ConvertToInt(CompanyVideosType_list.RowIndex)
                        ' Attributes and the CSS class are cleared per row so that the previous
                        ' row's styling does not carry over.
                        CompanyVideosType.ResetAttrs()
                        CompanyVideosType.CssClass = ""
                        If CompanyVideosType.CurrentAction = "gridadd" Then
                        Else
                            ' Field values come from the reader's current row except in "gridadd",
                            ' where no row is loaded.
                            CompanyVideosType_list.LoadRowValues(CompanyVideosType_list.Recordset)
                        End If
                        ' Switches to row type 1 and attaches the mouse over, out and click
                        ' handlers before RenderRow computes this row's view values and
                        ' attributes.
                        CompanyVideosType.RowType = 1
                        AspNetMaker9_Travel_System_Centralized.ew_SetAttr(CompanyVideosType.RowAttrs, New String(,) {{"onmouseover", "ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})
                        ' RenderRow must run before the cells are written because the cells read
                        ' ListViewValue, CellAttributes and ViewAttributes. RenderListOptions then
                        ' refreshes the per-row options.
                        CompanyVideosType_list.RenderRow()
                        CompanyVideosType_list.RenderListOptions()
                        __w.Write(vbCrLf & vbTab & "<tr")
                        __w.Write(CompanyVideosType.RowAttributes)
                        __w.Write(">" & vbCrLf)
                        CompanyVideosType_list.ListOptions.Render("body", "left")
                        ' The TypeName cell also carries an anchor named from PageObjName, "_row_"
                        ' and RowCnt; the third rendered row gets suffix "_row_3". It is written
                        ' only when TypeName is visible.
                        If CompanyVideosType.TypeName.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(CompanyVideosType.TypeName.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(CompanyVideosType.TypeName.ViewAttributes)
                            __w.Write(">")
                            __w.Write(CompanyVideosType.TypeName.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "<a name=""")
                            __w.Write(CompanyVideosType_list.PageObjName & "_row_" & CompanyVideosType_list.RowCnt)
                            __w.Write(""" id=""")
                            __w.Write(CompanyVideosType_list.PageObjName & "_row_" & CompanyVideosType_list.RowCnt)
                            __w.Write("""></a></td>" & vbCrLf & vbTab)
                        End If
                        If CompanyVideosType.Sort.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(CompanyVideosType.Sort.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(CompanyVideosType.Sort.ViewAttributes)
                            __w.Write(">")
                            __w.Write(CompanyVideosType.Sort.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If CompanyVideosType.Show.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(CompanyVideosType.Show.CellAttributes)
                            __w.Write(">" & vbCrLf)
                            ' Show is displayed as a disabled checkbox, checked only when its
                            ' current value converts to the string "1". The onclick reset is there
                            ' so the checkbox cannot keep a changed state.
                            If Convert.ToString(CompanyVideosType.Show.CurrentValue) = "1" Then
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(CompanyVideosType.Show.ListViewValue)
                                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            Else
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(CompanyVideosType.Show.ListViewValue)
                                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            End If
                            __w.Write(vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        CompanyVideosType_list.ListOptions.Render("body", "right")
                        __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf)
                    End If
                Loop
                ' Closes the grid table. This is reached only in the TotalRecs-above-zero branch.
                __w.Write(vbCrLf & "</tbody>" & vbCrLf & "</table>" & vbCrLf)
            End If
            ' Closes the middle panel and the post form opened before the grid. This runs whether
            ' or not the grid was written.
            __w.Write(vbCrLf & "</div>" & vbCrLf & "</form>" & vbCrLf)
            ' The recordset is closed and disposed only after the loop has finished with it. It is
            ' checked for Nothing because loading may not have produced one.
            If CompanyVideosType_list.Recordset IsNot Nothing Then
                CompanyVideosType_list.Recordset.Close()
                CompanyVideosType_list.Recordset.Dispose()
            End If
            ' The lower panel repeats the upper panel's pager, selector and add link, but only
            ' when there are records and the page is interactive.
            If CompanyVideosType_list.TotalRecs > 0 Then
                If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyVideosType.Export) Then
                    __w.Write(vbCrLf & "<div class=""ewGridLowerPanel"">" & vbCrLf)
                    If CompanyVideosType.CurrentAction <> "gridadd" AndAlso CompanyVideosType.CurrentAction <> "gridedit" Then
                        __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                        ' Normally the pager from the upper panel already exists and is reused
                        ' here. It is built only if it is still Nothing.
                        If CompanyVideosType_list.Pager Is Nothing Then CompanyVideosType_list.Pager = New AspNetMaker9_Travel_System_Centralized.cPrevNextPager(CompanyVideosType_list.StartRec, CompanyVideosType_list.DisplayRecs, CompanyVideosType_list.TotalRecs)
                        ' Same navigation-or-message choice as the upper panel, based on the
                        ' pager's RecordCount.
                        If CompanyVideosType_list.Pager.RecordCount > 0 Then
                            __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("Page"))
                            __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                            ' First, previous, next and last buttons repeat the upper panel's
                            ' link-or-disabled-image pattern, starting here.
                            If CompanyVideosType_list.Pager.FirstButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(CompanyVideosType_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(CompanyVideosType_list.Pager.FirstButton.Start)
                                __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerFirst"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerFirst"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                            If CompanyVideosType_list.Pager.PrevButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(CompanyVideosType_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(CompanyVideosType_list.Pager.PrevButton.Start)
                                __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerPrevious"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerPrevious"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            ' Page number box with the same "pageno" name and id as the upper
                            ' panel's box.
                            __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                            __w.Write("pageno")
                            __w.Write(""" id=""")
                            __w.Write("pageno")
                            __w.Write(""" value=""")
                            __w.Write(CompanyVideosType_list.Pager.CurrentPage)
                            __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                            If CompanyVideosType_list.Pager.NextButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(CompanyVideosType_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(CompanyVideosType_list.Pager.NextButton.Start)
                                __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerNext"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerNext"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                            If CompanyVideosType_list.Pager.LastButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(CompanyVideosType_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(CompanyVideosType_list.Pager.LastButton.Start)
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
                            __w.Write(CompanyVideosType_list.Pager.PageCount)
                            __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("Record"))
                            __w.Write("&nbsp;")
                            __w.Write(CompanyVideosType_list.Pager.FromIndex)
                            __w.Write("&nbsp;")
                            __w.Write(Language.Phrase("To"))
                            __w.Write("&nbsp;")
                            __w.Write(CompanyVideosType_list.Pager.ToIndex)
                            __w.Write("&nbsp;")
                            __w.Write(Language.Phrase("Of"))
                            __w.Write("&nbsp;")
                            __w.Write(CompanyVideosType_list.Pager.RecordCount)
                            __w.Write("</span>" & vbCrLf)
                        Else
                            ' Same permission, search-prompt or no-record message choice as the
                            ' upper panel.
                            If Security.CanList Then
                                If CompanyVideosType_list.SearchWhere = "0=101" Then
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
                        ' This check always passes here because the enclosing block already
                        ' requires TotalRecs above zero.
                        If CompanyVideosType_list.TotalRecs > 0 Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                            __w.Write(Language.Phrase("RecordsPerPage"))
                            __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""CompanyVideosType"" />" & vbCrLf & "<select name=""")
                            __w.Write("RecPerPage")
                            __w.Write(""" id=""")
                            __w.Write("RecPerPage")
                            __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                            If CompanyVideosType_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                            __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                            If CompanyVideosType_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                            __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                            If CompanyVideosType_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                            __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                        End If
                        __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                    ' The add link appears again in the lower panel under the same CanAdd check.
                    If Security.CanAdd Then
                        __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                        __w.Write(CompanyVideosType_list.AddUrl)
                        __w.Write(""">")
                        __w.Write(Language.Phrase("AddLink"))
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
                End If
            End If
            ' Closes the outer grid table opened before the upper panel.
            __w.Write(vbCrLf & "</td></tr></table>" & vbCrLf)
            If CompanyVideosType.Export = "" AndAlso CompanyVideosType.CurrentAction = "" Then
            End If
            ' The page footer is written in every mode, after the grid and both panels.
            CompanyVideosType_list.ShowPageFooter()
            ' The startup script block is written only in interactive mode and contains only
            ' comments.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyVideosType.Export) Then __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End Sub

        ''' <summary>
        ''' Builds the page's control tree: encoding, master page, culture, the "Content" template
        ''' and a trailing literal.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControlTree(ByVal __ctrl As CompanyVideosTypelist)
            ' Code page 65001 is UTF-8, which matches the UTF-8 resource writes in
            ' __RenderContent.
            __ctrl.CodePage = 65001
            ' The master page file must be set here, before the content template is added, for the
            ' "Content" placeholder to be bound to it.
            __ctrl.MasterPageFile = "masterpage.master"
            Me.InitializeCulture()
            ' Registers __BuildControlContent as the builder for the "Content" placeholder, which
            ' in turn attaches __RenderContent as its renderer.
            Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf Me.__BuildControlContent)))
            Dim parser As System.Web.UI.IParserAccessor = __ctrl
            ' Adds a single line break literal as a direct child of the page.
            parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' Order matters here: the base setup runs first, then the string resource pointer is set
        ''' before any rendering can read offsets, then the tree is built, then the shared
        ''' dependencies are attached.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        ''' <summary>
        ''' Returns a fixed hash code for this page type.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1773245043
        End Function

        ''' <summary>
        ''' Request handling is left entirely to the base page.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
