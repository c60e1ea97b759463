' Renders the admin list page for the SocialNetwork table inside the master page's "Content"
' region: a title with export options, a pager and records-per-page form, a grid of
' SocialNetworkName values, a second pager, and a closing script. Shared fields are filled once by
' the first constructed instance and reused by every later one. FrameworkInitialize wires the page
' to the master page and hands a render delegate for the content. __RenderContent then draws the
' content from SocialNetwork, SocialNetwork_list, Security and Language. Rendering loads the
' recordset, positions it at StartRec, draws rows up to StopRec, and closes the recordset before
' the lower panel.
Imports System.Web
Imports System.Web.UI
Imports AspNetMaker9_Travel_System_Centralized

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class SocialNetworklist
        Inherits Global.SocialNetworklist

        ''' <summary>
        ''' Set to True once the first instance has read the string resource and built the
        ''' dependency list, so later constructions skip that work.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the resource block read once in the constructor; FrameworkInitialize points each
        ''' instance at it, and WriteUTF8ResourceString copies slices of it to the output.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the six dependency paths, built once and attached to every instance in
        ''' FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' Set on every instance before the shared state check, so each page object reports the
            ' same virtual path as its first dependency entry.
            Me.AppRelativeVirtualPath = "~/Admin/SocialNetworklist.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' VB's New String(5) gives upper bound 5, so the array has six slots, indices 0
                ' through 5, matching the six assignments below.
                Dim dependencies As String() = New String(5) {}
                dependencies(0) = "~/Admin/SocialNetworklist.aspx"
                dependencies(1) = "~/Admin/ewmenu.ascx"
                dependencies(2) = "~/Admin/ewmenu.ascx.vb"
                dependencies(3) = "~/Admin/masterpage.master"
                dependencies(4) = "~/Admin/masterpage.master.vb"
                dependencies(5) = "~/Admin/SocialNetworklist.aspx.vb"
                ' Only the wrapped result is kept; the plain array is discarded after this call.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' Runs on every construction, outside the one-time block, so each request's Server
            ' object gets this timeout.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent(__ctrl As Control)
            ' The content template does not build child controls; it only sets a render delegate,
            ' so all markup for the region comes from __RenderContent at render time.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent))
        End Sub

        ''' <summary>
        ''' Writes straight to the HtmlTextWriter in document order, so every conditional below
        ''' decides which markup appears and where. Recordset, StartRec, StopRec, RecCnt and RowCnt
        ''' on SocialNetwork_list are set and advanced here and read by later steps, so the order of
        ''' the steps matters.
        ''' </summary>
        Private Sub __RenderContent(__w As HtmlTextWriter, parameterContainer As Control)
            __w.Write(vbCrLf)
            ' Client script blocks are written only when not exporting. The two resource slices
            ' are contiguous: 2725 + 558 = 3283, where the second slice starts, with the
            ' ValidateRequired line written between them.
            If ew_Empty(SocialNetwork.Export) Then
                Me.WriteUTF8ResourceString(__w, 2725, 558, True)
                __w.Write(vbCrLf & "SocialNetwork_list.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
                Me.WriteUTF8ResourceString(__w, 3283, 430, True)
            End If

            ' Dynamic selection lists
            If Not ew_Empty(SocialNetwork.Export) AndAlso SocialNetwork.Export = "print" Then
            End If
            ' StartRec is reset to 1 after loading. SetUpStartRec is skipped only when ExportAll
            ' is set and Export is non-empty, so a full export always starts at the first record.
            SocialNetwork_list.Recordset = SocialNetwork_list.LoadRecordset()
            SocialNetwork_list.StartRec = 1
            ' A zero or negative DisplayRecs becomes TotalRecs. With TotalRecs also 0 it stays 0,
            ' but then the grid and lower panel are skipped by their TotalRecs > 0 tests.
            If SocialNetwork_list.DisplayRecs <= 0 Then SocialNetwork_list.DisplayRecs = SocialNetwork_list.TotalRecs ' Display all records

            ' Set up start record position
            If Not SocialNetwork.ExportAll OrElse Not ew_NotEmpty(SocialNetwork.Export) Then SocialNetwork_list.SetUpStartRec()
            ' Title paragraph: the localized table-type phrase followed by the table caption, then
            ' the export options on the same line.
            __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"" style=""white-space: nowrap;"">")
            __w.Write(Language.Phrase("TblTypeTABLE"))
            __w.Write(SocialNetwork.TableCaption)
            __w.Write(vbCrLf & "&nbsp;&nbsp;")
            SocialNetwork_list.ExportOptions.Render("body")
            __w.Write(vbCrLf & "</p>" & vbCrLf)
            SocialNetwork_list.ShowPageHeader()
            SocialNetwork_list.ShowMessage()
            ' Outer grid table, closed after the lower panel near the end of this method.
            __w.Write(vbCrLf & "<br />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf)
            ' The upper panel, with pager, page-size selector and Add link, is drawn only for
            ' normal display; any export value, "print" included, drops it.
            If ew_Empty(SocialNetwork.Export) Then
                __w.Write(vbCrLf & "<div class=""ewGridUpperPanel"">" & vbCrLf)
                ' The pager form is left out during "gridadd" and "gridedit" actions. The Add link
                ' below is still drawn if permitted.
                If SocialNetwork.CurrentAction <> "gridadd" AndAlso SocialNetwork.CurrentAction <> "gridedit" Then
                    __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                    ' The pager is built lazily from StartRec as set by SetUpStartRec. The lower
                    ' panel checks for Nothing again, so when this branch ran it reuses the same
                    ' instance.
                    If SocialNetwork_list.Pager Is Nothing Then SocialNetwork_list.Pager = New cPrevNextPager(SocialNetwork_list.StartRec, SocialNetwork_list.DisplayRecs, SocialNetwork_list.TotalRecs)
                    ' With records, the navigation row is drawn. Otherwise one message is shown in
                    ' its place, so the upper panel still explains an empty list.
                    If SocialNetwork_list.Pager.RecordCount > 0 Then
                        __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Page"))
                        __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                        ' Each of the four buttons follows one pattern: enabled gives a link of
                        ' PageUrl followed directly by "start=" and the button's Start value.
                        ' Disabled gives the greyed "disab" image without a link. PageUrl must
                        ' therefore already end in a query separator.
                        If SocialNetwork_list.Pager.FirstButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(SocialNetwork_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(SocialNetwork_list.Pager.FirstButton.Start)
                            __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                        If SocialNetwork_list.Pager.PrevButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(SocialNetwork_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(SocialNetwork_list.Pager.PrevButton.Start)
                            __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        ' The page box is prefilled with CurrentPage and is sent as "pageno" when
                        ' the pager form is submitted.
                        __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                        __w.Write("pageno")
                        __w.Write(""" id=""")
                        __w.Write("pageno")
                        __w.Write(""" value=""")
                        __w.Write(SocialNetwork_list.Pager.CurrentPage)
                        __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                        If SocialNetwork_list.Pager.NextButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(SocialNetwork_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(SocialNetwork_list.Pager.NextButton.Start)
                            __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                        If SocialNetwork_list.Pager.LastButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(SocialNetwork_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(SocialNetwork_list.Pager.LastButton.Start)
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
                        ' Writes "Of" with the page count after the last button, then the record
                        ' range in a separate cell.
                        __w.Write(SocialNetwork_list.Pager.PageCount)
                        __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Record"))
                        __w.Write("&nbsp;")
                        ' The range line reads as Record FromIndex To ToIndex Of RecordCount. For
                        ' example, with StartRec 21, DisplayRecs 20 and 45 records, the pager is
                        ' built from exactly those three values.
                        __w.Write(SocialNetwork_list.Pager.FromIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("To"))
                        __w.Write("&nbsp;")
                        __w.Write(SocialNetwork_list.Pager.ToIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(SocialNetwork_list.Pager.RecordCount)
                        __w.Write("</span>" & vbCrLf)
                    Else
                        ' Permission is checked first: without list rights the NoPermission phrase
                        ' is shown, whatever the search state.
                        If Security.CanList Then
                            ' Only an exact match of SearchWhere with this literal gives the
                            ' EnterSearchCriteria prompt; any other value with zero records gives
                            ' NoRecord.
                            If SocialNetwork_list.SearchWhere = "0=101" Then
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
                    ' The records-per-page selector appears only when there is at least one
                    ' record.
                    If SocialNetwork_list.TotalRecs > 0 Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                        __w.Write(Language.Phrase("RecordsPerPage"))
                        ' The hidden "t" field travels with the form so the table name is
                        ' submitted along with RecPerPage.
                        __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""SocialNetwork"" />" & vbCrLf & "<select name=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" id=""")
                        __w.Write("RecPerPage")
                        ' Changing the selection submits the pager form at once. It has no method
                        ' or action, so by HTML default it is a GET to the current URL.
                        __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                        ' An option is marked selected only when DisplayRecs is exactly 20, 50 or
                        ' 100. Any other size, such as all records, leaves none marked and the
                        ' browser shows the first option.
                        If SocialNetwork_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                        __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                        If SocialNetwork_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                        __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                        If SocialNetwork_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                        __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                End If
                __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                ' The Add link appears only with add permission; its target comes from AddUrl.
                If Security.CanAdd Then
                    __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                    __w.Write(SocialNetwork_list.AddUrl)
                    __w.Write(""">")
                    __w.Write(Language.Phrase("AddLink"))
                    __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                End If
                __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
            End If
            ' The grid form posts back and is always written, even with no records, so the middle
            ' panel div exists in every case.
            __w.Write(vbCrLf & "<form name=""fSocialNetworklist"" id=""fSocialNetworklist"" class=""ewForm"" method=""post"">" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""SocialNetwork"" />" & vbCrLf & "<div id=""gmp_SocialNetwork"" class=""ewGridMiddlePanel"">" & vbCrLf)
            ' With no records, the table, header and row loop are all skipped and the form holds
            ' an empty panel.
            If SocialNetwork_list.TotalRecs > 0 Then
                __w.Write(vbCrLf & "<table cellspacing=""0"" data-rowhighlightclass=""ewTableHighlightRow"" data-rowselectclass=""ewTableSelectRow"" data-roweditclass=""ewTableEditRow"" class=""ewTable ewTableSeparate"">" & vbCrLf)
                __w.Write(SocialNetwork.TableCustomInnerHtml)
                __w.Write(vbCrLf & "<thead><!-- Table header -->" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf)
                ' List options are rendered before the header so the left and right option cells
                ' bracket the field column. The body rows repeat this left-field-right order so
                ' header and body columns line up.
                SocialNetwork_list.RenderListOptions()
                SocialNetwork_list.ListOptions.Render("header", "left")
                ' This Visible test is repeated for each body row; both must agree or header and
                ' body cells will not align.
                If SocialNetwork.SocialNetworkName.Visible Then ' SocialNetworkName
                    ' An empty SortUrl gives a plain caption cell. Otherwise the header becomes a
                    ' clickable div that calls ew_Sort with that URL.
                    If SocialNetwork.SortUrl(SocialNetwork.SocialNetworkName) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(SocialNetwork.SocialNetworkName.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(SocialNetwork.SortUrl(SocialNetwork.SocialNetworkName))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(SocialNetwork.SocialNetworkName.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        ' An arrow is drawn only for "ASC" or "DESC"; any other Sort value shows
                        ' no indicator.
                        If SocialNetwork.SocialNetworkName.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf SocialNetwork.SocialNetworkName.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                SocialNetwork_list.ListOptions.Render("header", "right")
                __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</thead>" & vbCrLf & "<tbody><!-- Table body -->" & vbCrLf)

                ' Export data only
                If SocialNetwork.ExportAll AndAlso ew_NotEmpty(SocialNetwork.Export) Then
                    ' A full export draws every record regardless of page size.
                    SocialNetwork_list.StopRec = SocialNetwork_list.TotalRecs
                Else
                    ' The page ends at StartRec + DisplayRecs - 1, capped at TotalRecs. Example:
                    ' StartRec 21, DisplayRecs 20 gives 40; with 45 records StopRec is 40, with 35
                    ' records it is 35.
                    If SocialNetwork_list.TotalRecs > SocialNetwork_list.StartRec + SocialNetwork_list.DisplayRecs - 1 Then
                        SocialNetwork_list.StopRec = SocialNetwork_list.StartRec + SocialNetwork_list.DisplayRecs - 1
                    Else
                        SocialNetwork_list.StopRec = SocialNetwork_list.TotalRecs
                    End If
                End If
                Dim i As Integer
                ' The skip loop below advances the reader only when rows exist. With no rows, the
                ' Else branch may instead size the loop by GridAddRowCount.
                If SocialNetwork_list.Recordset IsNot Nothing AndAlso SocialNetwork_list.Recordset.HasRows Then
                    ' Reads and discards the StartRec - 1 rows before this page, counting each
                    ' successful read in RecCnt. For StartRec 21 that is 20 reads.
                    For i = 1 To SocialNetwork_list.StartRec - 1
                        If SocialNetwork_list.Recordset.Read() Then
                            SocialNetwork_list.RecCnt += 1
                        End If
                    Next
                ElseIf Not SocialNetwork.AllowAddDeleteRow AndAlso SocialNetwork_list.StopRec = 0 Then ' Grid add mode
                    ' Applies only when AllowAddDeleteRow is off and StopRec is 0; the row loop
                    ' then runs GridAddRowCount times.
                    SocialNetwork_list.StopRec = SocialNetwork.GridAddRowCount
                End If

                ' Initialize aggregate
                SocialNetwork.RowType = EW_ROWTYPE_AGGREGATEINIT
                ' RowType has just been set to aggregate init, so this reset and render go through the
                ' aggregate setting before any data row is drawn.
                SocialNetwork.ResetAttrs()
                ' This render comes before RowCnt and the row loop, so any aggregate setup happens
                ' once per page and before the first data row.
                SocialNetwork_list.RenderRow()
                ' RowCnt counts rows drawn on this page, starting at 1 for the first. RecCnt keeps
                ' counting absolute record positions.
                SocialNetwork_list.RowCnt = 0
                Dim bSelectLimit As Boolean = False
                ' Each pass advances RecCnt by one until it reaches StopRec. Continuing the
                ' example, RecCnt goes from 20 to 40 and draws records 21 through 40.
                While SocialNetwork_list.RecCnt < SocialNetwork_list.StopRec
                    ' Outside "gridadd", each pass reads the next row until a Read fails. From
                    ' then on bSelectLimit stays True and no further reads happen, though the loop
                    ' still runs until RecCnt reaches StopRec.
                    If SocialNetwork.CurrentAction <> "gridadd" AndAlso Not bSelectLimit Then bSelectLimit = Not SocialNetwork_list.Recordset.Read()
                    SocialNetwork_list.RecCnt += 1
                    ' Records numbered below StartRec are counted but not drawn; this matters when
                    ' the skip loop did not advance RecCnt.
                    If SocialNetwork_list.RecCnt >= SocialNetwork_list.StartRec Then
                        SocialNetwork_list.RowCnt += 1

                        ' Set up key count
                        SocialNetwork_list.KeyCount = ew_ConvertToInt(SocialNetwork_list.RowIndex)

                        ' Init row class and style
                        SocialNetwork.ResetAttrs()
                        ' Row class and attributes are cleared for each row before the attributes
                        ' and values for this row are set.
                        SocialNetwork.CssClass = ""
                        If SocialNetwork.CurrentAction = "gridadd" Then ' Grid add
                        Else
                            ' In "gridadd" no values are loaded from the reader; in all other
                            ' actions the current reader row is loaded before rendering.
                            SocialNetwork_list.LoadRowValues(SocialNetwork_list.Recordset) ' Load row values
                        End If
                        ' RowType moves from the aggregate-init setting to view here, so the
                        ' RenderRow call below renders this row in view mode.
                        SocialNetwork.RowType = EW_ROWTYPE_VIEW ' Render view

                        ' Set up row attributes
                        ew_SetAttr(SocialNetwork.RowAttrs, New String(,) {{"onmouseover", "ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})

                        ' Render row
                        SocialNetwork_list.RenderRow()

                        ' Render list options
                        SocialNetwork_list.RenderListOptions()
                        ' RowAttributes includes the mouse-over, mouse-out and click handlers
                        ' assigned to RowAttrs just above.
                        __w.Write(vbCrLf & vbTab & "<tr")
                        __w.Write(SocialNetwork.RowAttributes)
                        __w.Write(">" & vbCrLf)
                        ' Same left/field/right order as the header so each cell sits under its
                        ' heading.
                        SocialNetwork_list.ListOptions.Render("body", "left")
                        If SocialNetwork.SocialNetworkName.Visible Then ' SocialNetworkName
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(SocialNetwork.SocialNetworkName.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(SocialNetwork.SocialNetworkName.ViewAttributes)
                            __w.Write(">" & vbCrLf)
                            ' When link attributes are present, the view value is wrapped in an
                            ' anchor; otherwise the value is written bare.
                            If ew_NotEmpty(SocialNetwork.SocialNetworkName.LinkAttributes) Then
                                __w.Write(vbCrLf & "<a")
                                __w.Write(SocialNetwork.SocialNetworkName.LinkAttributes)
                                __w.Write(">")
                                __w.Write(SocialNetwork.SocialNetworkName.ListViewValue)
                                __w.Write("</a>" & vbCrLf)
                            Else
                                __w.Write(SocialNetwork.SocialNetworkName.ListViewValue)
                                __w.Write(vbCrLf)
                            End If
                            __w.Write(vbCrLf & "</div>" & vbCrLf & "<a name=""")
                            ' The anchor name joins PageObjName, "_row_" and RowCnt, so the third
                            ' row on any page ends in "_row_3". Names restart with each page.
                            __w.Write(SocialNetwork_list.PageObjName & "_row_" & SocialNetwork_list.RowCnt)
                            __w.Write(""" id=""")
                            __w.Write(SocialNetwork_list.PageObjName & "_row_" & SocialNetwork_list.RowCnt)
                            __w.Write("""></a></td>" & vbCrLf & vbTab)
                        End If
                        ' Right-hand list options close the row, matching the header's right side.
                        SocialNetwork_list.ListOptions.Render("body", "right")
                        __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf)
                    End If
                End While
                ' The table closes only inside the TotalRecs > 0 branch that opened it.
                __w.Write(vbCrLf & "</tbody>" & vbCrLf & "</table>" & vbCrLf)
            End If
            ' Closes the middle panel and the grid form, which were opened whether or not any rows
            ' were drawn.
            __w.Write(vbCrLf & "</div>" & vbCrLf & "</form>" & vbCrLf)

            ' Close recordset
            If SocialNetwork_list.Recordset IsNot Nothing Then
                ' The reader is closed before the lower panel, which uses only Pager values and
                ' TotalRecs, not the recordset.
                SocialNetwork_list.Recordset.Close()
                SocialNetwork_list.Recordset.Dispose()
            End If
            ' Unlike the upper panel, the lower panel needs at least one record, so an empty list
            ' shows its messages only at the top.
            If SocialNetwork_list.TotalRecs > 0 Then
                If ew_Empty(SocialNetwork.Export) Then
                    __w.Write(vbCrLf & "<div class=""ewGridLowerPanel"">" & vbCrLf)
                    ' Same gridadd/gridedit exclusion as the upper pager, so both pagers appear or
                    ' are omitted together.
                    If SocialNetwork.CurrentAction <> "gridadd" AndAlso SocialNetwork.CurrentAction <> "gridedit" Then
                        __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                        ' When the upper panel built the pager, this check finds it already set,
                        ' and both panels show identical values.
                        If SocialNetwork_list.Pager Is Nothing Then SocialNetwork_list.Pager = New cPrevNextPager(SocialNetwork_list.StartRec, SocialNetwork_list.DisplayRecs, SocialNetwork_list.TotalRecs)
                        ' From here to the Add link, the markup repeats the upper panel's pager,
                        ' page-size selector and Add link element for element.
                        If SocialNetwork_list.Pager.RecordCount > 0 Then
                            __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("Page"))
                            __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                            If SocialNetwork_list.Pager.FirstButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(SocialNetwork_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(SocialNetwork_list.Pager.FirstButton.Start)
                                __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerFirst"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerFirst"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                            If SocialNetwork_list.Pager.PrevButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(SocialNetwork_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(SocialNetwork_list.Pager.PrevButton.Start)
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
                            __w.Write(SocialNetwork_list.Pager.CurrentPage)
                            __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                            If SocialNetwork_list.Pager.NextButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(SocialNetwork_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(SocialNetwork_list.Pager.NextButton.Start)
                                __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerNext"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerNext"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                            If SocialNetwork_list.Pager.LastButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(SocialNetwork_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(SocialNetwork_list.Pager.LastButton.Start)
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
                            __w.Write(SocialNetwork_list.Pager.PageCount)
                            __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("Record"))
                            __w.Write("&nbsp;")
                            __w.Write(SocialNetwork_list.Pager.FromIndex)
                            __w.Write("&nbsp;")
                            __w.Write(Language.Phrase("To"))
                            __w.Write("&nbsp;")
                            __w.Write(SocialNetwork_list.Pager.ToIndex)
                            __w.Write("&nbsp;")
                            __w.Write(Language.Phrase("Of"))
                            __w.Write("&nbsp;")
                            __w.Write(SocialNetwork_list.Pager.RecordCount)
                            __w.Write("</span>" & vbCrLf)
                        Else
                            If Security.CanList Then
                                If SocialNetwork_list.SearchWhere = "0=101" Then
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
                        If SocialNetwork_list.TotalRecs > 0 Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                            __w.Write(Language.Phrase("RecordsPerPage"))
                            __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""SocialNetwork"" />" & vbCrLf & "<select name=""")
                            __w.Write("RecPerPage")
                            __w.Write(""" id=""")
                            __w.Write("RecPerPage")
                            __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                            If SocialNetwork_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                            __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                            If SocialNetwork_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                            __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                            If SocialNetwork_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                            __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                        End If
                        __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                    End If
                    ' The bottom Add link follows the same CanAdd rule as the top one.
                    __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                    If Security.CanAdd Then
                        __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                        __w.Write(SocialNetwork_list.AddUrl)
                        __w.Write(""">")
                        __w.Write(Language.Phrase("AddLink"))
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
                End If
            End If
            ' Closes the outer grid table opened before the upper panel.
            __w.Write(vbCrLf & "</td></tr></table>" & vbCrLf)
            If SocialNetwork.Export = "" AndAlso SocialNetwork.CurrentAction = "" Then
            End If
            ' The page footer follows the grid in both normal and export output.
            SocialNetwork_list.ShowPageFooter()
            ' The placeholder startup script is written only for normal display, like the other
            ' client script.
            If ew_Empty(SocialNetwork.Export) Then __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As SocialNetworklist)
            ' Code page 65001 is UTF-8, matching the UTF-8 resource slices written during
            ' rendering.
            __ctrl.CodePage = 65001
            ' The content built below fills the placeholder of this master page.
            __ctrl.MasterPageFile = "masterpage.master"
            ' Culture is set before the content template is added, so rendering uses the request's
            ' culture.
            Me.InitializeCulture()
            ' Registers the builder for the "Content" region. When instantiated, it calls
            ' __BuildControlContent, which attaches __RenderContent as the render method.
            Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent)))
            ' Adds a single newline literal as the page's own parsed child alongside the content
            ' template.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Points this instance at the resource block read once in the constructor, so the
            ' offset and length pairs used during rendering index into it.
            Me.SetStringResourcePointer(__stringResource, 0)
            ' The control tree is built after the base initialization and before dependencies are
            ' attached.
            __BuildControlTree(Me)
            ' Every instance attaches the same shared dependency list built by the first
            ' constructor.
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns the same fixed value for every instance of this class.
            Return -781297569
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As HttpContext)
            ' Passes the request straight to the base page handler, which drives initialization
            ' and rendering.
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
