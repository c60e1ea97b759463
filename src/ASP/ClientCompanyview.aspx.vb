' Renders the view page for a single ClientCompany record inside the master page's "Content"
' placeholder. The constructor fills shared state once: the string resource and the list of file
' dependencies. FrameworkInitialize attaches that state to each instance before building the
' control tree. The tree registers a content template whose builder makes __RenderContent the
' render delegate, so the markup is written straight to the writer at render time. Output is a
' title, action links gated by Security permissions, and one table row per visible field, with
' scripts and links left out when ClientCompany.Export is non-empty.
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI


Namespace ASP
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class ClientCompanyview
    Inherits Global.ClientCompanyview

    ''' <summary>
    ''' Shared by all instances and set True after the first constructor run, so the resource and
    ''' dependency list are read once per application domain rather than per request.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Filled by the first constructor and reused by FrameworkInitialize for every later instance
    ''' of the page.
    ''' </summary>
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Admin/ClientCompanyview.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' Bound 5 gives six slots, indexes 0 to 5, one for each path assigned below.
            Dim dependencies(5) As String
            dependencies(0) = "~/Admin/ClientCompanyview.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/ClientCompanyview.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' Runs on every construction, not only the first. ScriptTimeout is in seconds, so the
        ' limit is effectively lifted.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlContent(ByVal __ctrl As Control)
        ' The placeholder gets no child controls; instead its rendering calls __RenderContent,
        ' which writes all of its HTML directly.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent))
    End Sub

    Private Sub __RenderContent(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        __w.Write(vbCrLf)
        ' An empty Export value marks normal browser viewing. The validation script and navigation
        ' links appear only in that case, so exported output carries just the data.
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(ClientCompany.Export) Then
            Me.WriteUTF8ResourceString(__w, 5659, 558, True)
            __w.Write(vbCrLf & "ClientCompany_view.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            Me.WriteUTF8ResourceString(__w, 6217, 346, True)
        End If
        __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
        __w.Write(Language.Phrase("View"))
        __w.Write("&nbsp;")
        __w.Write(Language.Phrase("TblTypeTABLE"))
        __w.Write(ClientCompany.TableCaption)
        __w.Write(vbCrLf & "&nbsp;&nbsp;")
        ClientCompany_view.ExportOptions.Render("body")
        __w.Write(vbCrLf & "</p>" & vbCrLf)
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(ClientCompany.Export) Then
            __w.Write(vbCrLf & "<p class=""aspnetmaker"">" & vbCrLf & "<a href=""")
            __w.Write(ClientCompany_view.ListUrl)
            __w.Write(""">")
            __w.Write(Language.Phrase("BackToList"))
            __w.Write("</a>&nbsp;" & vbCrLf)
            ' Each link checks its own permission, so a user can see any combination of Add, Edit
            ' and Delete links, or none.
            If Security.CanAdd Then
                __w.Write(vbCrLf & "<a href=""")
                __w.Write(ClientCompany_view.AddUrl)
                __w.Write(""">")
                __w.Write(Language.Phrase("ViewPageAddLink"))
                __w.Write("</a>&nbsp;" & vbCrLf)
            End If
            If Security.CanEdit Then
                __w.Write(vbCrLf & "<a href=""")
                __w.Write(ClientCompany_view.EditUrl)
                __w.Write(""">")
                __w.Write(Language.Phrase("ViewPageEditLink"))
                __w.Write("</a>&nbsp;" & vbCrLf)
            End If
            If Security.CanDelete Then
                __w.Write(vbCrLf & "<a href=""")
                __w.Write(ClientCompany_view.DeleteUrl)
                __w.Write(""">")
                __w.Write(Language.Phrase("ViewPageDeleteLink"))
                __w.Write("</a>&nbsp;" & vbCrLf)
            End If
        End If
        __w.Write(vbCrLf & "</p>" & vbCrLf)
        ClientCompany_view.ShowPageHeader()
        ClientCompany_view.ShowMessage()
        __w.Write(vbCrLf & "<p />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable"">" & vbCrLf)
        ' Each field block follows the same shape: a header cell holding FldCaption, a data cell
        ' with CellAttributes, and an inner div with ViewAttributes around ViewValue. A field
        ' whose Visible is False produces no row at all.
        If ClientCompany.ClientID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_ClientID""")
            __w.Write(ClientCompany.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(ClientCompany.ClientID.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(ClientCompany.ClientID.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(ClientCompany.ClientID.ViewAttributes)
            __w.Write(">")
            __w.Write(ClientCompany.ClientID.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If ClientCompany.CompanyID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_CompanyID""")
            __w.Write(ClientCompany.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(ClientCompany.CompanyID.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(ClientCompany.CompanyID.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(ClientCompany.CompanyID.ViewAttributes)
            __w.Write(">")
            __w.Write(ClientCompany.CompanyID.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If ClientCompany.Date_Add.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Date_Add""")
            __w.Write(ClientCompany.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(ClientCompany.Date_Add.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(ClientCompany.Date_Add.CellAttributes)
            __w.Write(">" & vbCrLf & "<div")
            __w.Write(ClientCompany.Date_Add.ViewAttributes)
            __w.Write(">")
            __w.Write(ClientCompany.Date_Add.ViewValue)
            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Closes the inner table, the panel div and the outer grid table opened before the rows,
        ' so it must stay after the last field block.
        __w.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf)
        ClientCompany_view.ShowPageFooter()
        ' The same empty-Export test as above keeps the startup script out of exported output.
        If AspNetMaker9_Travel_System_Centralized.ew_Empty(ClientCompany.Export) Then __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As ClientCompanyview)
        ' Code page 65001 is UTF-8, which matches the WriteUTF8ResourceString calls used for the
        ' static markup.
        __ctrl.CodePage = 65001
        __ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' Binds the template to the master page placeholder ID "Content". The builder runs
        ' __BuildControlContent when the template is instantiated.
        Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent)))
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Points at the resource loaded once in the constructor, starting at offset 0. The
        ' WriteUTF8ResourceString calls read slices of it by offset and length.
        Me.SetStringResourcePointer(__stringResource, 0)
        ' Must come after the base initialization and the resource pointer, because the render
        ' delegate it sets up reads from that resource.
        __BuildControlTree(Me)
        ' Registers the shared path list with the page so the framework tracks those files for
        ' this page.
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -1184198472
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        ' Adds nothing of its own; the whole request lifecycle, including the render delegate,
        ' runs in the base implementation.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
