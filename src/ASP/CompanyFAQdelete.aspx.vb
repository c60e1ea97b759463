' Renders a delete confirmation page for CompanyFAQ records inside the master page.
' FrameworkInitialize builds the control tree, and that tree attaches a content template whose
' only job is to hand rendering to RenderContent. RenderContent loads the records chosen for
' deletion from CompanyFAQ_delete and sends the user back to the list when none are found. It then
' writes a post form holding hidden key fields, a read-only grid with one row per record, and a
' delete button. Each grid row relies on shared state in the CompanyFAQ table object, which is
' reset, loaded and rendered before any of its attributes or values are written.
Imports System.Web.UI

Namespace ASP
    Public Class CompanyFAQdelete
        Inherits Global.CompanyFAQdelete

        ' Constructor
        Public Sub New()
            ' Sets the app-relative path the page reports for itself; relative references such as
            ' the master page file are resolved from this location.
            Me.AppRelativeVirtualPath = "~/Admin/CompanyFAQdelete.aspx"
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' The base setup runs first, and the tree is then built before the page's Init stage, so
        ''' the master page and content template exist before any control initializes.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
        End Sub

        Private Sub BuildControlTree(ByVal ctrl As CompanyFAQdelete)
            ' Code page 65001 is UTF-8, so the response is encoded as UTF-8.
            ctrl.CodePage = 65001
            ctrl.MasterPageFile = "masterpage.master"
            Me.InitializeCulture()
            ' The template fills the master page's "Content" placeholder, and its builder only
            ' installs a render delegate, so all the markup comes from RenderContent rather than
            ' from child controls.
            Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf BuildControlContent)))
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        Private Sub BuildControlContent(ByVal ctrl As Control)
            ' A render delegate replaces the normal rendering of the container's children.
            ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderContent))
        End Sub

        Private Sub RenderContent(ByVal writer As HtmlTextWriter, ByVal container As Control)
            ' The included framework and table class (phpfn90.aspx, CompanyFAQinfo.aspx) are compiled in;
            ' the menu (ewmenu.ascx) and header (header.aspx) are not in the sources.
            writer.Write(vbCrLf & "<script type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "var CompanyFAQ_delete = new ew_Page(""CompanyFAQ_delete"");" & vbCrLf)
            writer.Write("CompanyFAQ_delete.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            writer.Write("//-->" & vbCrLf & "</script>" & vbCrLf)

            ' Load Recordset
            CompanyFAQ_delete.Recordset = CompanyFAQ_delete.LoadRecordset()

            ' Ensure terminated
            If CompanyFAQ_delete.TotalRecs <= 0 Then ' No record found, terminate
                ' When no records are found, the recordset is closed and disposed only if one was
                ' actually returned, and the list page is given as the destination.
                If CompanyFAQ_delete.Recordset IsNot Nothing Then
                    CompanyFAQ_delete.Recordset.Close()
                    CompanyFAQ_delete.Recordset.Dispose()
                End If
                CompanyFAQ_delete.Page_Terminate("CompanyFAQlist.aspx") ' Return to list
            End If

            writer.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
            writer.Write(Language.Phrase("Delete"))
            writer.Write("&nbsp;")
            writer.Write(Language.Phrase("TblTypeTABLE"))
            writer.Write(CompanyFAQ.TableCaption)
            ' The "go back" link points at the table object's ReturnUrl.
            writer.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
            writer.Write(CompanyFAQ.ReturnUrl)
            writer.Write(""">")
            writer.Write(Language.Phrase("GoBack"))
            writer.Write("</a></p>" & vbCrLf)
            CompanyFAQ_delete.ShowPageHeader()
            CompanyFAQ_delete.ShowMessage()
            ' The hidden fields send the table name and a_delete=D with the post, so the
            ' confirmation posts back to this page along with the keys.
            writer.Write(vbCrLf & "<form method=""post"">" & vbCrLf & "<p />" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""CompanyFAQ"" />" & vbCrLf & "<input type=""hidden"" name=""a_delete"" id=""a_delete"" value=""D"" />" & vbCrLf)
            Dim keyvalue As String
            ' Each record key becomes a hidden key_m field. A composite key arrives as a string
            ' array and is joined with commas, so {"3","7"} becomes "3,7", while a single key of
            ' 12 becomes "12". The value is HTML-encoded so that key text cannot break out of the
            ' attribute.
            For Each key As Object In CompanyFAQ_delete.RecKeys
                If IsArray(key) Then
                    keyvalue = String.Join(",", CType(key, String()))
                Else
                    keyvalue = Convert.ToString(key)
                End If
                writer.Write(vbCrLf & "<input type=""hidden"" name=""key_m"" id=""key_m"" value=""")
                writer.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(keyvalue))
                writer.Write(""" />" & vbCrLf)
            Next
            writer.Write(vbCrLf & "<table class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable ewTableSeparate"">" & vbCrLf)
            writer.Write(CompanyFAQ.TableCustomInnerHtml)
            writer.Write(vbCrLf & vbTab & "<thead>" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            writer.Write(CompanyFAQ.FAQName_Unused.FldCaption)
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            writer.Write(CompanyFAQ.Sort.FldCaption)
            writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
            writer.Write(CompanyFAQ.Show.FldCaption)
            writer.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & vbTab & "</thead>" & vbCrLf & vbTab & "<tbody>" & vbCrLf)
            ' RecCnt starts at zero and goes up by one for each row read, so after the loop it
            ' equals the number of rows shown.
            CompanyFAQ_delete.RecCnt = 0
            Do While CompanyFAQ_delete.Recordset.Read()
                CompanyFAQ_delete.RecCnt += 1

                ' Init row class and style
                CompanyFAQ.ResetAttrs()
                ' The attributes are reset and the row type is set on every pass, so styling from
                ' the previous row does not carry over; RenderRow then fills the values written
                ' below.
                CompanyFAQ.RowType = EW_ROWTYPE_VIEW

                ' Get the field contents
                CompanyFAQ_delete.LoadRowValues(CompanyFAQ_delete.Recordset)

                ' Render row
                CompanyFAQ_delete.RenderRow()
                writer.Write(vbCrLf & vbTab & "<tr")
                writer.Write(CompanyFAQ.RowAttributes)
                writer.Write(">" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(CompanyFAQ.FAQName_Unused.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(CompanyFAQ.FAQName_Unused.ViewAttributes)
                writer.Write(">")
                writer.Write(CompanyFAQ.FAQName_Unused.ListViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(CompanyFAQ.Sort.CellAttributes)
                writer.Write(">" & vbCrLf & "<div")
                writer.Write(CompanyFAQ.Sort.ViewAttributes)
                writer.Write(">")
                writer.Write(CompanyFAQ.Sort.ListViewValue)
                writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
                writer.Write(CompanyFAQ.Show.CellAttributes)
                writer.Write(">" & vbCrLf)
                ' Show is drawn as a disabled checkbox that is checked only when its value
                ' converts to the string "1". An integer 1 gives "1" and is checked, a Boolean
                ' True gives "True" and is not, and Nothing gives an empty string.
                If Convert.ToString(CompanyFAQ.Show.CurrentValue) = "1" Then
                    writer.Write(vbCrLf & "<input type=""checkbox"" value=""")
                    writer.Write(CompanyFAQ.Show.ListViewValue)
                    writer.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                Else
                    writer.Write(vbCrLf & "<input type=""checkbox"" value=""")
                    writer.Write(CompanyFAQ.Show.ListViewValue)
                    writer.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                End If
                writer.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            Loop
            ' The reader has been read to the end, so it is closed and disposed before the rest of
            ' the form is written.
            CompanyFAQ_delete.Recordset.Close()
            CompanyFAQ_delete.Recordset.Dispose()
            writer.Write(vbCrLf & vbTab & "</tbody>" & vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""Action"" id=""Action"" value=""")
            ' The button's caption comes from the DeleteBtn phrase, passed through ew_BtnCaption.
            writer.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("DeleteBtn")))
            writer.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
            ' The footer is written after the form closes, so it sits outside the posted fields.
            CompanyFAQ_delete.ShowPageFooter()
            writer.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        End Sub
    End Class
End Namespace
