' Renders the admin list page for the Application table. The first instance fills shared state: it
' reads the string resource and wraps six file dependencies. FrameworkInitialize attaches that
' state to each instance and builds the control tree, which sets the master page and code page and
' registers a "Content" template whose render delegate is __RenderContent. __RenderContent loads
' the recordset through Application_list and fixes the start record. It writes an upper panel with
' pager and add links, then a header row with sortable captions, then one row per record read
' forward from the reader. It closes the reader before writing a matching lower panel. When
' Application.Export is non-empty, the pagers, add links and scripts are left out.
Imports System.Runtime.CompilerServices
Imports System.Web.UI
Imports AspNetMaker9_Travel_System_Centralized

Namespace ASP

    ''' <summary>
    ''' Page logic comes from Global.Applicationlist, and this class adds the markup. The three
    ''' shared fields below are filled by the first instance's constructor and then read by every
    ''' instance in FrameworkInitialize. Because they are Shared, all requests in the application
    ''' domain use one string resource and one dependency list.
    ''' </summary>
    <CompilerGlobalScope()>
    Public Class Applicationlist
        Inherits Global.Applicationlist

        ''' <summary>
        ''' Guards the one-time setup in the constructor. It is set to True only after both shared
        ''' fields are filled, so a constructor that runs before that point repeats the setup.
        ''' </summary>
        Private Shared __initialized As Boolean

        ''' <summary>
        ''' Holds the string resource read on first construction. FrameworkInitialize points each
        ''' instance at it so that WriteUTF8ResourceString can copy byte ranges out of it by offset
        ''' and length while rendering.
        ''' </summary>
        Private Shared __stringResource As Object

        ''' <summary>
        ''' Holds the wrapped form of the six dependency paths built in the constructor.
        ''' FrameworkInitialize adds this same object to every instance, so the list is built only
        ''' once.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' The virtual path is assigned on every instance, including those that skip the
            ' one-time block. ReadStringResource and GetWrappedFileDependencies then run on this
            ' instance with that path already set.
            Me.AppRelativeVirtualPath = "~/Admin/Applicationlist.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' New String(5) makes six slots, indices 0 to 5. They are filled with the page
                ' itself, its code file, the menu user control and its code file, and the master
                ' page and its code file.
                Dim dependencies As String() = New String(5) {}
                dependencies(0) = "~/Admin/Applicationlist.aspx"
                dependencies(1) = "~/Admin/ewmenu.ascx"
                dependencies(2) = "~/Admin/ewmenu.ascx.vb"
                dependencies(3) = "~/Admin/masterpage.master"
                dependencies(4) = "~/Admin/masterpage.master.vb"
                dependencies(5) = "~/Admin/Applicationlist.aspx.vb"
                ' The paths are wrapped once and kept in the shared field. The flag is set only
                ' after this, so a failure in either read leaves __initialized False and the next
                ' instance tries again.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds, so 30000000 allows about 347 days per request
            ' (30000000 / 86400 ≈ 347.2). This line is outside the one-time block, so it runs for
            ' every instance.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Sets __RenderContent as the render delegate of the content template's container. The
        ''' whole content area is then written straight to the writer. __RenderContent does not use
        ''' its container argument.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent(ByVal __ctrl As Control)
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent))
        End Sub

        ''' <summary>
        ''' Writes the page content in one pass, and the order of steps matters. The recordset is
        ''' loaded and StartRec fixed before the pager or grid reads them. StopRec is computed only
        ''' after the header row. The reader moves forward only, first past skipped records and then
        ''' through the page. It is closed before the lower panel, which relies only on counts and
        ''' the existing Pager. In export mode only the title, messages and grid are written.
        ''' </summary>
        Private Sub __RenderContent(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            __w.Write(vbCrLf)
            ' Outside export mode, a validation block is written from two byte ranges of the
            ' string resource: 544 bytes at offset 18130, then 426 bytes at offset 18674. Since
            ' 18130 + 544 = 18674, the second range starts exactly where the first ends, and the
            ' explicit line written between them is spliced in at that point.
            If ew_Empty(Application.Export) Then
                Me.WriteUTF8ResourceString(__w, 18130, 544, True)
                __w.Write(vbCrLf & "Application_list.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
                Me.WriteUTF8ResourceString(__w, 18674, 426, True)
            End If
            ' The reader is loaded before StartRec, DisplayRecs or TotalRecs are used below. This
            ' same reader is read by both the skip loop and the row loop, and it is closed after
            ' the grid.
            Application_list.Recordset = Application_list.LoadRecordset()
            ' StartRec is reset to 1 here so that when SetUpStartRec is skipped, output begins at
            ' the first record.
            Application_list.StartRec = 1
            ' A DisplayRecs of zero or less means "show everything". With TotalRecs 37,
            ' DisplayRecs becomes 37, so the later stop calculation 1 + 37 - 1 = 37 covers every
            ' row on one page.
            If Application_list.DisplayRecs <= 0 Then Application_list.DisplayRecs = Application_list.TotalRecs
            ' By De Morgan, SetUpStartRec is skipped only when ExportAll is True and Export is
            ' non-empty. That is the same condition that later makes StopRec equal TotalRecs. In
            ' every other case SetUpStartRec picks the start record.
            If Not Application.ExportAll OrElse Not ew_NotEmpty(Application.Export) Then Application_list.SetUpStartRec()
            __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"" style=""white-space: nowrap;"">")
            __w.Write(Language.Phrase("TblTypeTABLE"))
            __w.Write(Application.TableCaption)
            __w.Write(vbCrLf & "&nbsp;&nbsp;")
            ' Export options are rendered with the "body" argument inside the title paragraph,
            ' right after the table caption and two non-breaking spaces.
            Application_list.ExportOptions.Render("body")
            __w.Write(vbCrLf & "</p>" & vbCrLf)
            ' The page header and message output go after the title and before the outer layout
            ' table. That table is closed after the lower panel.
            Application_list.ShowPageHeader()
            Application_list.ShowMessage()
            __w.Write(vbCrLf & "<br />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf)
            ' The upper panel appears only outside export mode, and it is written even when there
            ' are no records. The lower panel also requires TotalRecs > 0, so any empty-result
            ' message appears only here.
            If ew_Empty(Application.Export) Then
                __w.Write(vbCrLf & "<div class=""ewGridUpperPanel"">" & vbCrLf)
                ' The pager form is left out while CurrentAction is "gridadd" or "gridedit", but
                ' the add links after it are still written in those modes.
                If Application.CurrentAction <> "gridadd" AndAlso Application.CurrentAction <> "gridedit" Then
                    ' The pager form has no method or action attribute. Under standard HTML rules,
                    ' submitting it sends a GET to the current URL carrying pageno, t and
                    ' RecPerPage.
                    __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                    ' The Pager is built lazily from StartRec, DisplayRecs and TotalRecs and kept
                    ' on Application_list. The lower panel reuses it, so both panels show the same
                    ' figures even though StopRec and the reader position change in between.
                    If Application_list.Pager Is Nothing Then Application_list.Pager = New cPrevNextPager(Application_list.StartRec, Application_list.DisplayRecs, Application_list.TotalRecs)
                    ' A RecordCount above zero selects the full pager. Otherwise a single message
                    ' appears: NoPermission when the user cannot list; EnterSearchCriteria when
                    ' SearchWhere is exactly "0=101"; NoRecord for any other SearchWhere,
                    ' including an empty one.
                    If Application_list.Pager.RecordCount > 0 Then
                        __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Page"))
                        __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                        ' All four buttons (first, previous, next, last) follow one pattern. An
                        ' enabled button is a link made of PageUrl, then "start=", then the
                        ' button's Start value. A disabled button is a greyed image with no link.
                        ' Nothing is inserted between PageUrl and "start=", so PageUrl must
                        ' already end in a query separator for the parameter to be read.
                        If Application_list.Pager.FirstButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(Application_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(Application_list.Pager.FirstButton.Start)
                            __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                        If Application_list.Pager.PrevButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(Application_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(Application_list.Pager.PrevButton.Start)
                            __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        ' The pageno text box is filled with CurrentPage. Because it sits inside
                        ' the pager form, submitting that form sends whatever number the user
                        ' typed.
                        __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                        __w.Write("pageno")
                        __w.Write(""" id=""")
                        __w.Write("pageno")
                        __w.Write(""" value=""")
                        __w.Write(Application_list.Pager.CurrentPage)
                        __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                        If Application_list.Pager.NextButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(Application_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(Application_list.Pager.NextButton.Start)
                            __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                        If Application_list.Pager.LastButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(Application_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(Application_list.Pager.LastButton.Start)
                            __w.Write("""><img src=""aspximages/last.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbTab & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/lastdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        ' After the buttons comes "of PageCount", then a spacer cell, then "Record
                        ' FromIndex to ToIndex of RecordCount". All of these values come from the
                        ' Pager, not from StopRec or RecCnt.
                        __w.Write(vbCrLf & vbTab & "<td><span class=""aspnetmaker"">&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(Application_list.Pager.PageCount)
                        __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Record"))
                        __w.Write("&nbsp;")
                        __w.Write(Application_list.Pager.FromIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("To"))
                        __w.Write("&nbsp;")
                        __w.Write(Application_list.Pager.ToIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(Application_list.Pager.RecordCount)
                        __w.Write("</span>" & vbCrLf)
                    Else
                        ' Security.CanList is checked only on this empty-pager path. A user
                        ' without list permission therefore sees NoPermission instead of an
                        ' empty-result message.
                        If Security.CanList Then
                            ' This is an exact string comparison. Only the literal "0=101" chooses
                            ' the search prompt; any other filter text gives NoRecord.
                            If Application_list.SearchWhere = "0=101" Then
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
                    ' The records-per-page chooser appears only when there are records. It offers
                    ' 20, 50 and 100 and pre-selects the option equal to DisplayRecs. A
                    ' DisplayRecs that came from TotalRecs, say 37, matches no option, so the
                    ' browser shows the first one, 20.
                    If Application_list.TotalRecs > 0 Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                        __w.Write(Language.Phrase("RecordsPerPage"))
                        ' The hidden field t with value "Application" is submitted together with
                        ' RecPerPage when the select's onchange submits the pager form.
                        __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""Application"" />" & vbCrLf & "<select name=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" id=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                        If Application_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                        __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                        If Application_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                        __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                        If Application_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                        __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                End If
                __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                ' The add links appear only when Security.CanAdd is True. The plain add link takes
                ' its URL from Application_list.AddUrl, while the master/detail links below build
                ' theirs from Application.AddUrl.
                If Security.CanAdd Then
                    __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                    __w.Write(Application_list.AddUrl)
                    __w.Write(""">")
                    __w.Write(Language.Phrase("AddLink"))
                    __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                    ' A master/detail add link needs two things: the detail table's DetailAdd flag
                    ' and Security.AllowAdd for that table name. Its URL is Application.AddUrl
                    ' followed directly by "?showdetail=" and the detail table name. Its text is
                    ' AddLink, then "master caption/detail caption". The ApplicationPhoto link
                    ' that follows uses the same rules.
                    If ApplicationDetails.DetailAdd AndAlso Security.AllowAdd("ApplicationDetails") Then
                        __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                        __w.Write(Application.AddUrl & "?showdetail=ApplicationDetails")
                        __w.Write(""">")
                        __w.Write(Language.Phrase("AddLink"))
                        __w.Write("&nbsp;")
                        __w.Write(Application.TableCaption)
                        __w.Write("/")
                        __w.Write(ApplicationDetails.TableCaption)
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                    End If
                    If ApplicationPhoto.DetailAdd AndAlso Security.AllowAdd("ApplicationPhoto") Then
                        __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                        __w.Write(Application.AddUrl & "?showdetail=ApplicationPhoto")
                        __w.Write(""">")
                        __w.Write(Language.Phrase("AddLink"))
                        __w.Write("&nbsp;")
                        __w.Write(Application.TableCaption)
                        __w.Write("/")
                        __w.Write(ApplicationPhoto.TableCaption)
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                    End If
                End If
                __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
            End If
            ' The grid form posts back with method post and is always written, even with zero
            ' records. In that case it contains only the empty middle panel div.
            __w.Write(vbCrLf & "<form name=""fApplicationlist"" id=""fApplicationlist"" class=""ewForm"" method=""post"">" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""Application"" />" & vbCrLf & "<div id=""gmp_Application"" class=""ewGridMiddlePanel"">" & vbCrLf)
            ' With no records, the table, header and body are skipped entirely, and the
            ' empty-result message comes only from the upper panel.
            If Application_list.TotalRecs > 0 Then
                __w.Write(vbCrLf & "<table cellspacing=""0"" data-rowhighlightclass=""ewTableHighlightRow"" data-rowselectclass=""ewTableSelectRow"" data-roweditclass=""ewTableEditRow"" class=""ewTable ewTableSeparate"">" & vbCrLf)
                ' TableCustomInnerHtml is written verbatim just inside the table tag, ahead of the
                ' thead.
                __w.Write(Application.TableCustomInnerHtml)
                __w.Write(vbCrLf & "<thead><!-- Table header -->" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf)
                ' RenderListOptions runs before the left and right option header cells are
                ' rendered. It runs again for each data row, so the option cells always match the
                ' row being written.
                Application_list.RenderListOptions()
                Application_list.ListOptions.Render("header", "left")
                ' Each visible field gets one header cell. If SortUrl returns an empty string, the
                ' caption is plain text. Otherwise, a mousedown calls ew_Sort with that URL and 1,
                ' and the field's Sort value adds an up arrow for "ASC", a down arrow for "DESC",
                ' or nothing for any other value. The eight fields follow the same order and
                ' Visible tests as the body cells, which keeps header and data columns aligned.
                If Application.ApplicationName.Visible Then
                    ' For a sortable field, SortUrl is called twice: once for this test and once
                    ' to write the URL into the ew_Sort call.
                    If Application.SortUrl(Application.ApplicationName) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(Application.ApplicationName.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(Application.SortUrl(Application.ApplicationName))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(Application.ApplicationName.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If Application.ApplicationName.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf Application.ApplicationName.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                If Application.ApplicationName_EN.Visible Then
                    If Application.SortUrl(Application.ApplicationName_EN) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(Application.ApplicationName_EN.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(Application.SortUrl(Application.ApplicationName_EN))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(Application.ApplicationName_EN.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If Application.ApplicationName_EN.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf Application.ApplicationName_EN.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' Show_About and the three Show_ fields after it are drawn as checkboxes in the
                ' body, but their headers follow the same sortable caption pattern as the text
                ' columns.
                If Application.Show_About.Visible Then
                    If Application.SortUrl(Application.Show_About) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(Application.Show_About.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(Application.SortUrl(Application.Show_About))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(Application.Show_About.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If Application.Show_About.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf Application.Show_About.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                If Application.Show_Terms.Visible Then
                    If Application.SortUrl(Application.Show_Terms) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(Application.Show_Terms.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(Application.SortUrl(Application.Show_Terms))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(Application.Show_Terms.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If Application.Show_Terms.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf Application.Show_Terms.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                If Application.Show_FAQ.Visible Then
                    If Application.SortUrl(Application.Show_FAQ) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(Application.Show_FAQ.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(Application.SortUrl(Application.Show_FAQ))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(Application.Show_FAQ.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If Application.Show_FAQ.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf Application.Show_FAQ.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                If Application.Show_The_Travel_System_Website.Visible Then
                    If Application.SortUrl(Application.Show_The_Travel_System_Website) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(Application.Show_The_Travel_System_Website.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(Application.SortUrl(Application.Show_The_Travel_System_Website))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(Application.Show_The_Travel_System_Website.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If Application.Show_The_Travel_System_Website.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf Application.Show_The_Travel_System_Website.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' ViewsAR and ViewsEN use the same header pattern. They come last among the
                ' fields, just before the right-hand list option cell.
                If Application.ViewsAR.Visible Then
                    If Application.SortUrl(Application.ViewsAR) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(Application.ViewsAR.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(Application.SortUrl(Application.ViewsAR))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(Application.ViewsAR.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If Application.ViewsAR.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf Application.ViewsAR.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                If Application.ViewsEN.Visible Then
                    If Application.SortUrl(Application.ViewsEN) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(Application.ViewsEN.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(Application.SortUrl(Application.ViewsEN))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(Application.ViewsEN.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If Application.ViewsEN.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf Application.ViewsEN.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' The right-hand option header closes the header row, mirroring the left-hand one
                ' written before the first field.
                Application_list.ListOptions.Render("header", "right")
                __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</thead>" & vbCrLf & "<tbody><!-- Table body -->" & vbCrLf)
                ' StopRec is the number of the last record to output, counting from 1. Export-all
                ' uses TotalRecs. Otherwise it is one full page, clipped to TotalRecs: StartRec 41
                ' with DisplayRecs 20 gives 60, which stays 60 when TotalRecs is 100 but drops to
                ' 55 when TotalRecs is 55.
                If Application.ExportAll AndAlso ew_NotEmpty(Application.Export) Then
                    Application_list.StopRec = Application_list.TotalRecs
                Else
                    ' This is a strict comparison. When TotalRecs equals StartRec + DisplayRecs -
                    ' 1 exactly, the else branch assigns TotalRecs, which is the same number.
                    If Application_list.TotalRecs > Application_list.StartRec + Application_list.DisplayRecs - 1 Then
                        Application_list.StopRec = Application_list.StartRec + Application_list.DisplayRecs - 1
                    Else
                        Application_list.StopRec = Application_list.TotalRecs
                    End If
                End If
                Dim bEof As Boolean
                Dim i As Integer
                ' When rows are available, the reader is advanced past StartRec - 1 records, and
                ' RecCnt goes up by one for each successful Read. For StartRec 41, with RecCnt
                ' starting at 0, this leaves RecCnt at 40 and the reader just before record 41. If
                ' Read returns False early, the loop still runs to the end but RecCnt stops
                ' growing.
                If Application_list.Recordset IsNot Nothing AndAlso Application_list.Recordset.HasRows Then
                    For i = 1 To Application_list.StartRec - 1
                        If Application_list.Recordset.Read() Then
                            Application_list.RecCnt += 1
                        End If
                    Next
                ElseIf Not Application.AllowAddDeleteRow AndAlso Application_list.StopRec = 0 Then
                    Application_list.StopRec = Application.GridAddRowCount
                End If
                ' RowType 6 is set, with freshly reset attributes, for a single RenderRow call
                ' before any data row. Each data row later sets RowType 1 before its own
                ' RenderRow.
                Application.RowType = 6
                Application.ResetAttrs()
                Application_list.RenderRow()
                ' RowCnt counts rows written on this page, starting at 1, and numbers the row
                ' anchors. RecCnt counts records passed since the start of the result set.
                Application_list.RowCnt = 0
                bEof = False
                ' The loop runs until RecCnt reaches StopRec. Outside gridadd, it reads once per
                ' pass until the first failed Read; after that bEof stays True and no more Read
                ' calls are made, but RecCnt keeps rising so the loop still ends. In gridadd
                ' nothing is read, and the number of passes alone decides how many rows are
                ' written.
                While Application_list.RecCnt < Application_list.StopRec
                    If Application.CurrentAction <> "gridadd" AndAlso Not bEof Then bEof = Not Application_list.Recordset.Read()
                    Application_list.RecCnt += 1
                    ' Records with RecCnt below StartRec are counted but not written. For example,
                    ' with StartRec 41 and StopRec 55, after a full skip RecCnt runs from 41 to
                    ' 55, so 15 rows are written with RowCnt 1 to 15.
                    If Application_list.RecCnt >= Application_list.StartRec Then
                        Application_list.RowCnt += 1
                        ' KeyCount is reset for each written row from RowIndex, converted to an
                        ' integer.
                        Application_list.KeyCount = ew_ConvertToInt(Application_list.RowIndex)
                        ' Attributes and CssClass are cleared before this row's values are loaded
                        ' and rendered, so only this row's settings go into its tr and td tags.
                        Application.ResetAttrs()
                        Application.CssClass = ""
                        ' In gridadd, no values are loaded from the reader. Otherwise
                        ' LoadRowValues takes the record the reader currently points at.
                        If Application.CurrentAction = "gridadd" Then
                        Else
                            Application_list.LoadRowValues(Application_list.Recordset)
                        End If
                        Application.RowType = 1
                        ' The mouse and click handlers are added to RowAttrs after RowType is set
                        ' and before RenderRow. RowAttributes then writes them into the row's tr
                        ' tag.
                        ew_SetAttr(Application.RowAttrs, New String(,) {{"onmouseover", "ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})
                        ' RenderRow runs before RenderListOptions and before any cell is written.
                        ' The field values, cell attributes and option cells below therefore all
                        ' describe this row.
                        Application_list.RenderRow()
                        Application_list.RenderListOptions()
                        __w.Write(vbCrLf & vbTab & "<tr")
                        __w.Write(Application.RowAttributes)
                        __w.Write(">" & vbCrLf)
                        Application_list.ListOptions.Render("body", "left")
                        ' The ApplicationName cell also carries a named anchor built as
                        ' PageObjName & "_row_" & RowCnt; with RowCnt 3 it ends in "_row_3". The
                        ' anchor exists only while this column is visible, and its number restarts
                        ' at 1 on every page.
                        If Application.ApplicationName.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(Application.ApplicationName.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(Application.ApplicationName.ViewAttributes)
                            __w.Write(">")
                            __w.Write(Application.ApplicationName.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "<a name=""")
                            __w.Write(Application_list.PageObjName & "_row_" & Application_list.RowCnt)
                            __w.Write(""" id=""")
                            __w.Write(Application_list.PageObjName & "_row_" & Application_list.RowCnt)
                            __w.Write("""></a></td>" & vbCrLf & vbTab)
                        End If
                        ' The text columns write CellAttributes on the td, ViewAttributes on an
                        ' inner div, and then ListViewValue inside that div.
                        If Application.ApplicationName_EN.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(Application.ApplicationName_EN.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(Application.ApplicationName_EN.ViewAttributes)
                            __w.Write(">")
                            __w.Write(Application.ApplicationName_EN.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        ' The four Show_ fields are drawn as disabled checkboxes, with
                        ' ListViewValue as the value attribute. A box is checked only when
                        ' CurrentValue, converted to a string, is exactly "1". Values such as
                        ' "True" or "0" render unchecked, and so do Nothing and DBNull, which
                        ' Convert.ToString turns into "".
                        If Application.Show_About.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(Application.Show_About.CellAttributes)
                            __w.Write(">" & vbCrLf)
                            If Convert.ToString(Application.Show_About.CurrentValue) = "1" Then
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(Application.Show_About.ListViewValue)
                                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            Else
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(Application.Show_About.ListViewValue)
                                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            End If
                            __w.Write(vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If Application.Show_Terms.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(Application.Show_Terms.CellAttributes)
                            __w.Write(">" & vbCrLf)
                            If Convert.ToString(Application.Show_Terms.CurrentValue) = "1" Then
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(Application.Show_Terms.ListViewValue)
                                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            Else
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(Application.Show_Terms.ListViewValue)
                                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            End If
                            __w.Write(vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If Application.Show_FAQ.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(Application.Show_FAQ.CellAttributes)
                            __w.Write(">" & vbCrLf)
                            If Convert.ToString(Application.Show_FAQ.CurrentValue) = "1" Then
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(Application.Show_FAQ.ListViewValue)
                                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            Else
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(Application.Show_FAQ.ListViewValue)
                                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            End If
                            __w.Write(vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If Application.Show_The_Travel_System_Website.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(Application.Show_The_Travel_System_Website.CellAttributes)
                            __w.Write(">" & vbCrLf)
                            If Convert.ToString(Application.Show_The_Travel_System_Website.CurrentValue) = "1" Then
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(Application.Show_The_Travel_System_Website.ListViewValue)
                                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            Else
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(Application.Show_The_Travel_System_Website.ListViewValue)
                                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            End If
                            __w.Write(vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        ' ViewsAR and ViewsEN use the same text-cell layout as the name columns
                        ' but have no anchor.
                        If Application.ViewsAR.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(Application.ViewsAR.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(Application.ViewsAR.ViewAttributes)
                            __w.Write(">")
                            __w.Write(Application.ViewsAR.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If Application.ViewsEN.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(Application.ViewsEN.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(Application.ViewsEN.ViewAttributes)
                            __w.Write(">")
                            __w.Write(Application.ViewsEN.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        ' The right-hand option cells close each data row, in the same position as
                        ' in the header.
                        Application_list.ListOptions.Render("body", "right")
                        __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf)
                    End If
                End While
                ' The tbody and table are closed inside the TotalRecs > 0 branch, the same branch
                ' that opened them.
                __w.Write(vbCrLf & "</tbody>" & vbCrLf & "</table>" & vbCrLf)
            End If
            ' The middle panel div and the grid form are closed in every case, whether or not a
            ' table was written.
            __w.Write(vbCrLf & "</div>" & vbCrLf & "</form>" & vbCrLf)
            ' The reader is closed and disposed immediately after the grid. Nothing past this
            ' point reads it; the lower pager works only from counts and the Pager already built.
            If Application_list.Recordset IsNot Nothing Then
                Application_list.Recordset.Close()
                Application_list.Recordset.Dispose()
            End If
            ' The lower panel needs both TotalRecs > 0 and no export. It repeats the upper panel's
            ' pager, records-per-page chooser and add links under the same rules.
            If Application_list.TotalRecs > 0 Then
                If ew_Empty(Application.Export) Then
                    __w.Write(vbCrLf & "<div class=""ewGridLowerPanel"">" & vbCrLf)
                    If Application.CurrentAction <> "gridadd" AndAlso Application.CurrentAction <> "gridedit" Then
                        __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                        ' The Pager kept from the upper panel is reused when present. A new one,
                        ' built from the same three counts, is made only if it is still Nothing.
                        If Application_list.Pager Is Nothing Then Application_list.Pager = New cPrevNextPager(Application_list.StartRec, Application_list.DisplayRecs, Application_list.TotalRecs)
                        ' The same choice as above applies: the full pager when RecordCount is
                        ' above zero, otherwise a NoPermission, EnterSearchCriteria or NoRecord
                        ' message.
                        If Application_list.Pager.RecordCount > 0 Then
                            __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("Page"))
                            __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                            If Application_list.Pager.FirstButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(Application_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(Application_list.Pager.FirstButton.Start)
                                __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerFirst"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerFirst"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                            If Application_list.Pager.PrevButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(Application_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(Application_list.Pager.PrevButton.Start)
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
                            __w.Write(Application_list.Pager.CurrentPage)
                            __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                            If Application_list.Pager.NextButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(Application_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(Application_list.Pager.NextButton.Start)
                                __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerNext"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerNext"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                            If Application_list.Pager.LastButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(Application_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(Application_list.Pager.LastButton.Start)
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
                            __w.Write(Application_list.Pager.PageCount)
                            __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("Record"))
                            __w.Write("&nbsp;")
                            __w.Write(Application_list.Pager.FromIndex)
                            __w.Write("&nbsp;")
                            __w.Write(Language.Phrase("To"))
                            __w.Write("&nbsp;")
                            __w.Write(Application_list.Pager.ToIndex)
                            __w.Write("&nbsp;")
                            __w.Write(Language.Phrase("Of"))
                            __w.Write("&nbsp;")
                            __w.Write(Application_list.Pager.RecordCount)
                            __w.Write("</span>" & vbCrLf)
                        Else
                            If Security.CanList Then
                                If Application_list.SearchWhere = "0=101" Then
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
                        ' This chooser follows the upper one: it offers 20, 50 and 100 and
                        ' pre-selects the option equal to DisplayRecs.
                        If Application_list.TotalRecs > 0 Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                            __w.Write(Language.Phrase("RecordsPerPage"))
                            __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""Application"" />" & vbCrLf & "<select name=""")
                            __w.Write("RecPerPage")
                            __w.Write(""" id=""")
                            __w.Write("RecPerPage")
                            __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                            If Application_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                            __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                            If Application_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                            __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                            If Application_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                            __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                        End If
                        __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                    ' The add links here follow the same CanAdd, DetailAdd and AllowAdd checks as
                    ' in the upper panel.
                    If Security.CanAdd Then
                        __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                        __w.Write(Application_list.AddUrl)
                        __w.Write(""">")
                        __w.Write(Language.Phrase("AddLink"))
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                        If ApplicationDetails.DetailAdd AndAlso Security.AllowAdd("ApplicationDetails") Then
                            __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                            __w.Write(Application.AddUrl & "?showdetail=ApplicationDetails")
                            __w.Write(""">")
                            __w.Write(Language.Phrase("AddLink"))
                            __w.Write("&nbsp;")
                            __w.Write(Application.TableCaption)
                            __w.Write("/")
                            __w.Write(ApplicationDetails.TableCaption)
                            __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                        End If
                        If ApplicationPhoto.DetailAdd AndAlso Security.AllowAdd("ApplicationPhoto") Then
                            __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                            __w.Write(Application.AddUrl & "?showdetail=ApplicationPhoto")
                            __w.Write(""">")
                            __w.Write(Language.Phrase("AddLink"))
                            __w.Write("&nbsp;")
                            __w.Write(Application.TableCaption)
                            __w.Write("/")
                            __w.Write(ApplicationPhoto.TableCaption)
                            __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                        End If
                    End If
                    __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
                End If
            End If
            ' This closes the outer layout table opened after the page messages. The page footer
            ' goes after it, outside the grid.
            __w.Write(vbCrLf & "</td></tr></table>" & vbCrLf)
            Application_list.ShowPageFooter()
            ' Outside export mode, a startup script block is appended. It holds only comment
            ' lines, so it runs nothing as written.
            If ew_Empty(Application.Export) Then __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End Sub

        ''' <summary>
        ''' Sets the code page to 65001 (UTF-8) and the master page file, then calls
        ''' InitializeCulture. It registers the "Content" template, whose builder hooks up
        ''' __RenderContent, to fill the master page's content placeholder with that ID, and finally
        ''' adds a line-break literal. This runs from FrameworkInitialize, which comes before
        ''' PreInit, the last stage at which ASP.NET allows MasterPageFile to be set.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As Applicationlist)
            __ctrl.CodePage = 65001
            __ctrl.MasterPageFile = "masterpage.master"
            Me.InitializeCulture()
            Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent)))
            Dim parserAccessor As IParserAccessor = __ctrl
            parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' The base class initializes first. The string resource pointer is set next so that later
        ''' WriteUTF8ResourceString calls find their data. The control tree is then built, and the
        ''' shared file dependencies are added to this instance last.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        ''' <summary>
        ''' Returns a fixed constant; the value is not computed from anything in this class.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1276678316
        End Function

        ''' <summary>
        ''' Passes the request straight to the base page processing, which runs the page lifecycle,
        ''' including rendering through __RenderContent.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
