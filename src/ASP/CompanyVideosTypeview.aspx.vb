' Renders a read-only detail view of one CompanyVideosType record inside masterpage.master. The
' constructor sets the page path and, through shared fields, loads the string resource and
' file-dependency list only while __initialized is still False. FrameworkInitialize must then
' attach both to the instance and build the control tree. That tree registers a "Content" template
' whose render delegate, __RenderContent, writes the title, permission-gated links and one table
' row per visible field. When ew_Empty reports CompanyVideosType.Export as non-empty, the
' validation script, the navigation links and the startup script are left out.
Imports System.Web
Imports System.Web.UI

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class CompanyVideosTypeview
    Inherits Global.CompanyVideosTypeview

    ''' <summary>
    ''' Shared by every instance. It becomes True after the first constructor fills the two fields
    ''' below, so later instances reuse those values instead of reading them again.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds what ReadStringResource returns. FrameworkInitialize hands it to
    ''' SetStringResourcePointer, and the WriteUTF8ResourceString calls read slices from it.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped list of the six files this page depends on; each instance adds it in
    ''' FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()>
    Public Sub New()
        ' Set on every instance, outside the once-only block below.
        Me.AppRelativeVirtualPath = "~/Admin/CompanyVideosTypeview.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' VB arrays are declared by upper bound, so (5) gives six slots, indexed 0 through 5.
            Dim dependencies(5) As String
            dependencies(0) = "~/Admin/CompanyVideosTypeview.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/CompanyVideosTypeview.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is in seconds and is assigned on every construction, not only the first.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControlContent(ByVal __ctrl As Control)
        ' The content placeholder gets no child controls; it is drawn entirely by the
        ' __RenderContent delegate.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent))
    End Sub

    ''' <summary>
    ''' Writes the whole content area in a fixed order: optional script block, title, links, header
    ''' and message, field table, footer, optional script.
    ''' </summary>
    Private Sub __RenderContent(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write(vbCrLf)
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyVideosType.Export) Then
            ' Writes 586 bytes from offset 1785 of the string resource. Since 1785 + 586 = 2371,
            ' the next slice starts exactly where this one ends, with the ValidateRequired line
            ' written between the two.
            Me.WriteUTF8ResourceString(__w, 1785, 586, True)
            __w.Write(vbCrLf & "CompanyVideosType_view.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            Me.WriteUTF8ResourceString(__w, 2371, 354, True)
        End If
        __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
        __w.Write(Language.Phrase("View"))
        __w.Write("&nbsp;")
        __w.Write(Language.Phrase("TblTypeTABLE"))
        __w.Write(CompanyVideosType.TableCaption)
        __w.Write(vbCrLf & "&nbsp;&nbsp;")
        ' Called between the table caption and the closing paragraph tag, so the export options
        ' belong to the title line.
        CompanyVideosType_view.ExportOptions.Render("body")
        __w.Write(vbCrLf & "</p>" & vbCrLf)
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyVideosType.Export) Then
            ' The back-to-list link is written whenever not exporting. The add, edit and delete
            ' links below depend on separate permission checks, so a user holding none of them
            ' still gets this link.
            __w.Write(vbCrLf & "<p class=""aspnetmaker"">" & vbCrLf & "<a href=""")
            __w.Write(CompanyVideosType_view.ListUrl)
            __w.Write(""">")
            __w.Write(Language.Phrase("BackToList"))
            __w.Write("</a>&nbsp;" & vbCrLf)
            ' Each Security flag gates only its own link; any combination of the three may appear.
            If Security.CanAdd Then
                __w.Write(vbCrLf & "<a href=""")
                __w.Write(CompanyVideosType_view.AddUrl)
                __w.Write(""">")
                __w.Write(Language.Phrase("ViewPageAddLink"))
                __w.Write("</a>&nbsp;" & vbCrLf)
            End If
            If Security.CanEdit Then
                __w.Write(vbCrLf & "<a href=""")
                __w.Write(CompanyVideosType_view.EditUrl)
                __w.Write(""">")
                __w.Write(Language.Phrase("ViewPageEditLink"))
                __w.Write("</a>&nbsp;" & vbCrLf)
            End If
            If Security.CanDelete Then
                __w.Write(vbCrLf & "<a href=""")
                __w.Write(CompanyVideosType_view.DeleteUrl)
                __w.Write(""">")
                __w.Write(Language.Phrase("ViewPageDeleteLink"))
                __w.Write("</a>&nbsp;" & vbCrLf)
            End If
        End If
        __w.Write(vbCrLf & "</p>" & vbCrLf)
        ' Header and message are shown after the links and before the field table, in export mode
        ' as well.
        CompanyVideosType_view.ShowPageHeader()
        CompanyVideosType_view.ShowMessage()
        ' Opens the nested grid tables that each field row fills; they are closed only after the
        ' last field.
        __w.Write(vbCrLf & "<p />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable"">" & vbCrLf)
        ' Each field row is written only when that field is Visible. All rows share the same
        ' RowAttributes, and each row id is "r_" plus the field name.
        If CompanyVideosType.TypeName.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_TypeName""")
            __w.Write(CompanyVideosType.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyVideosType.TypeName.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyVideosType.TypeName.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(CompanyVideosType.TypeName.ViewAttributes)
            __w.Write(">")
            __w.Write(CompanyVideosType.TypeName.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyVideosType.Sort.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Sort""")
            __w.Write(CompanyVideosType.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyVideosType.Sort.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyVideosType.Sort.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(CompanyVideosType.Sort.ViewAttributes)
            __w.Write(">")
            __w.Write(CompanyVideosType.Sort.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyVideosType.Show.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Show""")
            __w.Write(CompanyVideosType.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyVideosType.Show.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyVideosType.Show.CellAttributes)
            __w.Write(">" & vbCrLf)
            ' Show appears as a disabled checkbox that is checked only when its current value
            ' converts to the string "1". An integer 1 gives "1" and is checked, while Boolean
            ' True gives "True" and Nothing gives an empty string, so both stay unchecked.
            If Convert.ToString(CompanyVideosType.Show.CurrentValue) = "1" Then
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(CompanyVideosType.Show.ViewValue)
                ' The box is disabled, and the onclick reset would also undo any toggle, so the
                ' view cannot change the value.
                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            Else
                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                __w.Write(CompanyVideosType.Show.ViewValue)
                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
            End If
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyVideosType.UserID_Add.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_UserID_Add""")
            __w.Write(CompanyVideosType.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyVideosType.UserID_Add.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyVideosType.UserID_Add.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(CompanyVideosType.UserID_Add.ViewAttributes)
            __w.Write(">")
            __w.Write(CompanyVideosType.UserID_Add.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyVideosType.Date_Add.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Date_Add""")
            __w.Write(CompanyVideosType.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyVideosType.Date_Add.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyVideosType.Date_Add.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(CompanyVideosType.Date_Add.ViewAttributes)
            __w.Write(">")
            __w.Write(CompanyVideosType.Date_Add.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyVideosType.UserID_Edit.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_UserID_Edit""")
            __w.Write(CompanyVideosType.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyVideosType.UserID_Edit.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyVideosType.UserID_Edit.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(CompanyVideosType.UserID_Edit.ViewAttributes)
            __w.Write(">")
            __w.Write(CompanyVideosType.UserID_Edit.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If CompanyVideosType.Date_Edit.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Date_Edit""")
            __w.Write(CompanyVideosType.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(CompanyVideosType.Date_Edit.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(CompanyVideosType.Date_Edit.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(CompanyVideosType.Date_Edit.ViewAttributes)
            __w.Write(">")
            __w.Write(CompanyVideosType.Date_Edit.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Closes the inner table, the panel div and the outer grid table opened before the field
        ' rows.
        __w.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf)
        CompanyVideosType_view.ShowPageFooter()
        ' The placeholder startup script is emitted only in normal (non-export) view.
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(CompanyVideosType.Export) Then __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As CompanyVideosTypeview)
        ' Code page 65001 is UTF-8, matching the UTF-8 resource writes in __RenderContent.
        __ctrl.CodePage = 65001
        __ctrl.MasterPageFile = "masterpage.master"
        ' Culture is initialized before the content template is registered and rendered, so
        ' language phrases resolve in the request's culture.
        Me.InitializeCulture()
        ' Registers the "Content" template, which runs __BuildControlContent when the master page
        ' instantiates its placeholder.
        Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent)))
        Dim parser As IParserAccessor = __ctrl
        ' The page's only direct child is a line break; all visible markup comes through the
        ' content template.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Must run before rendering, because each WriteUTF8ResourceString call reads from this
        ' pointer at offset 0.
        Me.SetStringResourcePointer(__stringResource, 0)
        ' Builds the tree after the base initialization and resource pointer are in place.
        __BuildControlTree(Me)
        ' Adds the shared dependency list, so a change to any listed file invalidates this page.
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return 1429500883
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        ' Request handling is left entirely to the base page.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
