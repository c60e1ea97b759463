<%@ Page Language="vb" AutoEventWireup="true" Inherits="Currencyview" ClassName="Currencyview" ResponseEncoding="utf-8" ValidateRequest="true" MasterPageFile="masterpage.master"%>
<asp:Content ID="Content" ContentPlaceHolderID="Content" Runat="Server">
<% If ew_Empty(Currency.Export) Then %>
<script type="text/javascript">
<!--
var Currency_view = new ew_Page("Currency_view");
Currency_view.PageID = "view"; // Page ID
var EW_PAGE_ID = Currency_view.PageID; // For backward compatibility
Currency_view.ValidateRequired = true; // uses JavaScript validation
//-->
</script>
<% End If %>
<p class="aspnetmaker ewTitle"><%=Language.Phrase("View")%>&nbsp;<%=Language.Phrase("TblTypeVIEW")%><%=Currency.TableCaption%>
&nbsp;&nbsp;<% Currency_view.ExportOptions.Render("body") %>
</p>
<% If ew_Empty(Currency.Export) Then %>
<p class="aspnetmaker">
<a href="<%=Currency_view.ListUrl%>"><%=Language.Phrase("BackToList")%></a>&nbsp;
<% If Security.CanAdd Then %>
<a href="<%=Currency_view.AddUrl%>"><%=Language.Phrase("ViewPageAddLink")%></a>&nbsp;
<% End If %>
<% If Security.CanEdit Then %>
<a href="<%=Currency_view.EditUrl%>"><%=Language.Phrase("ViewPageEditLink")%></a>&nbsp;
<% End If %>
<% If Security.CanDelete Then %>
<a href="<%=Currency_view.DeleteUrl%>"><%=Language.Phrase("ViewPageDeleteLink")%></a>&nbsp;
<% End If %>
<% End If %>
</p>
<% Currency_view.ShowPageHeader()%>
<% Currency_view.ShowMessage()%>
<p />
<table cellspacing="0" class="ewGrid"><tr><td class="ewGridContent">
<div class="ewGridMiddlePanel">
<table cellspacing="0" class="ewTable">
<% If Currency.Name_Unused.Visible Then ' Name_Unused %>
	<tr id="r_Name_Unused"<%=Currency.RowAttributes%>>
		<td class="ewTableHeader"><%=Currency.Name_Unused.FldCaption%></td>
		<td<%=Currency.Name_Unused.CellAttributes%>>
<div<%=Currency.Name_Unused.ViewAttributes%>><%=Currency.Name_Unused.ViewValue%></div>
</td>
	</tr>
<% End If %>
<% If Currency.ISO_Name.Visible Then ' ISO_Name %>
	<tr id="r_ISO_Name"<%=Currency.RowAttributes%>>
		<td class="ewTableHeader"><%=Currency.ISO_Name.FldCaption%></td>
		<td<%=Currency.ISO_Name.CellAttributes%>>
<div<%=Currency.ISO_Name.ViewAttributes%>><%=Currency.ISO_Name.ViewValue%></div>
</td>
	</tr>
<% End If %>
<% If Currency.Symbol.Visible Then ' Symbol %>
	<tr id="r_Symbol"<%=Currency.RowAttributes%>>
		<td class="ewTableHeader"><%=Currency.Symbol.FldCaption%></td>
		<td<%=Currency.Symbol.CellAttributes%>>
<div<%=Currency.Symbol.ViewAttributes%>><%=Currency.Symbol.ViewValue%></div>
</td>
	</tr>
<% End If %>
<% If Currency.Show.Visible Then ' Show %>
	<tr id="r_Show"<%=Currency.RowAttributes%>>
		<td class="ewTableHeader"><%=Currency.Show.FldCaption%></td>
		<td<%=Currency.Show.CellAttributes%>>
<% If Convert.ToString(Currency.Show.CurrentValue) = "1" Then %>
<input type="checkbox" value="<%=Currency.Show.ViewValue%>" checked onclick="this.form.reset();" disabled="disabled" />
<% Else %>
<input type="checkbox" value="<%=Currency.Show.ViewValue%>" onclick="this.form.reset();" disabled="disabled" />
<% End If %></td>
	</tr>
<% End If %>
<% If Currency.UserID_Add.Visible Then ' UserID_Add %>
	<tr id="r_UserID_Add"<%=Currency.RowAttributes%>>
		<td class="ewTableHeader"><%=Currency.UserID_Add.FldCaption%></td>
		<td<%=Currency.UserID_Add.CellAttributes%>>
<div<%=Currency.UserID_Add.ViewAttributes%>><%=Currency.UserID_Add.ViewValue%></div>
</td>
	</tr>
<% End If %>
<% If Currency.Date_Add.Visible Then ' Date_Add %>
	<tr id="r_Date_Add"<%=Currency.RowAttributes%>>
		<td class="ewTableHeader"><%=Currency.Date_Add.FldCaption%></td>
		<td<%=Currency.Date_Add.CellAttributes%>>
<div<%=Currency.Date_Add.ViewAttributes%>><%=Currency.Date_Add.ViewValue%></div>
</td>
	</tr>
<% End If %>
<% If Currency.UserID_Edit.Visible Then ' UserID_Edit %>
	<tr id="r_UserID_Edit"<%=Currency.RowAttributes%>>
		<td class="ewTableHeader"><%=Currency.UserID_Edit.FldCaption%></td>
		<td<%=Currency.UserID_Edit.CellAttributes%>>
<div<%=Currency.UserID_Edit.ViewAttributes%>><%=Currency.UserID_Edit.ViewValue%></div>
</td>
	</tr>
<% End If %>
<% If Currency.Date_Edit.Visible Then ' Date_Edit %>
	<tr id="r_Date_Edit"<%=Currency.RowAttributes%>>
		<td class="ewTableHeader"><%=Currency.Date_Edit.FldCaption%></td>
		<td<%=Currency.Date_Edit.CellAttributes%>>
<div<%=Currency.Date_Edit.ViewAttributes%>><%=Currency.Date_Edit.ViewValue%></div>
</td>
	</tr>
<% End If %>
</table>
</div>
</td></tr></table>
<p />
<% Currency_view.ShowPageFooter()%>
<% If ew_Empty(Currency.Export) Then %>
<script language="JavaScript" type="text/javascript">
<!--
// Write your table-specific startup script here
// document.write("page loaded");
//-->
</script>
<% End If %>
</asp:Content>
