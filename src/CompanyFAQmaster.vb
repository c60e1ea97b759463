' The CompanyFAQ master record above the CompanyFAQDictionary list: a control made in code (there
' is no .ascx), so it writes the record's table itself.
Public Class CompanyFAQmaster
    Inherits UserControl

    Protected Overrides Sub Render(ByVal w As HtmlTextWriter)
        Dim t As AspNetMaker9_Travel_System_Centralized.cCompanyFAQ = CType(Page, AspNetMaker9_Travel_System_Centralized).CompanyFAQ
        w.Write("<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent""><table cellspacing=""0"" class=""ewTable ewTableSeparate""><thead><tr class=""ewTableHeader"">")
        For Each f As AspNetMaker9_Travel_System_Centralized.cField In New AspNetMaker9_Travel_System_Centralized.cField() {t.FAQName_Unused, t.Sort, t.Show}
            w.Write("<td>" & f.FldCaption & "</td>")
        Next
        w.Write("</tr></thead><tbody><tr><td>" & AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(t.FAQName_Unused.CurrentValue) & "</td><td>" & Convert.ToString(t.Sort.CurrentValue) & "</td><td>")
        w.Write(IIf(AspNetMaker9_Travel_System_Centralized.ew_ConvertToBool(t.Show.CurrentValue), "Y", "N") & "</td></tr></tbody></table></td></tr></table>")
    End Sub
End Class
