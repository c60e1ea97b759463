Imports System.Collections.Specialized
Imports System.Web.UI
Imports AspNetMaker9_Travel_System_Centralized

Namespace ASP
''' <summary>
''' Defines the page class for editing one user record, served from the Admin folder inside a master
''' page whose "Content" region is written entirely by one render method. On first construction it
''' loads the shared string resource and the list of files the page depends on, and each instance
''' reuses them. FrameworkInitialize binds that resource, builds the control tree and registers the
''' dependencies. __BuildControlContent makes the content region call __RenderContent, which writes
''' three things. The first is client-side required-field checks. The second is a form with one
''' table row per visible Users field, with lookup dropdowns for level, agent, company and type. The
''' third is the hidden record key and the scripts that link the agent and company dropdowns.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class Usersedit
    Inherits Global.Usersedit

    ''' <summary>
    ''' Shared across all instances, so the resource read and dependency setup run only on the first
    ''' construction and later instances skip that block.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Holds the page's static markup text, which __RenderContent writes back out in slices through
    ''' WriteUTF8ResourceString.
    ''' </summary>
    Private Shared __stringResource As Object

    ''' <summary>
    ''' Wrapped dependency list built once in the constructor and attached to each instance in
    ''' FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <DebuggerNonUserCode()> _
    Public Sub New()
        ' The path is set before the first-time block, so the resource read and the dependency
        ' wrapping run with the page's own virtual path already in place.
        Me.AppRelativeVirtualPath = "~/Admin/Usersedit.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' New String(5) gives six slots, indexes 0 through 5, matching the six assignments
            ' below: the page, the menu control, the master page and the code-behind of each.
            Dim dependencies As String() = New String(5) {}
            dependencies(0) = "~/Admin/Usersedit.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/Usersedit.aspx.vb"
            ' Only the wrapped form is kept; FrameworkInitialize hands it to
            ' AddWrappedFileDependencies on every request.
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            ' The flag is set only after both shared fields are filled, so a later instance never
            ' sees it true with them unset.
            __initialized = True
        End If
        ' ScriptTimeout is counted in seconds, so this value raises the request time limit far
        ' above any normal page duration.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControlContent(ByVal __ctrl As Control)
        ' The placeholder gets no child controls; its output comes wholly from __RenderContent
        ' through this render delegate.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderContent))
    End Sub

    ''' <summary>
    ''' Writes the content region in a fixed order: validation script, heading and back link, page
    ''' header and message, field rows, hidden key and submit button, dropdown-linking script, page
    ''' footer and startup script. Later script depends on earlier markup, so the order matters: for
    ''' example, the ew_UpdateOpts call near the end needs both selects to be present already.
    ''' </summary>
    Private Sub __RenderContent(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        ' Emits a static chunk from the string resource, which opens the client-side validation
        ' script; the writes that follow complete JavaScript string literals that the chunk leaves
        ' open.
        Me.WriteUTF8ResourceString(__w, 6563, 785, True)
        ' Each required-field check follows the same pattern: a static piece ends inside a
        ' JavaScript string, the field caption is passed through ew_JsEncode2 and written, and the
        ' next piece closes the string. With a caption of Full Name, the message becomes the
        ' EnterRequiredField phrase, then " - Full Name".
        __w.Write(ew_JsEncode2(Users.FullName.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_JobTitle""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(ew_JsEncode2(Users.JobTitle.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_zEmail""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(ew_JsEncode2(Users.zEmail.FldCaption))
        ' A second check on the email element runs ew_CheckEmail only when the element is not
        ' hidden, and its message is the field's FldErrMsg instead of the caption.
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_zEmail""];" & vbCrLf & vbTab & vbTab & "if (elm && elm.type != ""hidden"" && !ew_CheckEmail(elm.value)) // skip hidden field" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, """)
        __w.Write(ew_JsEncode2(Users.zEmail.FldErrMsg))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_Mobile""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(ew_JsEncode2(Users.Mobile.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_Username""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(ew_JsEncode2(Users.Username.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_Password""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(ew_JsEncode2(Users.Password.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_UserLevel""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(ew_JsEncode2(Users.UserLevel.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_AgentID""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(ew_JsEncode2(Users.AgentID.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_CompanyID""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(ew_JsEncode2(Users.CompanyID.FldCaption))
        ' Closes the validation script with another static chunk from the resource.
        Me.WriteUTF8ResourceString(__w, 7348, 1106, True)
        ' Turns on the client-side required checks written above for the Users_edit object.
        __w.Write(vbCrLf & "Users_edit.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
        Me.WriteUTF8ResourceString(__w, 8454, 445, True)
        ' The heading combines the Edit phrase, a non-breaking space, the table-type phrase and
        ' the table caption.
        __w.Write(Language.Phrase("Edit"))
        __w.Write("&nbsp;")
        __w.Write(Language.Phrase("TblTypeTABLE"))
        __w.Write(Users.TableCaption)
        __w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
        ' The back link points at Users.ReturnUrl, written into the href as it is.
        __w.Write(Users.ReturnUrl)
        __w.Write(""">")
        __w.Write(Language.Phrase("GoBack"))
        __w.Write("</a></p>" & vbCrLf)
        ' The header and message calls take no writer, and they are made at this point in the
        ' write sequence, between the back link and the table chunk.
        Users_edit.ShowPageHeader()
        Users_edit.ShowMessage()
        ' Static chunk that opens the form and the field table whose rows follow.
        Me.WriteUTF8ResourceString(__w, 8899, 416, True)
        ' Each field gets a row only when Visible. A row holds the caption, the required
        ' indicator, the cell attributes and an input named x_ plus the field name, which matches
        ' the element name the validation script looks up.
        If Users.FullName.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_FullName""")
            __w.Write(Users.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(Users.FullName.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(Users.FullName.CellAttributes)
            __w.Write("><span id=""el_FullName"">" & vbCrLf & "<input type=""text"" name=""x_FullName"" id=""x_FullName"" size=""30"" maxlength=""50"" value=""")
            ' EditValue is written here inside the quoted value attribute without further
            ' encoding, so any encoding it needs has to happen where EditValue is set.
            __w.Write(Users.FullName.EditValue)
            __w.Write("""")
            __w.Write(Users.FullName.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(Users.FullName.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Users.JobTitle.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_JobTitle""")
            __w.Write(Users.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(Users.JobTitle.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(Users.JobTitle.CellAttributes)
            __w.Write("><span id=""el_JobTitle"">" & vbCrLf & "<input type=""text"" name=""x_JobTitle"" id=""x_JobTitle"" size=""30"" maxlength=""50"" value=""")
            __w.Write(Users.JobTitle.EditValue)
            __w.Write("""")
            __w.Write(Users.JobTitle.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(Users.JobTitle.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Users.zEmail.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_zEmail""")
            __w.Write(Users.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(Users.zEmail.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(Users.zEmail.CellAttributes)
            __w.Write("><span id=""el_zEmail"">" & vbCrLf & "<input type=""text"" name=""x_zEmail"" id=""x_zEmail"" size=""30"" maxlength=""50"" value=""")
            __w.Write(Users.zEmail.EditValue)
            __w.Write("""")
            __w.Write(Users.zEmail.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(Users.zEmail.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Users.Mobile.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Mobile""")
            __w.Write(Users.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(Users.Mobile.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(Users.Mobile.CellAttributes)
            __w.Write("><span id=""el_Mobile"">" & vbCrLf & "<input type=""text"" name=""x_Mobile"" id=""x_Mobile"" size=""30"" maxlength=""50"" value=""")
            __w.Write(Users.Mobile.EditValue)
            __w.Write("""")
            __w.Write(Users.Mobile.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(Users.Mobile.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Users.Username.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Username""")
            __w.Write(Users.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(Users.Username.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(Users.Username.CellAttributes)
            __w.Write("><span id=""el_Username"">" & vbCrLf & "<input type=""text"" name=""x_Username"" id=""x_Username"" size=""30"" maxlength=""50"" value=""")
            __w.Write(Users.Username.EditValue)
            __w.Write("""")
            __w.Write(Users.Username.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(Users.Username.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Users.Password.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_Password""")
            __w.Write(Users.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(Users.Password.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(Users.Password.CellAttributes)
            ' The password input is laid out differently: size and maxlength come after the value,
            ' and EditValue is written into the value attribute like the plain text fields.
            __w.Write("><span id=""el_Password"">" & vbCrLf & "<input type=""password"" name=""x_Password"" id=""x_Password"" value=""")
            __w.Write(Users.Password.EditValue)
            __w.Write(""" size=""30"" maxlength=""50""")
            __w.Write(Users.Password.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(Users.Password.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Users.UserLevel.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_UserLevel""")
            __w.Write(Users.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(Users.UserLevel.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(Users.UserLevel.CellAttributes)
            __w.Write("><span id=""el_UserLevel"">" & vbCrLf)
            ' A logged-in non-admin sees the level as read-only text in a div, and no x_UserLevel
            ' control is written for them. Admins, and requests where IsLoggedIn is false, get the
            ' dropdown.
            If Not Security.IsAdmin() AndAlso Security.IsLoggedIn() Then
                __w.Write(vbCrLf & "<div")
                __w.Write(Users.UserLevel.ViewAttributes)
                __w.Write(">")
                __w.Write(Users.UserLevel.EditValue)
                __w.Write("</div>" & vbCrLf)
            Else
                __w.Write(vbCrLf & "<select id=""x_UserLevel"" name=""x_UserLevel""")
                __w.Write(Users.UserLevel.EditAttributes)
                __w.Write(">" & vbCrLf)
                emptywrk = True
                ' The dropdown expects EditValue to be an ArrayList of OrderedDictionary rows,
                ' with entry 0 as the option value and entry 1 as the display text. Any other
                ' EditValue yields an empty select.
                If ew_IsArrayList(Users.UserLevel.EditValue) Then
                    alwrk = CType(Users.UserLevel.EditValue, ArrayList)
                    For rowcntwrk As Integer = 0 To alwrk.Count - 1
                        odwrk = CType(alwrk(rowcntwrk), OrderedDictionary)
                        ' Marks as selected each row whose key matches CurrentValue according to
                        ' ew_SameStr. For example, with rows (1, A) and (2, B) and a CurrentValue
                        ' of 2, only the option for B carries selected.
                        If ew_SameStr(odwrk(0), Users.UserLevel.CurrentValue) Then
                            selwrk = " selected=""selected"""
                            emptywrk = False
                        Else
                            selwrk = ""
                        End If
                        __w.Write(vbCrLf & "<option value=""")
                        ' The option value goes through ew_HtmlEncode, while the display text in
                        ' entry 1 is written unchanged on the next write.
                        __w.Write(ew_HtmlEncode(odwrk(0)))
                        __w.Write("""")
                        __w.Write(selwrk)
                        __w.Write(">" & vbCrLf)
                        __w.Write(odwrk(1))
                        __w.Write(vbCrLf & "</option>" & vbCrLf)
                    Next
                End If
                __w.Write(vbCrLf & "</select>" & vbCrLf)
            End If
            __w.Write(vbCrLf & "</span>")
            __w.Write(Users.UserLevel.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Users.AgentID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_AgentID""")
            __w.Write(Users.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(Users.AgentID.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(Users.AgentID.CellAttributes)
            __w.Write("><span id=""el_AgentID"">" & vbCrLf)
            ' The onchange handler is stored before EditAttributes is written on the next line, so
            ' it appears on the agent select. It calls ew_UpdateOpt with the company and agent
            ' control names when the agent changes.
            Users.AgentID.EditAttrs("onchange") = "ew_UpdateOpt('x_CompanyID','x_AgentID',true);"
            __w.Write(vbCrLf & "<select id=""x_AgentID"" name=""x_AgentID""")
            __w.Write(Users.AgentID.EditAttributes)
            __w.Write(">" & vbCrLf)
            emptywrk = True
            If ew_IsArrayList(Users.AgentID.EditValue) Then
                alwrk = CType(Users.AgentID.EditValue, ArrayList)
                For rowcntwrk As Integer = 0 To alwrk.Count - 1
                    odwrk = CType(alwrk(rowcntwrk), OrderedDictionary)
                    If ew_SameStr(odwrk(0), Users.AgentID.CurrentValue) Then
                        selwrk = " selected=""selected"""
                        emptywrk = False
                    Else
                        selwrk = ""
                    End If
                    __w.Write(vbCrLf & "<option value=""")
                    __w.Write(ew_HtmlEncode(odwrk(0)))
                    __w.Write("""")
                    __w.Write(selwrk)
                    __w.Write(">" & vbCrLf)
                    __w.Write(odwrk(1))
                    __w.Write(vbCrLf & "</option>" & vbCrLf)
                Next
            End If
            __w.Write(vbCrLf & "</select>" & vbCrLf)
            ' Builds the agent lookup query. The WHERE text is empty, so no WHERE clause is added,
            ' and the query ends as SELECT ... FROM [dbo].[Agents] ORDER BY [AgentName_Unused]
            ' Asc.
            sSqlWrk = "SELECT [AgentID], [AgentName_Unused], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld] FROM [dbo].[Agents]"
            sWhereWrk = ""
            If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
            sSqlWrk &= " ORDER BY [AgentName_Unused] Asc"
            ' The query text is replaced by the result of cTEA.Encrypt before it is written into
            ' the hidden s_x_AgentID field. The paired lft_x_AgentID field is left empty.
            sSqlWrk = cTEA.Encrypt(sSqlWrk, "ENCRYPTION_KEY_PLACEHOLDER")
            __w.Write(vbCrLf & "<input type=""hidden"" name=""s_x_AgentID"" id=""s_x_AgentID"" value=""")
            __w.Write(sSqlWrk)
            __w.Write(""">" & vbCrLf & "<input type=""hidden"" name=""lft_x_AgentID"" id=""lft_x_AgentID"" value="""">" & vbCrLf & "</span>")
            __w.Write(Users.AgentID.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        If Users.CompanyID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_CompanyID""")
            __w.Write(Users.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(Users.CompanyID.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(Users.CompanyID.CellAttributes)
            __w.Write("><span id=""el_CompanyID"">" & vbCrLf)
            ' Uses And instead of AndAlso, so both Security calls run, but the outcome of the test
            ' is the same. A non-admin logged-in user who is editing their own record gets a
            ' read-only company.
            If Not Security.IsAdmin() And Security.IsLoggedIn() Then
                ' When the edited record's UserID matches the current user, the company is shown
                ' as text. A hidden x_CompanyID carrying CurrentValue still goes out with the form
                ' so the value is posted back.
                If ew_SameStr(Users.UserID.CurrentValue, Security.CurrentUserID) Then
                    __w.Write(vbCrLf & "<div")
                    __w.Write(Users.CompanyID.ViewAttributes)
                    __w.Write(">")
                    __w.Write(Users.CompanyID.EditValue)
                    __w.Write("</div>" & vbCrLf & "<input type=""hidden"" name=""x_CompanyID"" id=""x_CompanyID"" value=""")
                    __w.Write(ew_HtmlEncode(Users.CompanyID.CurrentValue))
                    __w.Write(""" />" & vbCrLf)
                Else
                    ' A non-admin editing someone else's record gets the same company dropdown and
                    ' lookup fields as the admin branch below.
                    __w.Write(vbCrLf & "<select id=""x_CompanyID"" name=""x_CompanyID""")
                    __w.Write(Users.CompanyID.EditAttributes)
                    __w.Write(">" & vbCrLf)
                    emptywrk = True
                    If ew_IsArrayList(Users.CompanyID.EditValue) Then
                        alwrk = CType(Users.CompanyID.EditValue, ArrayList)
                        For rowcntwrk As Integer = 0 To alwrk.Count - 1
                            odwrk = CType(alwrk(rowcntwrk), OrderedDictionary)
                            If ew_SameStr(odwrk(0), Users.CompanyID.CurrentValue) Then
                                selwrk = " selected=""selected"""
                                emptywrk = False
                            Else
                                selwrk = ""
                            End If
                            __w.Write(vbCrLf & "<option value=""")
                            __w.Write(ew_HtmlEncode(odwrk(0)))
                            __w.Write("""")
                            __w.Write(selwrk)
                            __w.Write(">" & vbCrLf)
                            __w.Write(odwrk(1))
                            __w.Write(vbCrLf & "</option>" & vbCrLf)
                        Next
                    End If
                    __w.Write(vbCrLf & "</select>" & vbCrLf)
                    sSqlWrk = "SELECT [CompanyID], [Name_Unused], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld] FROM [dbo].[Company]"
                    ' The {filter_value} token stays in the text unchanged. The company lookup is
                    ' meant to be limited by agent, with the value supplied by whatever consumes
                    ' the s_x_CompanyID field.
                    sWhereWrk = "[AgentID] IN ({filter_value})"
                    ' Overwrites a shared module-level filter on every render of this row. The
                    ' combined WHERE clause becomes [AgentID] IN ({filter_value}) AND ([CompanyID]
                    ' >= 0).
                    AspNetMaker9_Travel_System_Centralized.sLookupTblFilter = "[CompanyID] >= 0"
                    If ew_NotEmpty(AspNetMaker9_Travel_System_Centralized.sLookupTblFilter) Then
                        ' AND is added only when a WHERE part already exists, which is always true
                        ' here because sWhereWrk was just set.
                        If sWhereWrk <> "" Then sWhereWrk &= " AND "
                        sWhereWrk = sWhereWrk & "(" & AspNetMaker9_Travel_System_Centralized.sLookupTblFilter & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    ' Final text: SELECT ... FROM [dbo].[Company] WHERE [AgentID] IN
                    ' ({filter_value}) AND ([CompanyID] >= 0) ORDER BY [Name_Unused] Asc, which is
                    ' then passed through cTEA.Encrypt.
                    sSqlWrk &= " ORDER BY [Name_Unused] Asc"
                    sSqlWrk = cTEA.Encrypt(sSqlWrk, "ENCRYPTION_KEY_PLACEHOLDER")
                    __w.Write(vbCrLf & "<input type=""hidden"" name=""s_x_CompanyID"" id=""s_x_CompanyID"" value=""")
                    __w.Write(sSqlWrk)
                    ' Unlike the agent row, lft_x_CompanyID is written with the value 1.
                    __w.Write(""">" & vbCrLf & "<input type=""hidden"" name=""lft_x_CompanyID"" id=""lft_x_CompanyID"" value=""1"">" & vbCrLf)
                End If
            Else
                ' Admins, and requests where IsLoggedIn is false, always get the company dropdown,
                ' built the same way as in the non-admin branch.
                __w.Write(vbCrLf & "<select id=""x_CompanyID"" name=""x_CompanyID""")
                __w.Write(Users.CompanyID.EditAttributes)
                __w.Write(">" & vbCrLf)
                emptywrk = True
                If ew_IsArrayList(Users.CompanyID.EditValue) Then
                    alwrk = CType(Users.CompanyID.EditValue, ArrayList)
                    For rowcntwrk As Integer = 0 To alwrk.Count - 1
                        odwrk = CType(alwrk(rowcntwrk), OrderedDictionary)
                        If ew_SameStr(odwrk(0), Users.CompanyID.CurrentValue) Then
                            selwrk = " selected=""selected"""
                            emptywrk = False
                        Else
                            selwrk = ""
                        End If
                        __w.Write(vbCrLf & "<option value=""")
                        __w.Write(ew_HtmlEncode(odwrk(0)))
                        __w.Write("""")
                        __w.Write(selwrk)
                        __w.Write(">" & vbCrLf)
                        __w.Write(odwrk(1))
                        __w.Write(vbCrLf & "</option>" & vbCrLf)
                    Next
                End If
                __w.Write(vbCrLf & "</select>" & vbCrLf)
                sSqlWrk = "SELECT [CompanyID], [Name_Unused], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld] FROM [dbo].[Company]"
                sWhereWrk = "[AgentID] IN ({filter_value})"
                AspNetMaker9_Travel_System_Centralized.sLookupTblFilter = "[CompanyID] >= 0"
                If ew_NotEmpty(AspNetMaker9_Travel_System_Centralized.sLookupTblFilter) Then
                    If sWhereWrk <> "" Then sWhereWrk &= " AND "
                    sWhereWrk = sWhereWrk & "(" & AspNetMaker9_Travel_System_Centralized.sLookupTblFilter & ")"
                End If
                If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                sSqlWrk &= " ORDER BY [Name_Unused] Asc"
                sSqlWrk = cTEA.Encrypt(sSqlWrk, "ENCRYPTION_KEY_PLACEHOLDER")
                __w.Write(vbCrLf & "<input type=""hidden"" name=""s_x_CompanyID"" id=""s_x_CompanyID"" value=""")
                __w.Write(sSqlWrk)
                __w.Write(""">" & vbCrLf & "<input type=""hidden"" name=""lft_x_CompanyID"" id=""lft_x_CompanyID"" value=""1"">" & vbCrLf)
            End If
            __w.Write(vbCrLf & "</span>")
            __w.Write(Users.CompanyID.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' UserTypeID is the one row without the required indicator and without a matching check in
        ' the validation script.
        If Users.UserTypeID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_UserTypeID""")
            __w.Write(Users.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(Users.UserTypeID.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(Users.UserTypeID.CellAttributes)
            __w.Write("><span id=""el_UserTypeID"">" & vbCrLf & "<select id=""x_UserTypeID"" name=""x_UserTypeID""")
            __w.Write(Users.UserTypeID.EditAttributes)
            __w.Write(">" & vbCrLf)
            emptywrk = True
            If ew_IsArrayList(Users.UserTypeID.EditValue) Then
                alwrk = CType(Users.UserTypeID.EditValue, ArrayList)
                For rowcntwrk As Integer = 0 To alwrk.Count - 1
                    odwrk = CType(alwrk(rowcntwrk), OrderedDictionary)
                    If ew_SameStr(odwrk(0), Users.UserTypeID.CurrentValue) Then
                        selwrk = " selected=""selected"""
                        emptywrk = False
                    Else
                        selwrk = ""
                    End If
                    __w.Write(vbCrLf & "<option value=""")
                    __w.Write(ew_HtmlEncode(odwrk(0)))
                    __w.Write("""")
                    __w.Write(selwrk)
                    __w.Write(">" & vbCrLf)
                    __w.Write(odwrk(1))
                    __w.Write(vbCrLf & "</option>" & vbCrLf)
                Next
            End If
            __w.Write(vbCrLf & "</select>" & vbCrLf & "</span>")
            __w.Write(Users.UserTypeID.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' The hidden x_UserID posts the record key back with the form, and it is written whether
        ' or not any field rows were visible.
        __w.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<input type=""hidden"" name=""x_UserID"" id=""x_UserID"" value=""")
        __w.Write(ew_HtmlEncode(Users.UserID.CurrentValue))
        __w.Write(""" />" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""btnAction"" id=""btnAction"" value=""")
        ' The submit button caption comes from the EditBtn phrase passed through ew_BtnCaption.
        __w.Write(ew_BtnCaption(Language.Phrase("EditBtn")))
        ' Runs after the form markup, so both selects exist when ew_UpdateOpts processes its
        ' pairs: company driven by agent, and agent paired with itself.
        __w.Write(""" />" & vbCrLf & "</form>" & vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "ew_UpdateOpts([['x_CompanyID','x_AgentID',false],['x_AgentID','x_AgentID',false]]);" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        ' The footer is written after the form and its linking script, and before the startup
        ' script block.
        Users_edit.ShowPageFooter()
        __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    <DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As Usersedit)
        ' Code page 65001 is UTF-8, which matches the UTF-8 resource writes in __RenderContent.
        __ctrl.CodePage = 65001
        ' The master page must be set here, before the content template is added on the following
        ' lines.
        __ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' Registers the "Content" template, whose build method only attaches the render delegate.
        Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControlContent)))
        Dim __parser As IParserAccessor = CType(__ctrl, IParserAccessor)
        ' Adds only a line break as a direct child, because all visible output comes through the
        ' master page's content region.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    <DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The resource pointer has to be set before the control tree is built and rendered,
        ' because every WriteUTF8ResourceString call reads from it.
        Me.SetStringResourcePointer(__stringResource, 0)
        ' Builds the tree on this instance; the base FrameworkInitialize call has already run.
        Me.__BuildControlTree(Me)
        ' Attaches the shared dependency list that the constructor built on first use.
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        Return 815669643
    End Function

    <DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
