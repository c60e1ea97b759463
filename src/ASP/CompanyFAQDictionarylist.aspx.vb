Imports System.Web
Imports System.Web.UI

Namespace ASP
    ''' <summary>
    ''' Page class for the CompanyFAQDictionary list, built on Global.CompanyFAQDictionarylist.
    ''' FrameworkInitialize attaches the shared string resource, calls __BuildControlTree to
    ''' register a Content template and adds the file dependencies. When that template is
    ''' instantiated, __BuildControlContent adds the CompanyFAQmaster control and hands rendering to
    ''' __RenderContent. __RenderContent writes the whole list, the grid editors and both pagers
    ''' straight to the HtmlTextWriter.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class CompanyFAQDictionarylist
        Inherits Global.CompanyFAQDictionarylist

        ''' <summary>
        ''' These fields are Shared, so the string resource and dependency list are built once, by
        ''' the first instance, and then reused by every later request for this page.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the page's static text. ReadStringResource loads it in the first constructor, and
        ''' FrameworkInitialize attaches it to every instance. __RenderContent copies slices of it
        ''' by offset and length through WriteUTF8ResourceString.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Holds the wrapped form of the eight paths built in the constructor. FrameworkInitialize
        ''' passes it to AddWrappedFileDependencies on every instance, so it has to be assigned by
        ''' then, which holds because the constructor runs first.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Sets the virtual path on each instance and fills the shared fields only on the first
        ''' construction. Later instances go straight from the path to the script timeout.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            ' Assigned on every instance before the shared setup. The same path is the first
            ' dependency below, so the page is listed among its own dependencies.
            Me.AppRelativeVirtualPath = "~/Admin/CompanyFAQDictionarylist.aspx"
            If Not __initialized Then
                ' The resource is read once and kept in a Shared field, so later requests reuse
                ' the same object instead of reading it again.
                __stringResource = Me.ReadStringResource()
                ' Dim dependencies(7) allocates 8 slots, indices 0 to 7. Adding a dependency means
                ' raising the bound as well as adding the entry.
                Dim dependencies(7) As String
                ' Each entry is an app-relative path under ~/Admin: this page, ewmenu.ascx,
                ' masterpage.master, the code files of all three, and the CompanyFAQmaster control
                ' that __BuildControlMasterTable_CompanyFAQ creates.
                dependencies(0) = "~/Admin/CompanyFAQDictionarylist.aspx"
                dependencies(1) = "~/Admin/ewmenu.ascx"
                dependencies(2) = "~/Admin/ewmenu.ascx.vb"
                dependencies(3) = "~/Admin/masterpage.master"
                dependencies(4) = "~/Admin/masterpage.master.vb"
                dependencies(5) = "~/Admin/CompanyFAQDictionarylist.aspx.vb"
                dependencies(6) = "~/Admin/CompanyFAQmaster.ascx"
                dependencies(7) = "~/Admin/CompanyFAQmaster.ascx.vb"
                ' GetWrappedFileDependencies turns the plain path array into the form that
                ' AddWrappedFileDependencies accepts later, in FrameworkInitialize.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' The flag is raised only after both shared fields have been assigned in this
                ' constructor.
                __initialized = True
            End If
            ' Server.ScriptTimeout is in seconds, so 30000000 is roughly 347 days per request to
            ' this page.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Creates the CompanyFAQmaster user control, stores it in MasterTable_CompanyFAQ,
        ''' initialises it against this page and names it. __BuildControlContent is its caller here
        ''' and adds the result to the content container.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlMasterTable_CompanyFAQ() As Global.CompanyFAQmaster
            Dim masterTable As Global.CompanyFAQmaster = New Global.CompanyFAQmaster()
            ' The field is assigned before InitializeAsUserControl, so MasterTable_CompanyFAQ
            ' already refers to this control while it initialises.
            MasterTable_CompanyFAQ = masterTable
            ' InitializeAsUserControl(Me.Page) attaches the new control to this page before it
            ' joins the tree, so its own initialisation runs with a page available.
            masterTable.InitializeAsUserControl(Me.Page)
            ' The ID is given after initialisation and equals the field name, so the control can
            ' be looked up as MasterTable_CompanyFAQ.
            masterTable.ID = "MasterTable_CompanyFAQ"
            Return masterTable
        End Function

        ''' <summary>
        ''' Template-building method, registered in __BuildControlTree through
        ''' CompiledTemplateBuilder. __ctrl is the container made for the Content placeholder. The
        ''' method adds one parsed child and then replaces the container's rendering with
        ''' __RenderContent.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent(__ctrl As Control)
            Dim masterTable As Global.CompanyFAQmaster = Me.__BuildControlMasterTable_CompanyFAQ()
            ' The container is used through IParserAccessor so the control can be added as a
            ' parsed child, the same way children written in markup are added.
            Dim parser As IParserAccessor = __ctrl
            ' The master table control must stay the first child added here, because
            ' __RenderContent reaches it by position as Controls(0).
            parser.AddParsedSubObject(masterTable)
            ' Once a render delegate is set, the container no longer renders its children itself.
            ' The master table therefore appears only where __RenderContent calls RenderControl on
            ' it, which is inside the master-record block.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderContent))
        End Sub

        ''' <summary>
        ''' Writes the page body in one pass. The order is: validation script, master-record block,
        ''' title, upper pager and links, grid form with header, data rows and template row, hidden
        ''' grid fields, lower pager, footer. StartRec, DisplayRecs, TotalRecs and StopRec are
        ''' settled near the top and read by everything after, so steps that change them must stay
        ''' above the code that reads them.
        ''' </summary>
        Private Sub __RenderContent(__w As HtmlTextWriter, parameterContainer As Control)
            __w.Write(vbCrLf)
            ' The client-side validation script and its field captions are only emitted for the
            ' normal page, never for exports.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyFAQDictionary.Export) Then
                ' Writes a slice of the shared string resource given by offset and length. The
                ' slice and the literal writes that follow form one client script, so the order of
                ' these writes must not change.
                Me.WriteUTF8ResourceString(__w, 13132, 1193, True)
                ' ew_JsEncode2 escapes the LanguageID caption for a JavaScript string literal. The
                ' next write closes that literal with a quote and a parenthesis, so the caption
                ' ends up inside the error message call.
                __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(CompanyFAQDictionary.LanguageID.FldCaption))
                ' The Question check is built from inline text. It looks up the element named x
                ' plus the script's infix plus _Question, and if that element has no value it
                ' returns an error whose text ends with the Question caption written next.
                __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_Question""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
                ' Same escaping as for LanguageID. The resource slice written after it continues
                ' the script from just after this caption.
                __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(CompanyFAQDictionary.Question.FldCaption))
                Me.WriteUTF8ResourceString(__w, 14325, 1437, True)
                ' This sits between two resource slices, so the ValidateRequired flag is set on
                ' the CompanyFAQDictionary_list script object inside the same script text.
                __w.Write(vbCrLf & "CompanyFAQDictionary_list.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
                Me.WriteUTF8ResourceString(__w, 15762, 1308, True)
            End If
            ' The master record block is shown in normal view and in print export. It needs both a
            ' master filter and CompanyFAQ as the current master table.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyFAQDictionary.Export) OrElse CompanyFAQDictionary.Export = "print" Then
                ' The base return URL is reset on every render before any suffix is appended, so
                ' ?showmaster= is never added twice in one render.
                AspNetMaker9_Travel_System_Centralized.gsMasterReturnUrl = "CompanyFAQlist.aspx"
                If CompanyFAQDictionary_list.DbMasterFilter <> "" AndAlso CompanyFAQDictionary.CurrentMasterTable = "CompanyFAQ" Then
                    If CompanyFAQDictionary_list.MasterRecordExists Then
                        ' The ?showmaster= suffix is added only when CurrentMasterTable also
                        ' equals this table's TableVar. The outer check has already required it to
                        ' be CompanyFAQ.
                        If CompanyFAQDictionary.CurrentMasterTable = CompanyFAQDictionary.TableVar Then AspNetMaker9_Travel_System_Centralized.gsMasterReturnUrl &= "?showmaster="
                        ' The master caption line is the MasterRecord phrase followed directly by
                        ' the CompanyFAQ table caption, then the export options.
                        __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
                        __w.Write(Language.Phrase("MasterRecord"))
                        __w.Write(CompanyFAQ.TableCaption)
                        __w.Write(vbCrLf & "&nbsp;&nbsp;")
                        CompanyFAQDictionary_list.ExportOptions.Render("body")
                        __w.Write(vbCrLf & "</p>" & vbCrLf)
                        ' The back link is left out of print output.
                        If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyFAQDictionary.Export) Then
                            ' The back link uses gsMasterReturnUrl exactly as built above, so it
                            ' carries the ?showmaster= suffix when that was appended.
                            __w.Write(vbCrLf & "<p class=""aspnetmaker""><a href=""")
                            __w.Write(AspNetMaker9_Travel_System_Centralized.gsMasterReturnUrl)
                            __w.Write(""">")
                            __w.Write(Language.Phrase("BackToMasterPage"))
                            __w.Write("</a></p>" & vbCrLf)
                        End If
                        ' This renders the CompanyFAQmaster control added in
                        ' __BuildControlContent. It relies on that control being child 0 of the
                        ' content container, so no other parsed control may be added before it.
                        parameterContainer.Controls(0).RenderControl(__w)
                        __w.Write(vbCrLf)
                    End If
                End If
            End If
            ' Grid add and every other action take separate paths to set StartRec, DisplayRecs and
            ' TotalRecs. Everything below, from the pager to the row loop, reads the values set
            ' here.
            If CompanyFAQDictionary.CurrentAction = "gridadd" Then
                ' A grid add has no recordset to page through. Setting TotalRecs and StopRec to
                ' GridAddRowCount makes the row loop emit that many blank insert rows.
                CompanyFAQDictionary_list.StartRec = 1
                ' For example, with GridAddRowCount 5, DisplayRecs, TotalRecs and StopRec all
                ' become 5. The StopRec step further down keeps 5, and the row loop writes five
                ' insert rows numbered 1 to 5.
                CompanyFAQDictionary_list.DisplayRecs = CompanyFAQDictionary.GridAddRowCount
                CompanyFAQDictionary_list.TotalRecs = CompanyFAQDictionary_list.DisplayRecs
                CompanyFAQDictionary_list.StopRec = CompanyFAQDictionary_list.DisplayRecs
            Else
                ' The recordset is kept on CompanyFAQDictionary_list because the skip loop and the
                ' row loop read it later. It is closed only after the grid form has been written.
                CompanyFAQDictionary_list.Recordset = CompanyFAQDictionary_list.LoadRecordset()
                ' StartRec is reset to 1 here and can only be moved by SetUpStartRec below. An
                ' export of all records therefore starts from the first record.
                CompanyFAQDictionary_list.StartRec = 1
                ' A DisplayRecs of zero or less means one page holding every record. TotalRecs is
                ' read after LoadRecordset for that reason.
                If CompanyFAQDictionary_list.DisplayRecs <= 0 Then CompanyFAQDictionary_list.DisplayRecs = CompanyFAQDictionary_list.TotalRecs
                ' The start record is kept at 1 only when exporting all records. Normal viewing
                ' and page-limited exports take the requested page.
                If Not CompanyFAQDictionary.ExportAll OrElse Not AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(CompanyFAQDictionary.Export) Then CompanyFAQDictionary_list.SetUpStartRec()
            End If
            ' The title line is the TblTypeTABLE phrase followed directly by the table caption.
            ' white-space: nowrap keeps it on one line.
            __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"" style=""white-space: nowrap;"">")
            __w.Write(Language.Phrase("TblTypeTABLE"))
            __w.Write(CompanyFAQDictionary.TableCaption)
            __w.Write(vbCrLf)
            ' Export options sit in the title line only when there is no master table. With a
            ' master table they are rendered next to the master caption.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyFAQDictionary.CurrentMasterTable) Then
                __w.Write(vbCrLf & "&nbsp;&nbsp;")
                CompanyFAQDictionary_list.ExportOptions.Render("body")
            End If
            __w.Write(vbCrLf & "</p>" & vbCrLf)
            ' The page header and the message are written after the title and before the grid
            ' table, in that order.
            CompanyFAQDictionary_list.ShowPageHeader()
            CompanyFAQDictionary_list.ShowMessage()
            ' This outer table wraps the upper panel, the grid form and the lower panel. It is
            ' closed after the lower panel, just before the page footer.
            __w.Write(vbCrLf & "<br />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf)
            ' The upper panel holds the pager and the grid links, and is left out of every export.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyFAQDictionary.Export) Then
                __w.Write(vbCrLf & "<div class=""ewGridUpperPanel"">" & vbCrLf)
                ' The pager is hidden during a grid add or grid edit, so the user cannot page away
                ' while editing several rows.
                If CompanyFAQDictionary.CurrentAction <> "gridadd" AndAlso CompanyFAQDictionary.CurrentAction <> "gridedit" Then
                    ' The pager form has no method or action. By HTML defaults it therefore
                    ' submits its fields, such as pageno, t and RecPerPage, as a GET request to
                    ' the current URL.
                    __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                    ' The pager is built from StartRec, DisplayRecs and TotalRecs as they stand at
                    ' this point. Those values must be final before this line.
                    If CompanyFAQDictionary_list.Pager Is Nothing Then CompanyFAQDictionary_list.Pager = New AspNetMaker9_Travel_System_Centralized.cPrevNextPager(CompanyFAQDictionary_list.StartRec, CompanyFAQDictionary_list.DisplayRecs, CompanyFAQDictionary_list.TotalRecs)
                    ' The pager's RecordCount decides between the navigation controls and the
                    ' empty-state text in the Else branch.
                    If CompanyFAQDictionary_list.Pager.RecordCount > 0 Then
                        __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Page"))
                        __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                        ' All four navigation buttons follow the same pattern. An enabled button
                        ' links to PageUrl with that button's start record; a disabled button
                        ' shows the greyed image with the same alt text and no link.
                        If CompanyFAQDictionary_list.Pager.FirstButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(CompanyFAQDictionary_list.PageUrl)
                            ' start= is appended directly after PageUrl, so PageUrl has to end
                            ' with a query separator. The cancel links below depend on the same
                            ' thing.
                            __w.Write("start=")
                            ' The start value comes from FirstButton. The previous, next and last
                            ' links below take Start from their own buttons in the same way.
                            __w.Write(CompanyFAQDictionary_list.Pager.FirstButton.Start)
                            __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                        If CompanyFAQDictionary_list.Pager.PrevButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(CompanyFAQDictionary_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(CompanyFAQDictionary_list.Pager.PrevButton.Start)
                            __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        ' The current page number appears in a text box named pageno inside the
                        ' pager form, so a page number typed there is sent when that form is
                        ' submitted.
                        __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                        __w.Write("pageno")
                        __w.Write(""" id=""")
                        __w.Write("pageno")
                        __w.Write(""" value=""")
                        __w.Write(CompanyFAQDictionary_list.Pager.CurrentPage)
                        __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                        If CompanyFAQDictionary_list.Pager.NextButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(CompanyFAQDictionary_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(CompanyFAQDictionary_list.Pager.NextButton.Start)
                            __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                        If CompanyFAQDictionary_list.Pager.LastButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(CompanyFAQDictionary_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(CompanyFAQDictionary_list.Pager.LastButton.Start)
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
                        ' PageCount completes the "Page n of m" line that the Page phrase started.
                        __w.Write(CompanyFAQDictionary_list.Pager.PageCount)
                        __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Record"))
                        __w.Write("&nbsp;")
                        ' FromIndex and ToIndex give the range of record numbers shown on this
                        ' page, and the pager's RecordCount follows as the total.
                        __w.Write(CompanyFAQDictionary_list.Pager.FromIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("To"))
                        __w.Write("&nbsp;")
                        __w.Write(CompanyFAQDictionary_list.Pager.ToIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(CompanyFAQDictionary_list.Pager.RecordCount)
                        __w.Write("</span>" & vbCrLf)
                    Else
                        ' With no records to page through, the text depends on list permission and
                        ' on the search state.
                        If Security.CanList Then
                            ' A SearchWhere of exactly "0=101" makes the page ask for search
                            ' criteria instead of reporting that no records exist.
                            If CompanyFAQDictionary_list.SearchWhere = "0=101" Then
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
                    ' Closes the cell that holds either the navigation controls or the empty-state
                    ' text, whichever branch ran.
                    __w.Write(vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    ' The records-per-page selector only appears when there are records.
                    If CompanyFAQDictionary_list.TotalRecs > 0 Then
                        ' The hidden t field names the table whose page size the pager form posts.
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                        __w.Write(Language.Phrase("RecordsPerPage"))
                        ' The hidden t field is written inside the pager form next to the
                        ' RecPerPage select, so changing the page size submits both.
                        __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""CompanyFAQDictionary"" />" & vbCrLf & "<select name=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" id=""")
                        __w.Write("RecPerPage")
                        ' Only 20, 50 and 100 can be chosen. If DisplayRecs holds any other value,
                        ' no option is marked selected and the browser shows the first one, 20.
                        __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                        ' Only the option whose value equals DisplayRecs gets the selected
                        ' attribute. The same test is repeated for 50 and 100.
                        If CompanyFAQDictionary_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                        __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                        If CompanyFAQDictionary_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                        __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                        If CompanyFAQDictionary_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                        __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    End If
                    ' Closes the pager table and form opened for the upper panel.
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                End If
                ' The link bar holds either the normal list links or, during a grid add or grid
                ' edit, the grid links. Which set is written depends only on CurrentAction.
                __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                If CompanyFAQDictionary.CurrentAction <> "gridadd" AndAlso CompanyFAQDictionary.CurrentAction <> "gridedit" Then
                    ' CanAdd controls both the single-record add link and the grid add link.
                    If Security.CanAdd Then
                        __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                        __w.Write(CompanyFAQDictionary_list.AddUrl)
                        __w.Write(""">")
                        __w.Write(Language.Phrase("AddLink"))
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf & "<a class=""ewGridLink"" href=""")
                        __w.Write(CompanyFAQDictionary_list.GridAddUrl)
                        __w.Write(""">")
                        __w.Write(Language.Phrase("GridAddLink"))
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                    End If
                    ' Grid edit is offered only when there is at least one record to edit.
                    If Security.CanEdit Then
                        If CompanyFAQDictionary_list.TotalRecs > 0 Then
                            __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                            __w.Write(CompanyFAQDictionary_list.GridEditUrl)
                            __w.Write(""">")
                            __w.Write(Language.Phrase("GridEditLink"))
                            __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                        End If
                    End If
                Else
                    ' In a grid add the add-row link is not gated by CanAdd. In a grid edit below
                    ' it is, because that grid otherwise only changes existing rows.
                    If CompanyFAQDictionary.CurrentAction = "gridadd" Then
                        If CompanyFAQDictionary.AllowAddDeleteRow Then
                            ' The add-row link runs ew_AddGridRow in the browser and sends no
                            ' request. The row count reaches the server later through key_count,
                            ' when the grid form is posted.
                            __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""javascript:void(0);"" onclick=""ew_AddGridRow(this);"">")
                            __w.Write(Language.Phrase("AddBlankRow"))
                            __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                        End If
                        ' The insert and save links submit the main form through ew_SubmitForm,
                        ' passing the CompanyFAQDictionary_list script object, rather than
                        ' following href.
                        __w.Write(vbCrLf & "<a class=""ewGridLink"" href="""" onclick=""return ew_SubmitForm(CompanyFAQDictionary_list, ew_GetForm('fCompanyFAQDictionarylist'));"">")
                        __w.Write(Language.Phrase("GridInsertLink"))
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf & "<a class=""ewGridLink"" href=""")
                        ' The cancel link is a plain GET to PageUrl with a=cancel appended, so
                        ' nothing typed into the grid form is sent with it.
                        __w.Write(CompanyFAQDictionary_list.PageUrl)
                        __w.Write("a=cancel"">")
                        __w.Write(Language.Phrase("GridCancelLink"))
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                    End If
                    ' Grid edit gets the same save and cancel pair as grid add, but the save link
                    ' uses the GridSaveLink phrase and its add-row link also needs CanAdd.
                    If CompanyFAQDictionary.CurrentAction = "gridedit" Then
                        If CompanyFAQDictionary.AllowAddDeleteRow Then
                            If Security.CanAdd Then
                                __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""javascript:void(0);"" onclick=""ew_AddGridRow(this);"">")
                                __w.Write(Language.Phrase("AddBlankRow"))
                                __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                            End If
                        End If
                        ' Same ew_SubmitForm call as the insert link. The hidden a_list value
                        ' written after the grid tells the two posts apart: gridinsert for a grid
                        ' add, gridupdate here.
                        __w.Write(vbCrLf & "<a class=""ewGridLink"" href="""" onclick=""return ew_SubmitForm(CompanyFAQDictionary_list, ew_GetForm('fCompanyFAQDictionarylist'));"">")
                        __w.Write(Language.Phrase("GridSaveLink"))
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf & "<a class=""ewGridLink"" href=""")
                        __w.Write(CompanyFAQDictionary_list.PageUrl)
                        __w.Write("a=cancel"">")
                        __w.Write(Language.Phrase("GridCancelLink"))
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                    End If
                End If
                ' Closes the link bar and the ewGridUpperPanel div, both opened only for
                ' non-export output.
                __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
            End If
            ' The grid form posts to the current URL because it has no action. Its hidden t names
            ' the table, and the gmp_CompanyFAQDictionary div holds the table and the hidden grid
            ' fields written after it.
            __w.Write(vbCrLf & "<form name=""fCompanyFAQDictionarylist"" id=""fCompanyFAQDictionarylist"" class=""ewForm"" method=""post"">" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""CompanyFAQDictionary"" />" & vbCrLf & "<div id=""gmp_CompanyFAQDictionary"" class=""ewGridMiddlePanel"">" & vbCrLf)
            ' The whole table, including the header and the template row, is only written when
            ' TotalRecs is above 0. A grid add still qualifies because TotalRecs was set to
            ' GridAddRowCount.
            If CompanyFAQDictionary_list.TotalRecs > 0 Then
                ' The highlight, select and edit class names are carried as data attributes on the
                ' table element.
                __w.Write(vbCrLf & "<table cellspacing=""0"" data-rowhighlightclass=""ewTableHighlightRow"" data-rowselectclass=""ewTableSelectRow"" data-roweditclass=""ewTableEditRow"" class=""ewTable ewTableSeparate"">" & vbCrLf)
                ' TableCustomInnerHtml is written right after the opening table tag, ahead of the
                ' header.
                __w.Write(CompanyFAQDictionary.TableCustomInnerHtml)
                __w.Write(vbCrLf & "<thead><!-- Table header -->" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf)
                ' RenderListOptions runs before the header options are rendered, and again for
                ' each body row. Each Render call therefore uses options prepared for the row it
                ' is in.
                CompanyFAQDictionary_list.RenderListOptions()
                ' The list options are rendered on the left and right of the header. The body rows
                ' render them on the same sides, which keeps the columns aligned.
                CompanyFAQDictionary_list.ListOptions.Render("header", "left")
                ' A field column is written only when the field is Visible. The data rows and the
                ' template row check the same flags, so header and body keep the same columns.
                If CompanyFAQDictionary.LanguageID.Visible Then
                    ' A column whose SortUrl is empty gets a plain caption. Otherwise the caption
                    ' becomes a sort button whose arrow follows the field's current Sort value.
                    If CompanyFAQDictionary.SortUrl(CompanyFAQDictionary.LanguageID) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(CompanyFAQDictionary.LanguageID.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        ' A sortable caption is a div that calls ew_Sort with the field's SortUrl
                        ' on mouse down. SortUrl is evaluated twice: once for the emptiness test
                        ' and once here.
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(CompanyFAQDictionary.SortUrl(CompanyFAQDictionary.LanguageID))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(CompanyFAQDictionary.LanguageID.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        ' Only the values ASC and DESC show an arrow. Any other Sort value leaves
                        ' the 10-pixel arrow cell empty.
                        If CompanyFAQDictionary.LanguageID.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf CompanyFAQDictionary.LanguageID.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' Same header pattern as LanguageID, applied to Question.
                If CompanyFAQDictionary.Question.Visible Then
                    If CompanyFAQDictionary.SortUrl(CompanyFAQDictionary.Question) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(CompanyFAQDictionary.Question.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(CompanyFAQDictionary.SortUrl(CompanyFAQDictionary.Question))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(CompanyFAQDictionary.Question.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If CompanyFAQDictionary.Question.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf CompanyFAQDictionary.Question.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' Same header pattern again, applied to Answer.
                If CompanyFAQDictionary.Answer.Visible Then
                    If CompanyFAQDictionary.SortUrl(CompanyFAQDictionary.Answer) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(CompanyFAQDictionary.Answer.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(CompanyFAQDictionary.SortUrl(CompanyFAQDictionary.Answer))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(CompanyFAQDictionary.Answer.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If CompanyFAQDictionary.Answer.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf CompanyFAQDictionary.Answer.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                CompanyFAQDictionary_list.ListOptions.Render("header", "right")
                ' Closes the header row and opens the table body that the row loop fills.
                __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</thead>" & vbCrLf & "<tbody><!-- Table body -->" & vbCrLf)
                ' Exporting all records ignores paging and runs the row loop up to TotalRecs.
                If CompanyFAQDictionary.ExportAll AndAlso AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(CompanyFAQDictionary.Export) Then
                    ' In this case StartRec is still 1, because SetUpStartRec was skipped for an
                    ' export of all records, so the loop writes every record from the first.
                    CompanyFAQDictionary_list.StopRec = CompanyFAQDictionary_list.TotalRecs
                Else
                    ' StopRec is the last record number on this page, capped at TotalRecs. With
                    ' StartRec 21 and DisplayRecs 20, it is 40 when TotalRecs is 45 and 35 when
                    ' TotalRecs is 35.
                    If CompanyFAQDictionary_list.TotalRecs > CompanyFAQDictionary_list.StartRec + CompanyFAQDictionary_list.DisplayRecs - 1 Then
                        CompanyFAQDictionary_list.StopRec = CompanyFAQDictionary_list.StartRec + CompanyFAQDictionary_list.DisplayRecs - 1
                    Else
                        CompanyFAQDictionary_list.StopRec = CompanyFAQDictionary_list.TotalRecs
                    End If
                End If
                ' The posted form is consulted only when ObjForm exists. Without it, key_count
                ' cannot replace the StopRec worked out above.
                If ObjForm IsNot Nothing Then
                    ' Index 0 reads the grid-wide posted fields, such as key_count, rather than a
                    ' numbered row.
                    ObjForm.Index = 0
                    ' A posted key_count replaces the StopRec just computed, so a grid re-rendered
                    ' after a post shows as many rows as the client sent, including rows added in
                    ' the browser. For example, a grid opened with 5 rows, given 2 more blank rows
                    ' and posted, has key_count 7 and renders 7 rows.
                    If ObjForm.HasValue("key_count") AndAlso (CompanyFAQDictionary.CurrentAction = "gridadd" OrElse CompanyFAQDictionary.CurrentAction = "gridedit" OrElse CompanyFAQDictionary.CurrentAction = "F") Then
                        ' ew_ConvertToInt turns the posted key_count into the number of rows to
                        ' render. KeyCount is overwritten again inside the loop as rows are
                        ' written.
                        CompanyFAQDictionary_list.KeyCount = AspNetMaker9_Travel_System_Centralized.ew_ConvertToInt(ObjForm.GetValue("key_count"))
                        CompanyFAQDictionary_list.StopRec = CompanyFAQDictionary_list.KeyCount
                    End If
                End If
                ' Rows are skipped only for a recordset that has rows. A grid add has no
                ' recordset, and its StartRec of 1 needs no skipping.
                If CompanyFAQDictionary_list.Recordset IsNot Nothing AndAlso CompanyFAQDictionary_list.Recordset.HasRows Then
                    ' This skips forward to the first record of the page by reading and
                    ' discarding. With StartRec 21, the loop discards 20 rows, and RecCnt ends at
                    ' 20 if all of those reads succeed.
                    For i As Integer = 1 To CompanyFAQDictionary_list.StartRec - 1
                        If CompanyFAQDictionary_list.Recordset.Read() Then
                            CompanyFAQDictionary_list.RecCnt += 1
                        End If
                    Next
                ElseIf Not CompanyFAQDictionary.AllowAddDeleteRow AndAlso CompanyFAQDictionary_list.StopRec = 0 Then
                    ' For example, with no rows, AllowAddDeleteRow off and StopRec 0, StopRec
                    ' becomes GridAddRowCount, and the loop below runs that many times.
                    CompanyFAQDictionary_list.StopRec = CompanyFAQDictionary.GridAddRowCount
                End If
                ' The aggregate-init row type is set and RenderRow is called once before the body rows. Each row
                ' then sets its own RowType: view, add (insert inputs) or edit (edit inputs).
                CompanyFAQDictionary.RowType = EW_ROWTYPE_AGGREGATEINIT
                ' Attributes are reset before the aggregate-init RenderRow, so that pass starts
                ' without anything left over from the header.
                CompanyFAQDictionary.ResetAttrs()
                CompanyFAQDictionary_list.RenderRow()
                ' RowCnt counts the rows rendered on this page and starts again at 0 here. RecCnt
                ' keeps the count it reached in the skip loop.
                CompanyFAQDictionary_list.RowCnt = 0
                ' RowIndex starts at 0 for grid add and grid edit, so the first increment in the
                ' loop gives row 1.
                If CompanyFAQDictionary.CurrentAction = "gridadd" Then CompanyFAQDictionary_list.RowIndex = 0
                If CompanyFAQDictionary.CurrentAction = "gridedit" Then CompanyFAQDictionary_list.RowIndex = 0
                ' isEof records that the reader is finished, so Read is not called again after it
                ' has once returned False.
                Dim isEof As Boolean = False
                ' For example, StartRec 21, StopRec 40 and RecCnt 20 after skipping give 20
                ' passes: RecCnt runs from 21 to 40 and RowCnt from 1 to 20.
                While CompanyFAQDictionary_list.RecCnt < CompanyFAQDictionary_list.StopRec
                    ' In gridadd there is no recordset, so nothing is read. Once Read returns
                    ' False, isEof stays True and the reader is not called again for the rest of
                    ' the loop.
                    If CompanyFAQDictionary.CurrentAction <> "gridadd" AndAlso Not isEof Then isEof = Not CompanyFAQDictionary_list.Recordset.Read()
                    ' RecCnt grows on every pass, including passes after the reader has ended, so
                    ' the loop ends once RecCnt reaches StopRec.
                    CompanyFAQDictionary_list.RecCnt += 1
                    ' Rows before StartRec are only counted, not rendered. In gridadd StartRec is
                    ' 1, so every row from 1 to StopRec is rendered.
                    If CompanyFAQDictionary_list.RecCnt >= CompanyFAQDictionary_list.StartRec Then
                        ' RowCnt is the row's position on this page. It feeds the anchor name
                        ' written in the first visible field cell.
                        CompanyFAQDictionary_list.RowCnt += 1
                        ' Only these three actions number the rows and read per-row posted fields.
                        ' Plain list rows leave RowIndex unassigned.
                        If CompanyFAQDictionary.CurrentAction = "gridadd" OrElse CompanyFAQDictionary.CurrentAction = "gridedit" OrElse CompanyFAQDictionary.CurrentAction = "F" Then
                            ' Row indexes start at 1, because RowIndex was set to 0 before the
                            ' loop. ObjForm.Index is moved to the same value so that k_action and
                            ' the restored values are read from this row's posted fields. Row 1
                            ' reads x1_Question, row 2 reads x2_Question, and so on.
                            CompanyFAQDictionary_list.RowIndex = AspNetMaker9_Travel_System_Centralized.ew_ConvertToInt(CompanyFAQDictionary_list.RowIndex) + 1
                            ObjForm.Index = AspNetMaker9_Travel_System_Centralized.ew_ConvertToInt(CompanyFAQDictionary_list.RowIndex)
                            ' k_action from the posted row wins. Without it, gridadd rows default
                            ' to insert and gridedit or F rows get an empty action.
                            If ObjForm.HasValue("k_action") Then
                                ' CStr keeps the posted action as text. The checks further down
                                ' compare it with insert, delete and insertdelete.
                                CompanyFAQDictionary_list.RowAction = CStr(ObjForm.GetValue("k_action"))
                            ElseIf CompanyFAQDictionary.CurrentAction = "gridadd" Then
                                CompanyFAQDictionary_list.RowAction = "insert"
                            Else
                                CompanyFAQDictionary_list.RowAction = ""
                            End If
                        End If
                        ' KeyCount follows the last RowIndex rendered and is written into the
                        ' key_count hidden field after the loop. The template row below does not
                        ' update it, so key_count counts only real rows.
                        CompanyFAQDictionary_list.KeyCount = AspNetMaker9_Travel_System_Centralized.ew_ConvertToInt(CompanyFAQDictionary_list.RowIndex)
                        ' Attributes and the CSS class are reset for every row so that handlers,
                        ' ids or classes set for one row do not carry over to the next.
                        CompanyFAQDictionary.ResetAttrs()
                        ' The row's CSS class is cleared here. It is set again below only for
                        ' edit-action rows.
                        CompanyFAQDictionary.CssClass = ""
                        ' Grid add rows start from the default field values. Every other row
                        ' starts from the reader's current record.
                        If CompanyFAQDictionary.CurrentAction = "gridadd" Then
                            CompanyFAQDictionary_list.LoadDefaultValues()
                        Else
                            CompanyFAQDictionary_list.LoadRowValues(CompanyFAQDictionary_list.Recordset)
                        End If
                        ' Every row starts as a view row. Grid add turns it into an insert row,
                        ' and grid edit turns it into an edit row or an insert row below.
                        CompanyFAQDictionary.RowType = EW_ROWTYPE_VIEW
                        If CompanyFAQDictionary.CurrentAction = "gridadd" Then CompanyFAQDictionary.RowType = EW_ROWTYPE_ADD
                        ' After a cancelled grid add, each row is refilled from its posted values
                        ' through RestoreCurrentRowFormValues. Rows flagged with k_blankrow are
                        ' left with their defaults.
                        If CompanyFAQDictionary.CurrentAction = "gridadd" AndAlso CompanyFAQDictionary.EventCancelled AndAlso Not ObjForm.HasValue("k_blankrow") Then CompanyFAQDictionary_list.RestoreCurrentRowFormValues(CompanyFAQDictionary_list.RowIndex)
                        If CompanyFAQDictionary.CurrentAction = "gridedit" Then
                            ' After a cancelled grid edit, the posted values replace the values
                            ' just loaded from the record.
                            If CompanyFAQDictionary.EventCancelled Then CompanyFAQDictionary_list.RestoreCurrentRowFormValues(CompanyFAQDictionary_list.RowIndex)
                            ' In a grid edit, a row whose posted k_action is insert is drawn as a
                            ' new row (EW_ROWTYPE_ADD). Every other row is drawn as an edit row
                            ' (EW_ROWTYPE_EDIT).
                            If CompanyFAQDictionary_list.RowAction = "insert" Then
                                CompanyFAQDictionary.RowType = EW_ROWTYPE_ADD
                            Else
                                CompanyFAQDictionary.RowType = EW_ROWTYPE_EDIT
                            End If
                        End If
                        If CompanyFAQDictionary.CurrentAction = "gridedit" Then
                            If CompanyFAQDictionary.RowType = EW_ROWTYPE_EDIT OrElse CompanyFAQDictionary.RowType = EW_ROWTYPE_ADD Then
                                If CompanyFAQDictionary.EventCancelled Then CompanyFAQDictionary_list.RestoreCurrentRowFormValues(CompanyFAQDictionary_list.RowIndex)
                            End If
                        End If
                        ' EditRowCnt counts only edit rows. Insert rows inside a grid edit are not
                        ' counted.
                        If CompanyFAQDictionary.RowType = EW_ROWTYPE_EDIT Then
                            CompanyFAQDictionary_list.EditRowCnt += 1
                        End If
                        If CompanyFAQDictionary.RowType = EW_ROWTYPE_ADD OrElse CompanyFAQDictionary.RowType = EW_ROWTYPE_EDIT Then
                            ' Only the edit action adds this.edit=true and the ewTableEditRow
                            ' class. Grid add and grid edit rows get the ordinary mouse handlers.
                            If CompanyFAQDictionary.CurrentAction = "edit" Then
                                ' ew_SetAttr reads the two-column array as name and value pairs
                                ' and sets each one on RowAttrs.
                                AspNetMaker9_Travel_System_Centralized.ew_SetAttr(CompanyFAQDictionary.RowAttrs, New String(,) {{"onmouseover", "this.edit=true;ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})
                                CompanyFAQDictionary.CssClass = "ewTableEditRow"
                            Else
                                AspNetMaker9_Travel_System_Centralized.ew_SetAttr(CompanyFAQDictionary.RowAttrs, New String(,) {{"onmouseover", "ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})
                            End If
                            ' data-rowindex and the r{n} id are only set when RowIndex has a
                            ' value. In plain list mode RowIndex is never assigned, so rows get no
                            ' such id.
                            If AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(CompanyFAQDictionary_list.RowIndex) Then
                                ' For example, RowIndex 3 gives data-rowindex 3 and the id
                                ' r3_CompanyFAQDictionary.
                                CompanyFAQDictionary.RowAttrs("data-rowindex") = CompanyFAQDictionary_list.RowIndex
                                CompanyFAQDictionary.RowAttrs("id") = "r" & CompanyFAQDictionary_list.RowIndex & "_CompanyFAQDictionary"
                            End If
                        Else
                            ' View rows get the same three mouse handlers, without the edit flag.
                            AspNetMaker9_Travel_System_Centralized.ew_SetAttr(CompanyFAQDictionary.RowAttrs, New String(,) {{"onmouseover", "ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})
                        End If
                        ' RenderRow runs only after RowType, the field values and the row
                        ' attributes are set. The cells below read EditValue, EditAttributes,
                        ' ViewAttributes, ListViewValue and CellAttributes after this call.
                        CompanyFAQDictionary_list.RenderRow()
                        ' List options for this row are prepared after RenderRow and before they
                        ' are rendered on the row's left and right sides.
                        CompanyFAQDictionary_list.RenderListOptions()
                        ' Rows marked delete or insertdelete are not rendered again. On an F
                        ' re-render, an inserted row that is still empty is also dropped, so it
                        ' does not come back as a blank line.
                        If CompanyFAQDictionary_list.RowAction <> "delete" AndAlso CompanyFAQDictionary_list.RowAction <> "insertdelete" AndAlso Not (CompanyFAQDictionary_list.RowAction = "insert" AndAlso CompanyFAQDictionary.CurrentAction = "F" AndAlso CompanyFAQDictionary_list.EmptyRow()) Then
                            ' RowAttributes is written into the opening tr tag, directly after the
                            ' tag name.
                            __w.Write(vbCrLf & vbTab & "<tr")
                            __w.Write(CompanyFAQDictionary.RowAttributes)
                            __w.Write(">" & vbCrLf)
                            ' Left options come before the field cells and right options after
                            ' them, matching the header layout.
                            CompanyFAQDictionary_list.ListOptions.Render("body", "left")
                            If CompanyFAQDictionary.LanguageID.Visible Then
                                __w.Write(vbCrLf & vbTab & vbTab & "<td")
                                __w.Write(CompanyFAQDictionary.LanguageID.CellAttributes)
                                __w.Write(">" & vbCrLf)
                                ' Each cell branches on RowType. An insert row writes inputs plus
                                ' o-prefixed old-value fields, an edit row writes the inputs only,
                                ' and a view row writes ListViewValue.
                                If CompanyFAQDictionary.RowType = EW_ROWTYPE_ADD Then
                                    ' The select is named after RowIndex, so row 2 posts
                                    ' x2_LanguageID.
                                    __w.Write(vbCrLf & "<select id=""x")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_LanguageID"" name=""x")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_LanguageID""")
                                    __w.Write(CompanyFAQDictionary.LanguageID.EditAttributes)
                                    __w.Write(">" & vbCrLf)
                                    ' emptywrk stays True unless some option matches the current
                                    ' value.
                                    emptywrk = True
                                    ' The language list is only built when EditValue is an
                                    ' ArrayList of option pairs. Element 0 is the value, which is
                                    ' HTML-encoded; element 1 is the displayed text.
                                    If AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(CompanyFAQDictionary.LanguageID.EditValue) Then
                                        ' alwrk holds the option list. Each element odwrk is a
                                        ' pair, with the value first and the text second.
                                        alwrk = CompanyFAQDictionary.LanguageID.EditValue
                                        For i As Integer = 0 To alwrk.Count - 1
                                            odwrk = alwrk(i)
                                            ' ew_SameStr compares the option value with
                                            ' CurrentValue. A match adds the selected attribute
                                            ' and clears emptywrk.
                                            If AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), CompanyFAQDictionary.LanguageID.CurrentValue) Then
                                                selwrk = " selected=""selected"""
                                                emptywrk = False
                                            Else
                                                selwrk = ""
                                            End If
                                            __w.Write(vbCrLf & "<option value=""")
                                            __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(odwrk(0)))
                                            __w.Write("""")
                                            __w.Write(selwrk)
                                            __w.Write(">" & vbCrLf)
                                            __w.Write(odwrk(1))
                                            __w.Write(vbCrLf & "</option>" & vbCrLf)
                                        Next
                                    End If
                                    ' When no option matches the current LanguageID, the old value
                                    ' is cleared so that the o{n}_LanguageID hidden field is
                                    ' posted empty.
                                    If emptywrk Then CompanyFAQDictionary.LanguageID.OldValue = ""
                                    ' The hidden o{RowIndex}_LanguageID field carries the
                                    ' HTML-encoded OldValue next to the select.
                                    __w.Write(vbCrLf & "</select>" & vbCrLf & "<input type=""hidden"" name=""o")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_LanguageID"" id=""o")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_LanguageID"" value=""")
                                    __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(CompanyFAQDictionary.LanguageID.OldValue))
                                    __w.Write(""" />" & vbCrLf)
                                End If
                                ' The edit-row select is built the same way as the insert-row
                                ' select, but no o-prefixed field follows it.
                                If CompanyFAQDictionary.RowType = EW_ROWTYPE_EDIT Then
                                    __w.Write(vbCrLf & "<select id=""x")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_LanguageID"" name=""x")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_LanguageID""")
                                    __w.Write(CompanyFAQDictionary.LanguageID.EditAttributes)
                                    __w.Write(">" & vbCrLf)
                                    emptywrk = True
                                    If AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(CompanyFAQDictionary.LanguageID.EditValue) Then
                                        alwrk = CompanyFAQDictionary.LanguageID.EditValue
                                        For i As Integer = 0 To alwrk.Count - 1
                                            odwrk = alwrk(i)
                                            If AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), CompanyFAQDictionary.LanguageID.CurrentValue) Then
                                                selwrk = " selected=""selected"""
                                                emptywrk = False
                                            Else
                                                selwrk = ""
                                            End If
                                            __w.Write(vbCrLf & "<option value=""")
                                            __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(odwrk(0)))
                                            __w.Write("""")
                                            __w.Write(selwrk)
                                            __w.Write(">" & vbCrLf)
                                            __w.Write(odwrk(1))
                                            __w.Write(vbCrLf & "</option>" & vbCrLf)
                                        Next
                                    End If
                                    ' Only OldValue is cleared here; the select itself has already
                                    ' been written.
                                    If emptywrk Then CompanyFAQDictionary.LanguageID.OldValue = ""
                                    __w.Write(vbCrLf & "</select>" & vbCrLf)
                                End If
                                ' View rows show ListViewValue in a div that carries the field's
                                ' ViewAttributes.
                                If CompanyFAQDictionary.RowType = EW_ROWTYPE_VIEW Then
                                    __w.Write(vbCrLf & "<div")
                                    __w.Write(CompanyFAQDictionary.LanguageID.ViewAttributes)
                                    __w.Write(">")
                                    __w.Write(CompanyFAQDictionary.LanguageID.ListViewValue)
                                    __w.Write("</div>" & vbCrLf)
                                End If
                                ' The anchor name is built from PageObjName and RowCnt, the
                                ' 1-based position of the row on this page. RowIndex is not used
                                ' here.
                                __w.Write(vbCrLf & "<a name=""")
                                ' For example, the third rendered row gets PageObjName plus
                                ' _row_3, used as both the name and the id.
                                __w.Write(CompanyFAQDictionary_list.PageObjName & "_row_" & CompanyFAQDictionary_list.RowCnt)
                                __w.Write(""" id=""")
                                __w.Write(CompanyFAQDictionary_list.PageObjName & "_row_" & CompanyFAQDictionary_list.RowCnt)
                                __w.Write("""></a>" & vbCrLf)
                                ' Insert rows carry the previous DictionaryID in an o-prefixed
                                ' field. Edit rows below carry the current key in an x-prefixed
                                ' field so the posted row can be matched to its record.
                                If CompanyFAQDictionary.RowType = EW_ROWTYPE_ADD Then
                                    ' Insert rows send back the old DictionaryID, HTML-encoded, as
                                    ' o{RowIndex}_DictionaryID.
                                    __w.Write(vbCrLf & "<input type=""hidden"" name=""o")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_DictionaryID"" id=""o")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_DictionaryID"" value=""")
                                    __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(CompanyFAQDictionary.DictionaryID.OldValue))
                                    __w.Write(""" />" & vbCrLf)
                                End If
                                If CompanyFAQDictionary.RowType = EW_ROWTYPE_EDIT Then
                                    ' Edit rows send the record key as x{RowIndex}_DictionaryID,
                                    ' HTML-encoded from CurrentValue.
                                    __w.Write(vbCrLf & "<input type=""hidden"" name=""x")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_DictionaryID"" id=""x")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_DictionaryID"" value=""")
                                    __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(CompanyFAQDictionary.DictionaryID.CurrentValue))
                                    __w.Write(""" />" & vbCrLf)
                                End If
                                ' The key fields sit inside the LanguageID cell, so they are
                                ' written only when LanguageID is Visible.
                                __w.Write(vbCrLf & "</td>" & vbCrLf & vbTab)
                            End If
                            If CompanyFAQDictionary.Question.Visible Then
                                __w.Write(vbCrLf & vbTab & vbTab & "<td")
                                __w.Write(CompanyFAQDictionary.Question.CellAttributes)
                                __w.Write(">" & vbCrLf)
                                ' Insert rows, EW_ROWTYPE_ADD, pair every input with an o{n} hidden
                                ' field holding the old value. Edit rows, EW_ROWTYPE_EDIT, write only
                                ' the x{n} input.
                                If CompanyFAQDictionary.RowType = EW_ROWTYPE_ADD Then
                                    ' The Question textarea is 35 columns by 4 rows. It is named
                                    ' x{RowIndex}_Question, the same name the client check at the
                                    ' top of the page looks up.
                                    __w.Write(vbCrLf & "<textarea name=""x")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_Question"" id=""x")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_Question"" cols=""35"" rows=""4""")
                                    __w.Write(CompanyFAQDictionary.Question.EditAttributes)
                                    __w.Write(">")
                                    ' EditValue is written between the textarea tags as it stands.
                                    __w.Write(CompanyFAQDictionary.Question.EditValue)
                                    __w.Write("</textarea>" & vbCrLf & "<input type=""hidden"" name=""o")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_Question"" id=""o")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_Question"" value=""")
                                    __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(CompanyFAQDictionary.Question.OldValue))
                                    __w.Write(""" />" & vbCrLf)
                                End If
                                If CompanyFAQDictionary.RowType = EW_ROWTYPE_EDIT Then
                                    __w.Write(vbCrLf & "<textarea name=""x")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_Question"" id=""x")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_Question"" cols=""35"" rows=""4""")
                                    __w.Write(CompanyFAQDictionary.Question.EditAttributes)
                                    __w.Write(">")
                                    __w.Write(CompanyFAQDictionary.Question.EditValue)
                                    __w.Write("</textarea>" & vbCrLf)
                                End If
                                If CompanyFAQDictionary.RowType = EW_ROWTYPE_VIEW Then
                                    __w.Write(vbCrLf & "<div")
                                    __w.Write(CompanyFAQDictionary.Question.ViewAttributes)
                                    __w.Write(">")
                                    __w.Write(CompanyFAQDictionary.Question.ListViewValue)
                                    __w.Write("</div>" & vbCrLf)
                                End If
                                __w.Write(vbCrLf & "</td>" & vbCrLf & vbTab)
                            End If
                            If CompanyFAQDictionary.Answer.Visible Then
                                __w.Write(vbCrLf & vbTab & vbTab & "<td")
                                __w.Write(CompanyFAQDictionary.Answer.CellAttributes)
                                __w.Write(">" & vbCrLf)
                                If CompanyFAQDictionary.RowType = EW_ROWTYPE_ADD Then
                                    ' The Answer textarea has the same size and naming pattern as
                                    ' Question, but a script block follows it to set up its
                                    ' editor.
                                    __w.Write(vbCrLf & "<textarea name=""x")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_Answer"" id=""x")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_Answer"" cols=""35"" rows=""4""")
                                    __w.Write(CompanyFAQDictionary.Answer.EditAttributes)
                                    __w.Write(">")
                                    __w.Write(CompanyFAQDictionary.Answer.EditValue)
                                    __w.Write("</textarea>" & vbCrLf & "<script type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf)
                                    ' A read-only Answer gets ew_ReadOnlyTextArea, sized with the
                                    ' same multipliers, instead of an editor.
                                    If CompanyFAQDictionary.Answer.ReadOnly Then
                                        __w.Write(vbCrLf & "new ew_ReadOnlyTextArea('x")
                                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                                        __w.Write("_Answer', 35*_width_multiplier, 4*_height_multiplier);" & vbCrLf)
                                    Else
                                        ' The editor is not created here. A factory is pushed onto
                                        ' ew_DHTMLEditors; when that factory runs, it replaces the
                                        ' x{RowIndex}_Answer textarea through CKEDITOR.replace and
                                        ' sets this.active.
                                        __w.Write("ew_DHTMLEditors.push(new ew_DHTMLEditor(""x")
                                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                                        __w.Write("_Answer"", function() {" & vbCrLf & vbTab & "var oCKeditor = CKEDITOR.replace('x")
                                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                                        ' With autoUpdateElement false, CKEditor does not copy its
                                        ' content back into the textarea on form submit by itself.
                                        ' The editor is sized as 35 columns by 4 rows, scaled by
                                        ' the page-level multipliers.
                                        __w.Write("_Answer', { width: 35*_width_multiplier, height: 4*_height_multiplier, autoUpdateElement: false, baseHref: 'ckeditor/'});" & vbCrLf & vbTab & "this.active = true;" & vbCrLf & "}));" & vbCrLf)
                                    End If
                                    ' Closes the script block, then writes the o{RowIndex}_Answer
                                    ' old value, which only insert rows have.
                                    __w.Write(vbCrLf & "-->" & vbCrLf & "</script>" & vbCrLf & "<input type=""hidden"" name=""o")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_Answer"" id=""o")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_Answer"" value=""")
                                    __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(CompanyFAQDictionary.Answer.OldValue))
                                    __w.Write(""" />" & vbCrLf)
                                End If
                                If CompanyFAQDictionary.RowType = EW_ROWTYPE_EDIT Then
                                    __w.Write(vbCrLf & "<textarea name=""x")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_Answer"" id=""x")
                                    __w.Write(CompanyFAQDictionary_list.RowIndex)
                                    __w.Write("_Answer"" cols=""35"" rows=""4""")
                                    __w.Write(CompanyFAQDictionary.Answer.EditAttributes)
                                    __w.Write(">")
                                    __w.Write(CompanyFAQDictionary.Answer.EditValue)
                                    __w.Write("</textarea>" & vbCrLf & "<script type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf)
                                    If CompanyFAQDictionary.Answer.ReadOnly Then
                                        __w.Write(vbCrLf & "new ew_ReadOnlyTextArea('x")
                                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                                        __w.Write("_Answer', 35*_width_multiplier, 4*_height_multiplier);" & vbCrLf)
                                    Else
                                        __w.Write("ew_DHTMLEditors.push(new ew_DHTMLEditor(""x")
                                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                                        __w.Write("_Answer"", function() {" & vbCrLf & vbTab & "var oCKeditor = CKEDITOR.replace('x")
                                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                                        ' This is the same editor setup as the insert row. Keep
                                        ' the two identical so inserted and edited answers behave
                                        ' the same way.
                                        __w.Write("_Answer', { width: 35*_width_multiplier, height: 4*_height_multiplier, autoUpdateElement: false, baseHref: 'ckeditor/'});" & vbCrLf & vbTab & "this.active = true;" & vbCrLf & "}));" & vbCrLf)
                                    End If
                                    ' Edit rows end after the script block, with no old-value
                                    ' field.
                                    __w.Write(vbCrLf & "-->" & vbCrLf & "</script>" & vbCrLf)
                                End If
                                If CompanyFAQDictionary.RowType = EW_ROWTYPE_VIEW Then
                                    __w.Write(vbCrLf & "<div")
                                    __w.Write(CompanyFAQDictionary.Answer.ViewAttributes)
                                    __w.Write(">")
                                    __w.Write(CompanyFAQDictionary.Answer.ListViewValue)
                                    __w.Write("</div>" & vbCrLf)
                                End If
                                __w.Write(vbCrLf & "</td>" & vbCrLf & vbTab)
                            End If
                            ' The right-hand list options close the row before the tr end tag.
                            CompanyFAQDictionary_list.ListOptions.Render("body", "right")
                            __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf)
                        End If
                    End If
                End While
                ' The template row is written after the numbered rows, still inside the table
                ' body, and only for grid add and grid edit.
                If CompanyFAQDictionary.CurrentAction = "gridadd" OrElse CompanyFAQDictionary.CurrentAction = "gridedit" Then
                    ' The template row uses the literal placeholder $rowindex$ in its field names,
                    ' for example x$rowindex$_Question, so its inputs never collide with the
                    ' numbered rows 1..KeyCount.
                    CompanyFAQDictionary_list.RowIndex = "$rowindex$"
                    ' The template's inputs are filled from the default values rather than from
                    ' any record.
                    CompanyFAQDictionary_list.LoadDefaultValues()
                    ' Attributes left over from the last data row are cleared before the
                    ' template's own attributes are set.
                    CompanyFAQDictionary.ResetAttrs()
                    AspNetMaker9_Travel_System_Centralized.ew_SetAttr(CompanyFAQDictionary.RowAttrs, New String(,) {{"onmouseover", "ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})
                    CompanyFAQDictionary.CssStyle = ""
                    AspNetMaker9_Travel_System_Centralized.ew_SetAttr(CompanyFAQDictionary.RowAttrs, New String(,) {{"onmouseover", "this.edit=true;ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})
                    ' RowIndex is $rowindex$ at this point, which is not empty, so data-rowindex
                    ' and the id are set.
                    If AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(CompanyFAQDictionary_list.RowIndex) Then
                        CompanyFAQDictionary.RowAttrs("data-rowindex") = CompanyFAQDictionary_list.RowIndex
                        CompanyFAQDictionary.RowAttrs("id") = "r" & CompanyFAQDictionary_list.RowIndex & "_CompanyFAQDictionary"
                    End If
                    ' The template is always an insert row, so it gets inputs and old-value fields
                    ' like any insert row.
                    CompanyFAQDictionary.RowType = EW_ROWTYPE_ADD
                    ' RenderRow prepares the template's edit values after RowType has been set to
                    ' insert.
                    CompanyFAQDictionary_list.RenderRow()
                    CompanyFAQDictionary_list.RenderListOptions()
                    ' The id is overwritten after RenderRow. The r$rowindex$ id set above only
                    ' lasts through RenderRow and RenderListOptions; the emitted row always
                    ' carries r0_CompanyFAQDictionary plus the ewTemplate class.
                    CompanyFAQDictionary.RowAttrs("id") = "r0_CompanyFAQDictionary"
                    ' ew_AppendClass adds ewTemplate to whatever class RowAttrs already holds.
                    ' Convert.ToString turns a missing class into an empty string first.
                    CompanyFAQDictionary.RowAttrs("class") = AspNetMaker9_Travel_System_Centralized.ew_AppendClass(Convert.ToString(CompanyFAQDictionary.RowAttrs("class")), "ewTemplate")
                    ' RowAttributes now carries the r0 id and the ewTemplate class.
                    __w.Write(vbCrLf & vbTab & "<tr")
                    __w.Write(CompanyFAQDictionary.RowAttributes)
                    __w.Write(">" & vbCrLf)
                    CompanyFAQDictionary_list.ListOptions.Render("body", "left")
                    If CompanyFAQDictionary.LanguageID.Visible Then
                        ' Template cells are plain td tags without CellAttributes. Their inputs
                        ' carry the placeholder, so this select is named x$rowindex$_LanguageID.
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>" & vbCrLf & "<select id=""x")
                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                        __w.Write("_LanguageID"" name=""x")
                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                        __w.Write("_LanguageID""")
                        __w.Write(CompanyFAQDictionary.LanguageID.EditAttributes)
                        __w.Write(">" & vbCrLf)
                        emptywrk = True
                        If AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(CompanyFAQDictionary.LanguageID.EditValue) Then
                            alwrk = CompanyFAQDictionary.LanguageID.EditValue
                            For i As Integer = 0 To alwrk.Count - 1
                                odwrk = alwrk(i)
                                If AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), CompanyFAQDictionary.LanguageID.CurrentValue) Then
                                    selwrk = " selected=""selected"""
                                    emptywrk = False
                                Else
                                    selwrk = ""
                                End If
                                __w.Write(vbCrLf & "<option value=""")
                                __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(odwrk(0)))
                                __w.Write("""")
                                __w.Write(selwrk)
                                __w.Write(">" & vbCrLf)
                                __w.Write(odwrk(1))
                                __w.Write(vbCrLf & "</option>" & vbCrLf)
                            Next
                        End If
                        ' As in an insert row, an unmatched current value clears OldValue before
                        ' the hidden old-value field is written.
                        If emptywrk Then CompanyFAQDictionary.LanguageID.OldValue = ""
                        __w.Write(vbCrLf & "</select>" & vbCrLf & "<input type=""hidden"" name=""o")
                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                        __w.Write("_LanguageID"" id=""o")
                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                        __w.Write("_LanguageID"" value=""")
                        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(CompanyFAQDictionary.LanguageID.OldValue))
                        __w.Write(""" />" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    If CompanyFAQDictionary.Question.Visible Then
                        ' The Question template writes a textarea plus an old-value field, as an
                        ' insert row does.
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>" & vbCrLf & "<textarea name=""x")
                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                        __w.Write("_Question"" id=""x")
                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                        __w.Write("_Question"" cols=""35"" rows=""4""")
                        __w.Write(CompanyFAQDictionary.Question.EditAttributes)
                        __w.Write(">")
                        __w.Write(CompanyFAQDictionary.Question.EditValue)
                        __w.Write("</textarea>" & vbCrLf & "<input type=""hidden"" name=""o")
                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                        __w.Write("_Question"" id=""o")
                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                        __w.Write("_Question"" value=""")
                        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(CompanyFAQDictionary.Question.OldValue))
                        __w.Write(""" />" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    If CompanyFAQDictionary.Answer.Visible Then
                        ' The Answer template keeps the editor script, with $rowindex$ inside the
                        ' element id.
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>" & vbCrLf & "<textarea name=""x")
                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                        __w.Write("_Answer"" id=""x")
                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                        __w.Write("_Answer"" cols=""35"" rows=""4""")
                        __w.Write(CompanyFAQDictionary.Answer.EditAttributes)
                        __w.Write(">")
                        __w.Write(CompanyFAQDictionary.Answer.EditValue)
                        __w.Write("</textarea>" & vbCrLf & "<script type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf)
                        If CompanyFAQDictionary.Answer.ReadOnly Then
                            __w.Write(vbCrLf & "new ew_ReadOnlyTextArea('x")
                            __w.Write(CompanyFAQDictionary_list.RowIndex)
                            __w.Write("_Answer', 35*_width_multiplier, 4*_height_multiplier);" & vbCrLf)
                        Else
                            __w.Write("ew_DHTMLEditors.push(new ew_DHTMLEditor(""x")
                            __w.Write(CompanyFAQDictionary_list.RowIndex)
                            __w.Write("_Answer"", function() {" & vbCrLf & vbTab & "var oCKeditor = CKEDITOR.replace('x")
                            __w.Write(CompanyFAQDictionary_list.RowIndex)
                            __w.Write("_Answer', { width: 35*_width_multiplier, height: 4*_height_multiplier, autoUpdateElement: false, baseHref: 'ckeditor/'});" & vbCrLf & vbTab & "this.active = true;" & vbCrLf & "}));" & vbCrLf)
                        End If
                        __w.Write(vbCrLf & "-->" & vbCrLf & "</script>" & vbCrLf & "<input type=""hidden"" name=""o")
                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                        __w.Write("_Answer"" id=""o")
                        __w.Write(CompanyFAQDictionary_list.RowIndex)
                        __w.Write("_Answer"" value=""")
                        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(CompanyFAQDictionary.Answer.OldValue))
                        __w.Write(""" />" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    CompanyFAQDictionary_list.ListOptions.Render("body", "right")
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf)
                End If
                ' Closes the body and the table, which were opened only when TotalRecs is above 0.
                __w.Write(vbCrLf & "</tbody>" & vbCrLf & "</table>" & vbCrLf)
            End If
            ' These hidden fields are written only for grid add and grid edit. A plain list post
            ' carries neither of them.
            If CompanyFAQDictionary.CurrentAction = "gridadd" Then
                ' The grid action and key_count are posted with the form, so the next request
                ' knows whether to insert or update and how many numbered rows to read.
                __w.Write(vbCrLf & "<input type=""hidden"" name=""a_list"" id=""a_list"" value=""gridinsert"" />" & vbCrLf & "<input type=""hidden"" name=""key_count"" id=""key_count"" value=""")
                ' KeyCount is the RowIndex of the last numbered row, so five insert rows give
                ' key_count 5.
                __w.Write(CompanyFAQDictionary_list.KeyCount)
                __w.Write(""" />" & vbCrLf)
                ' MultiSelectKey is written after key_count, inside the grid form.
                __w.Write(CompanyFAQDictionary_list.MultiSelectKey)
                __w.Write(vbCrLf)
            End If
            If CompanyFAQDictionary.CurrentAction = "gridedit" Then
                ' Same pair of hidden fields as for grid add, with a_list set to gridupdate.
                __w.Write(vbCrLf & "<input type=""hidden"" name=""a_list"" id=""a_list"" value=""gridupdate"" />" & vbCrLf & "<input type=""hidden"" name=""key_count"" id=""key_count"" value=""")
                __w.Write(CompanyFAQDictionary_list.KeyCount)
                __w.Write(""" />" & vbCrLf)
                __w.Write(CompanyFAQDictionary_list.MultiSelectKey)
                __w.Write(vbCrLf)
            End If
            ' Closes the gmp div and the form. The hidden fields above are inside the form, so
            ' they are posted with it.
            __w.Write(vbCrLf & "</div>" & vbCrLf & "</form>" & vbCrLf)
            ' The recordset is closed and disposed once the grid has been written. The lower pager
            ' needs only the counts already held in StartRec, DisplayRecs and TotalRecs.
            If CompanyFAQDictionary_list.Recordset IsNot Nothing Then
                ' Close comes first, then Dispose. Nothing after this point reads the recordset.
                CompanyFAQDictionary_list.Recordset.Close()
                CompanyFAQDictionary_list.Recordset.Dispose()
            End If
            ' The lower panel repeats the upper pager and links, but only when there are records.
            If CompanyFAQDictionary_list.TotalRecs > 0 Then
                ' Like the upper panel, the lower panel is left out of every export.
                If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyFAQDictionary.Export) Then
                    __w.Write(vbCrLf & "<div class=""ewGridLowerPanel"">" & vbCrLf)
                    ' The lower pager is hidden during grid add and grid edit, just as the upper
                    ' one is.
                    If CompanyFAQDictionary.CurrentAction <> "gridadd" AndAlso CompanyFAQDictionary.CurrentAction <> "gridedit" Then
                        __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                        ' The pager built for the upper panel is reused when it exists, so both
                        ' panels show the same page numbers.
                        If CompanyFAQDictionary_list.Pager Is Nothing Then CompanyFAQDictionary_list.Pager = New AspNetMaker9_Travel_System_Centralized.cPrevNextPager(CompanyFAQDictionary_list.StartRec, CompanyFAQDictionary_list.DisplayRecs, CompanyFAQDictionary_list.TotalRecs)
                        If CompanyFAQDictionary_list.Pager.RecordCount > 0 Then
                            __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("Page"))
                            __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                            ' Same four-button pattern as the upper pager, using the same Pager
                            ' object.
                            If CompanyFAQDictionary_list.Pager.FirstButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(CompanyFAQDictionary_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(CompanyFAQDictionary_list.Pager.FirstButton.Start)
                                __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerFirst"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerFirst"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                            If CompanyFAQDictionary_list.Pager.PrevButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(CompanyFAQDictionary_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(CompanyFAQDictionary_list.Pager.PrevButton.Start)
                                __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerPrevious"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerPrevious"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            ' The lower pageno box belongs to the lower pager form and is
                            ' submitted with it.
                            __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                            __w.Write("pageno")
                            __w.Write(""" id=""")
                            __w.Write("pageno")
                            __w.Write(""" value=""")
                            __w.Write(CompanyFAQDictionary_list.Pager.CurrentPage)
                            __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                            If CompanyFAQDictionary_list.Pager.NextButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(CompanyFAQDictionary_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(CompanyFAQDictionary_list.Pager.NextButton.Start)
                                __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerNext"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerNext"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                            If CompanyFAQDictionary_list.Pager.LastButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(CompanyFAQDictionary_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(CompanyFAQDictionary_list.Pager.LastButton.Start)
                                __w.Write("""><img src=""aspximages/last.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerLast"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbTab & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/lastdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerLast"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            ' Completes the "Page n of m" line of the lower pager, as in the upper
                            ' one.
                            __w.Write(vbCrLf & vbTab & "<td><span class=""aspnetmaker"">&nbsp;")
                            __w.Write(Language.Phrase("Of"))
                            __w.Write("&nbsp;")
                            __w.Write(CompanyFAQDictionary_list.Pager.PageCount)
                            __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("Record"))
                            __w.Write("&nbsp;")
                            __w.Write(CompanyFAQDictionary_list.Pager.FromIndex)
                            __w.Write("&nbsp;")
                            __w.Write(Language.Phrase("To"))
                            __w.Write("&nbsp;")
                            __w.Write(CompanyFAQDictionary_list.Pager.ToIndex)
                            __w.Write("&nbsp;")
                            __w.Write(Language.Phrase("Of"))
                            __w.Write("&nbsp;")
                            __w.Write(CompanyFAQDictionary_list.Pager.RecordCount)
                            __w.Write("</span>" & vbCrLf)
                        Else
                            If Security.CanList Then
                                If CompanyFAQDictionary_list.SearchWhere = "0=101" Then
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
                        ' The records-per-page selector offers the same three options. Choosing
                        ' one submits the lower pager form.
                        If CompanyFAQDictionary_list.TotalRecs > 0 Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                            __w.Write(Language.Phrase("RecordsPerPage"))
                            __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""CompanyFAQDictionary"" />" & vbCrLf & "<select name=""")
                            __w.Write("RecPerPage")
                            __w.Write(""" id=""")
                            __w.Write("RecPerPage")
                            __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                            If CompanyFAQDictionary_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                            __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                            If CompanyFAQDictionary_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                            __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                            If CompanyFAQDictionary_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                            __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                        End If
                        __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                    End If
                    ' The lower link bar repeats the upper one, with the same permission and
                    ' action checks.
                    __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                    If CompanyFAQDictionary.CurrentAction <> "gridadd" AndAlso CompanyFAQDictionary.CurrentAction <> "gridedit" Then
                        If Security.CanAdd Then
                            __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                            __w.Write(CompanyFAQDictionary_list.AddUrl)
                            __w.Write(""">")
                            __w.Write(Language.Phrase("AddLink"))
                            __w.Write("</a>&nbsp;&nbsp;" & vbCrLf & "<a class=""ewGridLink"" href=""")
                            __w.Write(CompanyFAQDictionary_list.GridAddUrl)
                            __w.Write(""">")
                            __w.Write(Language.Phrase("GridAddLink"))
                            __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                        End If
                        If Security.CanEdit Then
                            If CompanyFAQDictionary_list.TotalRecs > 0 Then
                                __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                                __w.Write(CompanyFAQDictionary_list.GridEditUrl)
                                __w.Write(""">")
                                __w.Write(Language.Phrase("GridEditLink"))
                                __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                            End If
                        End If
                    Else
                        If CompanyFAQDictionary.CurrentAction = "gridadd" Then
                            If CompanyFAQDictionary.AllowAddDeleteRow Then
                                __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""javascript:void(0);"" onclick=""ew_AddGridRow(this);"">")
                                __w.Write(Language.Phrase("AddBlankRow"))
                                __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                            End If
                            ' Same ew_SubmitForm call as the upper insert link, so either link
                            ' posts the same grid form.
                            __w.Write(vbCrLf & "<a class=""ewGridLink"" href="""" onclick=""return ew_SubmitForm(CompanyFAQDictionary_list, ew_GetForm('fCompanyFAQDictionarylist'));"">")
                            __w.Write(Language.Phrase("GridInsertLink"))
                            __w.Write("</a>&nbsp;&nbsp;" & vbCrLf & "<a class=""ewGridLink"" href=""")
                            __w.Write(CompanyFAQDictionary_list.PageUrl)
                            __w.Write("a=cancel"">")
                            __w.Write(Language.Phrase("GridCancelLink"))
                            __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                        End If
                        If CompanyFAQDictionary.CurrentAction = "gridedit" Then
                            If CompanyFAQDictionary.AllowAddDeleteRow Then
                                If Security.CanAdd Then
                                    __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""javascript:void(0);"" onclick=""ew_AddGridRow(this);"">")
                                    __w.Write(Language.Phrase("AddBlankRow"))
                                    __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                                End If
                            End If
                            ' Same save call as the upper grid edit link.
                            __w.Write(vbCrLf & "<a class=""ewGridLink"" href="""" onclick=""return ew_SubmitForm(CompanyFAQDictionary_list, ew_GetForm('fCompanyFAQDictionarylist'));"">")
                            __w.Write(Language.Phrase("GridSaveLink"))
                            __w.Write("</a>&nbsp;&nbsp;" & vbCrLf & "<a class=""ewGridLink"" href=""")
                            __w.Write(CompanyFAQDictionary_list.PageUrl)
                            __w.Write("a=cancel"">")
                            __w.Write(Language.Phrase("GridCancelLink"))
                            __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                        End If
                    End If
                    ' Closes the lower link bar and the ewGridLowerPanel div.
                    __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
                End If
            End If
            ' Closes the outer table that was opened before the upper panel.
            __w.Write(vbCrLf & "</td></tr></table>" & vbCrLf)
            ' The page footer follows the grid table and comes before the closing static text.
            CompanyFAQDictionary_list.ShowPageFooter()
            ' The closing block of static page text is only written for the normal page, not for
            ' exports.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyFAQDictionary.Export) Then Me.WriteUTF8ResourceString(__w, 17070, 270, True)
        End Sub

        ''' <summary>
        ''' Sets the code page, the master page and the culture, registers the Content template and
        ''' adds a literal line break. FrameworkInitialize calls this before it adds the file
        ''' dependencies.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As CompanyFAQDictionarylist)
            ' Code page 65001 is UTF-8, the encoding the page content is written in.
            __ctrl.CodePage = 65001
            ' The master page is named during FrameworkInitialize, before the content template is
            ' registered for it.
            __ctrl.MasterPageFile = "masterpage.master"
            ' InitializeCulture runs while the control tree is being built, before any content is
            ' rendered.
            Me.InitializeCulture()
            ' The template name Content has to match a placeholder in masterpage.master, or the
            ' master page cannot place this content.
            Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent)))
            ' A line break is added as the page's own direct child, after the content template has
            ' been registered.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' The steps run in this order: base initialisation, string resource pointer, control tree,
        ''' dependencies.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' The string resource pointer is set before the control tree is built, because the
            ' render code reads its static markup from that resource by offset and length.
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            ' The dependencies come from the shared field built once in the constructor and are
            ' attached on each instance.
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' This value is fixed for the page type. Changing it changes the type hash that
            ' ASP.NET mixes into view state checks for this page.
            Return 453969770
        End Function

        ''' <summary>
        ''' Passes the request straight to the base ProcessRequest, which runs the page lifecycle.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
