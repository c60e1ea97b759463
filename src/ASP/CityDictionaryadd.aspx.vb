' Builds and renders the add form for a city dictionary record inside the admin master page. The
' constructor sets up shared resources and dependencies once per type, and FrameworkInitialize
' then wires the string resource and control tree for each instance. The tree attaches a single
' "Content" template whose render delegate writes the whole form directly to the output writer.
' That form mixes fixed markup blocks from the string resource with per-field rows drawn from
' CityDictionary and CityDictionary_add, and ends in a submit button named btnAction.
Imports System.Collections.Specialized
Imports AspNetMaker9_Travel_System_Centralized

Namespace ASP

<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class CityDictionaryadd
    Inherits Global.CityDictionaryadd

    ''' <summary>
    ''' Shared across all instances so the constructor loads the string resource and dependency list
    ''' only on the first construction.
    ''' </summary>
    Private Shared __initialized As Boolean

    Private Shared __stringResource As Object

    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        Me.AppRelativeVirtualPath = "~/Admin/CityDictionaryadd.aspx"
        ' Only the first instance fills the shared fields, and later instances reuse them.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            Dim dependencies(5) As String
            dependencies(0) = "~/Admin/CityDictionaryadd.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/CityDictionaryadd.aspx.vb"
            ' The list covers the page, its menu control, the master page and their code files, so
            ' a change to any of them invalidates this page.
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' This runs on every construction, outside the one-time block, so each instance sets the
        ' request timeout again.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlContent(ByVal __ctrl As System.Web.UI.Control)
        ' A render delegate replaces child controls, so the Content placeholder is produced only
        ' by __RenderContent when it renders.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf __RenderContent))
    End Sub

    ''' <summary>
    ''' Writes the form in a fixed order: stored header markup and client validation flag, the title
    ''' and back link, page messages, one table row per visible field, then the submit button and
    ''' footer. Each field row uses the ids r_, el_ and x_ plus the field name, and the posted input
    ''' names use the x_ prefix.
    ''' </summary>
    Private Sub __RenderContent(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        ' Writes a block of the shared string resource, chosen by its offset and length, as UTF-8.
        Me.WriteUTF8ResourceString(__w, 9315, 1787, True)
        ' Turns on required-field checks in the client-side validator for this form.
        __w.Write(vbCrLf & "CityDictionary_add.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
        Me.WriteUTF8ResourceString(__w, 11102, 1325, True)
        __w.Write(Language.Phrase("Add"))
        __w.Write("&nbsp;")
        __w.Write(Language.Phrase("TblTypeVIEW"))
        __w.Write(CityDictionary.TableCaption)
        __w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
        __w.Write(CityDictionary.ReturnUrl)
        __w.Write(""">")
        __w.Write(Language.Phrase("GoBack"))
        __w.Write("</a></p>" & vbCrLf)
        ' Header and message output come from the page object between the link and the field
        ' table, so they appear above the form fields.
        CityDictionary_add.ShowPageHeader()
        CityDictionary_add.ShowMessage()
        Me.WriteUTF8ResourceString(__w, 12427, 435, True)
        ' A hidden field writes no row at all, so its input is never posted.
        If CityDictionary.CityID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_CityID""")
            __w.Write(CityDictionary.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CityDictionary.CityID.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CityDictionary.CityID.CellAttributes)
            __w.Write("><span id=""el_CityID"">" & vbCrLf & "<input type=""text"" name=""x_CityID"" id=""x_CityID"" size=""30"" value=""")
            ' The current edit value is placed in the text box's value attribute, so a redisplayed
            ' form keeps what was entered.
            __w.Write(CityDictionary.CityID.EditValue)
            __w.Write("""")
            __w.Write(CityDictionary.CityID.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(CityDictionary.CityID.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CityDictionary.LanguageID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_LanguageID""")
            __w.Write(CityDictionary.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CityDictionary.LanguageID.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CityDictionary.LanguageID.CellAttributes)
            __w.Write("><span id=""el_LanguageID"">" & vbCrLf & "<select id=""x_LanguageID"" name=""x_LanguageID""")
            __w.Write(CityDictionary.LanguageID.EditAttributes)
            __w.Write(">" & vbCrLf)
            ' This is reset for each render and cleared once an option matches the current value.
            emptywrk = True
            ' Options are written only when EditValue holds a list of rows. Any other value leaves
            ' the select empty.
            If Global.AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(CityDictionary.LanguageID.EditValue) Then
                alwrk = CType(CityDictionary.LanguageID.EditValue, ArrayList)
                For rowIndex As Integer = 0 To alwrk.Count - 1
                    odwrk = CType(alwrk(rowIndex), OrderedDictionary)
                    ' Each row's first entry is the option value and its second is the label. For
                    ' example, if the rows are ("1", label A) and ("2", label B) and CurrentValue
                    ' is "2", only the second option gets selected="selected".
                    If Global.AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), CityDictionary.LanguageID.CurrentValue) Then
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
            __w.Write(CityDictionary.LanguageID.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' zName, Summary and Details use 35x4 textareas that put EditValue between the tags
        ' instead of in a value attribute.
        If CityDictionary.zName.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_zName""")
            __w.Write(CityDictionary.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CityDictionary.zName.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CityDictionary.zName.CellAttributes)
            __w.Write("><span id=""el_zName"">" & vbCrLf & "<textarea name=""x_zName"" id=""x_zName"" cols=""35"" rows=""4""")
            __w.Write(CityDictionary.zName.EditAttributes)
            __w.Write(">")
            __w.Write(CityDictionary.zName.EditValue)
            __w.Write("</textarea>" & vbCrLf & "</span>")
            __w.Write(CityDictionary.zName.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CityDictionary.Summary.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Summary""")
            __w.Write(CityDictionary.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CityDictionary.Summary.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CityDictionary.Summary.CellAttributes)
            __w.Write("><span id=""el_Summary"">" & vbCrLf & "<textarea name=""x_Summary"" id=""x_Summary"" cols=""35"" rows=""4""")
            __w.Write(CityDictionary.Summary.EditAttributes)
            __w.Write(">")
            __w.Write(CityDictionary.Summary.EditValue)
            __w.Write("</textarea>" & vbCrLf & "</span>")
            __w.Write(CityDictionary.Summary.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CityDictionary.Details.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Details""")
            __w.Write(CityDictionary.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CityDictionary.Details.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CityDictionary.Details.CellAttributes)
            __w.Write("><span id=""el_Details"">" & vbCrLf & "<textarea name=""x_Details"" id=""x_Details"" cols=""35"" rows=""4""")
            __w.Write(CityDictionary.Details.EditAttributes)
            __w.Write(">")
            __w.Write(CityDictionary.Details.EditValue)
            __w.Write("</textarea>" & vbCrLf & "<script type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf)
            ' A read-only field gets a non-editable text area script. Otherwise a rich editor is
            ' queued, and both are sized from the same 35 columns and 4 rows scaled by client-side
            ' multipliers.
            If CityDictionary.Details.ReadOnly Then
                __w.Write(vbCrLf & "new ew_ReadOnlyTextArea('x_Details', 35*_width_multiplier, 4*_height_multiplier);" & vbCrLf)
            Else
                ' The editor is pushed onto ew_DHTMLEditors rather than created at once, with
                ' autoUpdateElement off, so it builds only when its callback runs.
                __w.Write("ew_DHTMLEditors.push(new ew_DHTMLEditor(""x_Details"", function() {" & vbCrLf & vbTab & "var oCKeditor = CKEDITOR.replace('x_Details', { width: 35*_width_multiplier, height: 4*_height_multiplier, autoUpdateElement: false, baseHref: 'ckeditor/'});" & vbCrLf & vbTab & "this.active = true;" & vbCrLf & "}));" & vbCrLf)
            End If
            __w.Write(vbCrLf & "-->" & vbCrLf & "</script>" & vbCrLf & "</span>")
            __w.Write(CityDictionary.Details.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        __w.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""btnAction"" id=""btnAction"" value=""")
        ' The button caption comes from the language phrase "AddBtn" passed through ew_BtnCaption.
        __w.Write(Global.AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("AddBtn")))
        __w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
        ' The footer is written after the form closes and before the closing stored markup block.
        CityDictionary_add.ShowPageFooter()
        Me.WriteUTF8ResourceString(__w, 12862, 270, True)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As CityDictionaryadd)
        ' Code page 65001 is UTF-8, which matches the UTF-8 resource writes in __RenderContent.
        __ctrl.CodePage = 65001
        __ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' The template name "Content" must match a placeholder in masterpage.master for the form
        ' to appear.
        Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControlContent)))
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        ' Only a line break is added as direct page content, because the form itself renders
        ' through the master page template.
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The shared string resource pointer is set before the tree is built, so
        ' WriteUTF8ResourceString can read from it when the content renders.
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        ' Uses the dependency list built once in the constructor.
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' Returns a fixed value that identifies this page type.
        Return -318794794
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' Hands the request unchanged to the base page's request processing.
        MyBase.ProcessRequest(context)
    End Sub

End Class
End Namespace
