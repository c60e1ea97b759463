' Renders the admin "add" form for FlightCompany records inside a master page. The constructor
' reads the page's string resource and file-dependency list once into shared fields.
' FrameworkInitialize then gives those to each instance before building the control tree.
' __BuildControlTree sets the master page and registers __BuildControlContent as the "Content"
' template, which installs __RenderContent as a render delegate, so the form markup is written
' only when that placeholder renders. __RenderContent mixes slices of the static resource with
' conditional field rows, an optional detail grid and the submit button.
Option Explicit On 

Imports System.Data.OleDb

Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class FlightCompanyadd
    Inherits Global.FlightCompanyadd

    ''' <summary>
    ''' Shared by all instances of the page, so the resource read and dependency wrapping in the
    ''' constructor happen once rather than per request.
    ''' </summary>
    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Admin/FlightCompanyadd.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' New String(5) allocates six slots, indices 0 through 5, matching the six assignments
            ' below.
            Dim dependencies As String() = New String(5) {}
            dependencies(0) = "~/Admin/FlightCompanyadd.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/FlightCompanyadd.aspx.vb"
            ' The wrapped list is kept in a shared field and attached to each instance in
            ' FrameworkInitialize.
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControlContent(ByVal __ctrl As System.Web.UI.Control)
        ' No child controls are built for the content; its markup is written by __RenderContent
        ' when the placeholder renders.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf __RenderContent))
    End Sub

    Private Sub __RenderContent(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        ' Each resource write takes an offset and length, and the slices are contiguous:
        ' 17996+839=18835, 18835+1113=19948, 19948+459=20407, so reordering the calls would
        ' scramble the static markup.
        Me.WriteUTF8ResourceString(__w, 17996, 839, True)
        ' JavaScript-encoded because the Sort field's error message is placed inside client-side
        ' script.
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(FlightCompany.Sort.FldErrMsg))
        Me.WriteUTF8ResourceString(__w, 18835, 1113, True)
        __w.Write(vbCrLf & "FlightCompany_add.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
        Me.WriteUTF8ResourceString(__w, 19948, 459, True)
        __w.Write(Language.Phrase("Add"))
        __w.Write("&nbsp;")
        __w.Write(Language.Phrase("TblTypeTABLE"))
        __w.Write(FlightCompany.TableCaption)
        __w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
        __w.Write(FlightCompany.ReturnUrl)
        __w.Write(""">")
        __w.Write(Language.Phrase("GoBack"))
        __w.Write("</a></p>" & vbCrLf)
        FlightCompany_add.ShowPageHeader()
        FlightCompany_add.ShowMessage()
        ' Last resource slice, from 20407 for 431 characters, ending at 20838.
        Me.WriteUTF8ResourceString(__w, 20407, 431, True)
        ' Each field row is written only when the field is Visible, so hidden fields post no
        ' input. All rows share the table's RowAttributes.
        If FlightCompany.Name_Unsed.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Name_Unsed""")
            __w.Write(FlightCompany.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(FlightCompany.Name_Unsed.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(FlightCompany.Name_Unsed.CellAttributes)
            __w.Write("><span id=""el_Name_Unsed"">" & vbCrLf & "<input type=""text"" name=""x_Name_Unsed"" id=""x_Name_Unsed"" size=""30"" maxlength=""50"" value=""")
            __w.Write(FlightCompany.Name_Unsed.EditValue)
            ' EditAttributes is written right after the closing quote of the value attribute, so
            ' it must supply its own leading space to form valid markup.
            __w.Write("""")
            __w.Write(FlightCompany.Name_Unsed.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(FlightCompany.Name_Unsed.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If FlightCompany.Show.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Show""")
            __w.Write(FlightCompany.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(FlightCompany.Show.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(FlightCompany.Show.CellAttributes)
            __w.Write("><span id=""el_Show"">" & vbCrLf)
            ' The checkbox is pre-checked only when the helper treats CurrentValue as the same as
            ' "1". It always posts "1" when ticked and nothing when unticked.
            If AspNetMaker9_Travel_System_Centralized.ew_SameStr(FlightCompany.Show.CurrentValue, "1") Then
                selwrk = " checked=""checked"""
            Else
                selwrk = ""
            End If
            __w.Write(vbCrLf & "<input type=""checkbox"" name=""x_Show"" id=""x_Show"" value=""1""")
            __w.Write(selwrk)
            __w.Write(FlightCompany.Show.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(FlightCompany.Show.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If FlightCompany.Sort.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Sort""")
            __w.Write(FlightCompany.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(FlightCompany.Sort.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(FlightCompany.Sort.CellAttributes)
            __w.Write("><span id=""el_Sort"">" & vbCrLf & "<input type=""text"" name=""x_Sort"" id=""x_Sort"" size=""30"" value=""")
            __w.Write(FlightCompany.Sort.EditValue)
            __w.Write("""")
            __w.Write(FlightCompany.Sort.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(FlightCompany.Sort.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        __w.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf)
        ' The detail grid is embedded only when FlightCompanyDictionary is the current detail
        ' table and detail adding is enabled for it.
        If FlightCompany.CurrentDetailTable = "FlightCompanyDictionary" AndAlso FlightCompanyDictionary.DetailAdd Then
            __w.Write(vbCrLf & "<br />" & vbCrLf)
            Dim detailParms As String = FlightCompanyDictionary.DetailParms
            ' The query string grows step by step. For example, "a=b" with FlightCompanyID 7 and
            ' no cancelled event becomes "a=b&FlightCompanyID=7&mastereventcancelled=0".
            detailParms = detailParms & "&FlightCompanyID=" & AspNetMaker9_Travel_System_Centralized.ew_UrlEncode(FlightCompanyDictionary.FlightCompanyID.CurrentValue)
            detailParms = detailParms & ("&mastereventcancelled=" & IIf(FlightCompany.EventCancelled, "1", "0"))
            ' Server.Execute runs the grid page within this request, and its output goes to the
            ' current response at this point in the form.
            Me.Server.Execute("FlightCompanyDictionarygrid.aspx?" & detailParms)
            __w.Write(vbCrLf & "<br />" & vbCrLf)
        End If
        __w.Write(vbCrLf & "<input type=""submit"" name=""btnAction"" id=""btnAction"" value=""")
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("AddBtn")))
        __w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
        FlightCompany_add.ShowPageFooter()
        ' This emits an empty startup-script block for the table.
        __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As FlightCompanyadd)
        ' Code page 65001 is UTF-8, matching the UTF-8 resource writes.
        __ctrl.CodePage = 65001
        __ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' The name "Content" must match a content placeholder in masterpage.master, or the form is
        ' never rendered.
        Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf __BuildControlContent)))
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The resource pointer must be set before the tree is built so that the offset-based
        ' writes in __RenderContent read from this page's resource.
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        ' A fixed value returned for this page type.
        Return 1653681057
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
