<%@ Page ClassName="WebsiteInfoSocialNetworklist" Language="VB" MasterPageFile="masterpage.master" Inherits="WebsiteInfoSocialNetworklist" CodePage="65001" %>
<asp:Content ID="cntPageContent" ContentPlaceHolderID="Content" Runat="Server">
<%
If ew_Empty(WebsiteInfoSocialNetwork.Export) Then%>
<script type="text/javascript">
<!--
var WebsiteInfoSocialNetwork_list = new ew_Page("WebsiteInfoSocialNetwork_list");
WebsiteInfoSocialNetwork_list.PageID = "list";

//Page connect event

WebsiteInfoSocialNetwork_list.Page_Connect = function() {

	// Connect to client before event
	WebsiteInfoSocialNetwork_list.ValidateForm = function(form) { return this.Foundation_Validated(form); };
	
	// Connect to client after event
	

};

// node event

WebsiteInfoSocialNetwork_list.Page_Ready = function() {
}

//-->
</script>
<script type="text/javascript">
<!--
WebsiteInfoSocialNetwork_list.ValidateRequired = true; // uses JavaScript validation
//-->
</script>
<%End If%><%
If Not ew_Empty(WebsiteInfoSocialNetwork.Export) AndAlso WebsiteInfoSocialNetwork.Export = "print" Then
End If

' Load recordset
WebsiteInfoSocialNetwork_list.Recordset = WebsiteInfoSocialNetwork_list.LoadRecordset()
WebsiteInfoSocialNetwork_list.StartRec = 1
If WebsiteInfoSocialNetwork_list.DisplayRecs <= 0 Then ' Display all records
  WebsiteInfoSocialNetwork_list.DisplayRecs = WebsiteInfoSocialNetwork_list.TotalRecs
End If
If Not WebsiteInfoSocialNetwork.ExportAll OrElse Not ew_NotEmpty(WebsiteInfoSocialNetwork.Export) Then
  WebsiteInfoSocialNetwork_list.SetUpStartRec() ' Set Up Starting Rec
End If
%>
<p class="aspnetmaker ewTitle" style="white-space: nowrap;"><%= Language.Phrase("TblTypeTABLE") %><%= WebsiteInfoSocialNetwork.TableCaption %>
&nbsp;&nbsp;<% WebsiteInfoSocialNetwork_list.ExportOptions.Render("body") %>
</p>
<% WebsiteInfoSocialNetwork_list.ShowPageHeader %><% WebsiteInfoSocialNetwork_list.ShowMessage %>
<br />
<table cellspacing="0" class="ewGrid"><tr><td class="ewGridContent">
<% If ew_Empty(WebsiteInfoSocialNetwork.Export) Then %>
<div class="ewGridUpperPanel">
<% If WebsiteInfoSocialNetwork.CurrentAction <> "gridadd" AndAlso WebsiteInfoSocialNetwork.CurrentAction <> "gridedit" Then ' Not grid add/edit mode %>
<form name="ewpagerform" id="ewpagerform" class="ewForm">
<table border="0" cellspacing="0" cellpadding="0" class="ewPager">
	<tr>
		<td>
<% If WebsiteInfoSocialNetwork_list.Pager Is Nothing Then WebsiteInfoSocialNetwork_list.Pager = New cPrevNextPager(WebsiteInfoSocialNetwork_list.StartRec, WebsiteInfoSocialNetwork_list.DisplayRecs, WebsiteInfoSocialNetwork_list.TotalRecs) %><% If WebsiteInfoSocialNetwork_list.Pager.RecordCount > 0 Then %>
	<table border="0" cellspacing="0" cellpadding="0"><tr><td><span class="aspnetmaker"><%= Language.Phrase("Page") %>&nbsp;</span></td>
<!--first page button-->
	<% If WebsiteInfoSocialNetwork_list.Pager.FirstButton.Enabled Then %>
	<td><a href="<%= WebsiteInfoSocialNetwork_list.PageUrl %>start=<%= WebsiteInfoSocialNetwork_list.Pager.FirstButton.Start %>"><img src="aspximages/first.gif" alt="<%= Language.Phrase("PagerFirst") %>" width="16" height="16" border="0"></a></td>
	<% Else %>
	<td><img src="aspximages/firstdisab.gif" alt="<%= Language.Phrase("PagerFirst") %>" width="16" height="16" border="0"></td>
	<% End If %>
<!--previous page button-->
	<% If WebsiteInfoSocialNetwork_list.Pager.PrevButton.Enabled Then %>
	<td><a href="<%= WebsiteInfoSocialNetwork_list.PageUrl %>start=<%= WebsiteInfoSocialNetwork_list.Pager.PrevButton.Start %>"><img src="aspximages/prev.gif" alt="<%= Language.Phrase("PagerPrevious") %>" width="16" height="16" border="0"></a></td>
	<% Else %>
	<td><img src="aspximages/prevdisab.gif" alt="<%= Language.Phrase("PagerPrevious") %>" width="16" height="16" border="0"></td>
	<% End If %>
<!--current page number-->
	<td><input type="text" name="pageno" id="pageno" value="<%= WebsiteInfoSocialNetwork_list.Pager.CurrentPage %>" size="4" /></td>
<!--next page button-->
	<% If WebsiteInfoSocialNetwork_list.Pager.NextButton.Enabled Then %>
	<td><a href="<%= WebsiteInfoSocialNetwork_list.PageUrl %>start=<%= WebsiteInfoSocialNetwork_list.Pager.NextButton.Start %>"><img src="aspximages/next.gif" alt="<%= Language.Phrase("PagerNext") %>" width="16" height="16" border="0"></a></td>
	<% Else %>
	<td><img src="aspximages/nextdisab.gif" alt="<%= Language.Phrase("PagerNext") %>" width="16" height="16" border="0"></td>
	<% End If %>
<!--last page button-->
	<% If WebsiteInfoSocialNetwork_list.Pager.LastButton.Enabled Then %>
	<td><a href="<%= WebsiteInfoSocialNetwork_list.PageUrl %>start=<%= WebsiteInfoSocialNetwork_list.Pager.LastButton.Start %>"><img src="aspximages/last.gif" alt="<%= Language.Phrase("PagerLast") %>" width="16" height="16" border="0"></a></td>	
	<% Else %>
	<td><img src="aspximages/lastdisab.gif" alt="<%= Language.Phrase("PagerLast") %>" width="16" height="16" border="0"></td>
	<% End If %>
	<td><span class="aspnetmaker">&nbsp;<%= Language.Phrase("Of")%>&nbsp;<%= WebsiteInfoSocialNetwork_list.Pager.PageCount %></span></td>
	</tr></table>
	</td>	
	<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>
	<td>
	<span class="aspnetmaker"><%= Language.Phrase("Record") %>&nbsp;<%= WebsiteInfoSocialNetwork_list.Pager.FromIndex %>&nbsp;<%=Language.Phrase("To") %>&nbsp;<%= WebsiteInfoSocialNetwork_list.Pager.ToIndex %>&nbsp;<%=Language.Phrase("Of") %>&nbsp;<%= WebsiteInfoSocialNetwork_list.Pager.RecordCount %></span>
<% Else %><% If Security.CanList Then %><% If WebsiteInfoSocialNetwork_list.SearchWhere = "0=101" Then %>
	<span class="aspnetmaker"><%= Language.Phrase("EnterSearchCriteria") %></span>
	<% Else %>
	<span class="aspnetmaker"><%= Language.Phrase("NoRecord") %></span>
	<% End If %><% Else %>
	<span class="aspnetmaker"><%= Language.Phrase("NoPermission") %></span>
	<% End If %><% End If %>
		</td>
<% If WebsiteInfoSocialNetwork_list.TotalRecs > 0 Then %>
		<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>
		<td><table border="0" cellspacing="0" cellpadding="0"><tr><td><%= Language.Phrase("RecordsPerPage") %>&nbsp;</td><td>
<input type="hidden" id="t" name="t" value="WebsiteInfoSocialNetwork" />
<select name="RecPerPage" id="RecPerPage" onchange="this.form.submit();" class="aspnetmaker">
<option value="20"<% If WebsiteInfoSocialNetwork_list.DisplayRecs = 20 Then %> selected="selected"<% End If %>>20</option>
<option value="50"<% If WebsiteInfoSocialNetwork_list.DisplayRecs = 50 Then %> selected="selected"<% End If %>>50</option>
<option value="100"<% If WebsiteInfoSocialNetwork_list.DisplayRecs = 100 Then %> selected="selected"<% End If %>>100</option>
</select></td></tr></table>
		</td>
<% End If %>
	</tr>
</table>
</form>
<% End If %>
<div class="aspnetmaker">
<% If Security.CanAdd Then%>
<a class="ewGridLink" href="<%= WebsiteInfoSocialNetwork_list.AddUrl %>"><%= Language.Phrase("AddLink") %></a>&nbsp;&nbsp;
<% End If %>
</div>
</div>
<% End If%>
<form name="fWebsiteInfoSocialNetworklist" id="fWebsiteInfoSocialNetworklist" class="ewForm" method="post">
<input type="hidden" name="t" id="t" value="WebsiteInfoSocialNetwork" />
<div id="gmp_WebsiteInfoSocialNetwork" class="ewGridMiddlePanel">
<% If WebsiteInfoSocialNetwork_list.TotalRecs > 0 Then %>
<table cellspacing="0" data-rowhighlightclass="ewTableHighlightRow" data-rowselectclass="ewTableSelectRow" data-roweditclass="ewTableEditRow" class="ewTable ewTableSeparate">
<%= WebsiteInfoSocialNetwork.TableCustomInnerHtml %>
<thead><!-- Table header -->
	<tr class="ewTableHeader">
<%

' Render list options
WebsiteInfoSocialNetwork_list.RenderListOptions()

' Render list options (header, left)
WebsiteInfoSocialNetwork_list.ListOptions.Render("header", "left")
%><% If WebsiteInfoSocialNetwork.SocialNetworkID.Visible Then ' SocialNetworkID %><% If WebsiteInfoSocialNetwork.SortUrl(WebsiteInfoSocialNetwork.SocialNetworkID) = "" Then%>
		<td><%= WebsiteInfoSocialNetwork.SocialNetworkID.FldCaption %></td>
	<% Else %>
		<td><div class="ewPointer" onmousedown="ew_Sort(event,'<%= WebsiteInfoSocialNetwork.SortUrl(WebsiteInfoSocialNetwork.SocialNetworkID) %>',1);">
			<table cellspacing="0" class="ewTableHeaderBtn"><thead><tr><td><%= WebsiteInfoSocialNetwork.SocialNetworkID.FldCaption %></td><td style="width: 10px;"><% If WebsiteInfoSocialNetwork.SocialNetworkID.Sort = "ASC" Then%><img src="aspximages/sortup.gif" width="10" height="9" border="0"><% ElseIf WebsiteInfoSocialNetwork.SocialNetworkID.Sort = "DESC" Then %><img src="aspximages/sortdown.gif" width="10" height="9" border="0"><% End If%></td></tr></thead></table>
		</div></td>
	<% End If%><% End If %><% If WebsiteInfoSocialNetwork.Link.Visible Then ' Link %><% If WebsiteInfoSocialNetwork.SortUrl(WebsiteInfoSocialNetwork.Link) = "" Then%>
		<td><%= WebsiteInfoSocialNetwork.Link.FldCaption %></td>
	<% Else %>
		<td><div class="ewPointer" onmousedown="ew_Sort(event,'<%= WebsiteInfoSocialNetwork.SortUrl(WebsiteInfoSocialNetwork.Link) %>',1);">
			<table cellspacing="0" class="ewTableHeaderBtn"><thead><tr><td><%= WebsiteInfoSocialNetwork.Link.FldCaption %></td><td style="width: 10px;"><% If WebsiteInfoSocialNetwork.Link.Sort = "ASC" Then%><img src="aspximages/sortup.gif" width="10" height="9" border="0"><% ElseIf WebsiteInfoSocialNetwork.Link.Sort = "DESC" Then %><img src="aspximages/sortdown.gif" width="10" height="9" border="0"><% End If%></td></tr></thead></table>
		</div></td>
	<% End If%><% End If %><% If WebsiteInfoSocialNetwork.Sort.Visible Then ' Sort %><% If WebsiteInfoSocialNetwork.SortUrl(WebsiteInfoSocialNetwork.Sort) = "" Then%>
		<td><%= WebsiteInfoSocialNetwork.Sort.FldCaption %></td>
	<% Else %>
		<td><div class="ewPointer" onmousedown="ew_Sort(event,'<%= WebsiteInfoSocialNetwork.SortUrl(WebsiteInfoSocialNetwork.Sort) %>',1);">
			<table cellspacing="0" class="ewTableHeaderBtn"><thead><tr><td><%= WebsiteInfoSocialNetwork.Sort.FldCaption %></td><td style="width: 10px;"><% If WebsiteInfoSocialNetwork.Sort.Sort = "ASC" Then%><img src="aspximages/sortup.gif" width="10" height="9" border="0"><% ElseIf WebsiteInfoSocialNetwork.Sort.Sort = "DESC" Then %><img src="aspximages/sortdown.gif" width="10" height="9" border="0"><% End If%></td></tr></thead></table>
		</div></td>
	<% End If%><% End If %><% If WebsiteInfoSocialNetwork.Show.Visible Then ' Show %><% If WebsiteInfoSocialNetwork.SortUrl(WebsiteInfoSocialNetwork.Show) = "" Then%>
		<td><%= WebsiteInfoSocialNetwork.Show.FldCaption %></td>
	<% Else %>
		<td><div class="ewPointer" onmousedown="ew_Sort(event,'<%= WebsiteInfoSocialNetwork.SortUrl(WebsiteInfoSocialNetwork.Show) %>',1);">
			<table cellspacing="0" class="ewTableHeaderBtn"><thead><tr><td><%= WebsiteInfoSocialNetwork.Show.FldCaption %></td><td style="width: 10px;"><% If WebsiteInfoSocialNetwork.Show.Sort = "ASC" Then%><img src="aspximages/sortup.gif" width="10" height="9" border="0"><% ElseIf WebsiteInfoSocialNetwork.Show.Sort = "DESC" Then %><img src="aspximages/sortdown.gif" width="10" height="9" border="0"><% End If%></td></tr></thead></table>
		</div></td>
	<% End If%><% End If %><%

' Render list options (header, right)
WebsiteInfoSocialNetwork_list.ListOptions.Render("header", "right")
%>
	</tr>
</thead>
<tbody><!-- Table body -->
<%
  If WebsiteInfoSocialNetwork.ExportAll AndAlso ew_NotEmpty(WebsiteInfoSocialNetwork.Export) Then
    WebsiteInfoSocialNetwork_list.StopRec = WebsiteInfoSocialNetwork_list.TotalRecs
  Else
    If WebsiteInfoSocialNetwork_list.TotalRecs > WebsiteInfoSocialNetwork_list.StartRec + WebsiteInfoSocialNetwork_list.DisplayRecs - 1 Then
      WebsiteInfoSocialNetwork_list.StopRec = WebsiteInfoSocialNetwork_list.StartRec + WebsiteInfoSocialNetwork_list.DisplayRecs - 1
    Else
      WebsiteInfoSocialNetwork_list.StopRec = WebsiteInfoSocialNetwork_list.TotalRecs
    End If
  End If

  ' Move to first record directly (faster)
  If Not WebsiteInfoSocialNetwork_list.Recordset Is Nothing AndAlso WebsiteInfoSocialNetwork_list.Recordset.HasRows Then
    For i As Integer = 1 To WebsiteInfoSocialNetwork_list.StartRec - 1
      If WebsiteInfoSocialNetwork_list.Recordset.Read() Then
        WebsiteInfoSocialNetwork_list.RecCnt = WebsiteInfoSocialNetwork_list.RecCnt + 1
      End If
    Next
  ElseIf Not WebsiteInfoSocialNetwork.AllowAddDeleteRow AndAlso WebsiteInfoSocialNetwork_list.StopRec = 0 Then
    WebsiteInfoSocialNetwork_list.StopRec = WebsiteInfoSocialNetwork.GridAddRowCount
  End If

  ' Initialize aggregate
  WebsiteInfoSocialNetwork.RowType = EW_ROWTYPE_AGGREGATEINIT ' Init aggregate row
  WebsiteInfoSocialNetwork.ResetAttrs()
  WebsiteInfoSocialNetwork_list.RenderRow()
  WebsiteInfoSocialNetwork_list.RowCnt = 0

  Dim sExportDataEof As Boolean = False
  While WebsiteInfoSocialNetwork_list.RecCnt < WebsiteInfoSocialNetwork_list.StopRec

    ' Load current record
    If WebsiteInfoSocialNetwork.CurrentAction <> "gridadd" AndAlso Not sExportDataEof Then
      sExportDataEof = Not WebsiteInfoSocialNetwork_list.Recordset.Read()
    End If
    WebsiteInfoSocialNetwork_list.RecCnt = WebsiteInfoSocialNetwork_list.RecCnt + 1
  If WebsiteInfoSocialNetwork_list.RecCnt >= WebsiteInfoSocialNetwork_list.StartRec Then
    WebsiteInfoSocialNetwork_list.RowCnt = WebsiteInfoSocialNetwork_list.RowCnt + 1
    WebsiteInfoSocialNetwork_list.KeyCount = ew_ConvertToInt(WebsiteInfoSocialNetwork_list.RowIndex)
    WebsiteInfoSocialNetwork.ResetAttrs()
    WebsiteInfoSocialNetwork.CssClass = ""
    If WebsiteInfoSocialNetwork.CurrentAction = "gridadd" Then
    Else
      WebsiteInfoSocialNetwork_list.LoadRowValues(WebsiteInfoSocialNetwork_list.Recordset) ' Load row values
    End If
    WebsiteInfoSocialNetwork.RowType = EW_ROWTYPE_VIEW ' Render view
    ew_SetAttr(WebsiteInfoSocialNetwork.RowAttrs, New String(,) {{"onmouseover", "ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}}) ' Add row attributes
    WebsiteInfoSocialNetwork_list.RenderRow()

    ' Render list options
    WebsiteInfoSocialNetwork_list.RenderListOptions()
%>
	<tr<%= WebsiteInfoSocialNetwork.RowAttributes %>>
<%

    ' Render list options (body, left)
    WebsiteInfoSocialNetwork_list.ListOptions.Render("body", "left")
    %><% If WebsiteInfoSocialNetwork.SocialNetworkID.Visible Then ' SocialNetworkID %>
		<td<%= WebsiteInfoSocialNetwork.SocialNetworkID.CellAttributes %>>
<div<%= WebsiteInfoSocialNetwork.SocialNetworkID.ViewAttributes %>><%= WebsiteInfoSocialNetwork.SocialNetworkID.ListViewValue%></div>
<a name="<%= WebsiteInfoSocialNetwork_list.PageObjName & "_row_" & CStr(WebsiteInfoSocialNetwork_list.RowCnt) %>" id="<%= WebsiteInfoSocialNetwork_list.PageObjName & "_row_" & CStr(WebsiteInfoSocialNetwork_list.RowCnt) %>"></a></td>
	<% End If %><% If WebsiteInfoSocialNetwork.Link.Visible Then ' Link %>
		<td<%= WebsiteInfoSocialNetwork.Link.CellAttributes %>>
<div<%= WebsiteInfoSocialNetwork.Link.ViewAttributes %>><%= WebsiteInfoSocialNetwork.Link.ListViewValue%></div>
</td>
	<% End If %><% If WebsiteInfoSocialNetwork.Sort.Visible Then ' Sort %>
		<td<%= WebsiteInfoSocialNetwork.Sort.CellAttributes %>>
<div<%= WebsiteInfoSocialNetwork.Sort.ViewAttributes %>><%= WebsiteInfoSocialNetwork.Sort.ListViewValue%></div>
</td>
	<% End If %><% If WebsiteInfoSocialNetwork.Show.Visible Then ' Show %>
		<td<%= WebsiteInfoSocialNetwork.Show.CellAttributes %>>
<% If Convert.ToString(WebsiteInfoSocialNetwork.Show.CurrentValue) = "1" Then %>
<input type="checkbox" value="<%= WebsiteInfoSocialNetwork.Show.ListViewValue %>" checked onclick="this.form.reset();" disabled="disabled" />
<% Else %>
<input type="checkbox" value="<%= WebsiteInfoSocialNetwork.Show.ListViewValue %>" onclick="this.form.reset();" disabled="disabled" />
<% End If%>
</td>
	<% End If %><%

    ' Render list options (body, right)
    WebsiteInfoSocialNetwork_list.ListOptions.Render("body", "right")
    %>
	</tr>
<%
    End If

  End While
%>
</tbody>
</table>
<% End If %>
</div>
</form>
<%
' Close recordset
If Not WebsiteInfoSocialNetwork_list.Recordset Is Nothing Then
  WebsiteInfoSocialNetwork_list.Recordset.Close()
  WebsiteInfoSocialNetwork_list.Recordset.Dispose()
End If
%><% If WebsiteInfoSocialNetwork_list.TotalRecs > 0 Then %><% If ew_Empty(WebsiteInfoSocialNetwork.Export) Then%>
<div class="ewGridLowerPanel">
<% If WebsiteInfoSocialNetwork.CurrentAction <> "gridadd" AndAlso WebsiteInfoSocialNetwork.CurrentAction <> "gridedit" Then ' Not grid add/edit mode %>
<form name="ewpagerform" id="ewpagerform" class="ewForm">
<table border="0" cellspacing="0" cellpadding="0" class="ewPager">
	<tr>
		<td>
<% If WebsiteInfoSocialNetwork_list.Pager Is Nothing Then WebsiteInfoSocialNetwork_list.Pager = New cPrevNextPager(WebsiteInfoSocialNetwork_list.StartRec, WebsiteInfoSocialNetwork_list.DisplayRecs, WebsiteInfoSocialNetwork_list.TotalRecs) %><% If WebsiteInfoSocialNetwork_list.Pager.RecordCount > 0 Then %>
	<table border="0" cellspacing="0" cellpadding="0"><tr><td><span class="aspnetmaker"><%= Language.Phrase("Page") %>&nbsp;</span></td>
<!--first page button-->
	<% If WebsiteInfoSocialNetwork_list.Pager.FirstButton.Enabled Then %>
	<td><a href="<%= WebsiteInfoSocialNetwork_list.PageUrl %>start=<%= WebsiteInfoSocialNetwork_list.Pager.FirstButton.Start %>"><img src="aspximages/first.gif" alt="<%= Language.Phrase("PagerFirst") %>" width="16" height="16" border="0"></a></td>
	<% Else %>
	<td><img src="aspximages/firstdisab.gif" alt="<%= Language.Phrase("PagerFirst") %>" width="16" height="16" border="0"></td>
	<% End If %>
<!--previous page button-->
	<% If WebsiteInfoSocialNetwork_list.Pager.PrevButton.Enabled Then %>
	<td><a href="<%= WebsiteInfoSocialNetwork_list.PageUrl %>start=<%= WebsiteInfoSocialNetwork_list.Pager.PrevButton.Start %>"><img src="aspximages/prev.gif" alt="<%= Language.Phrase("PagerPrevious") %>" width="16" height="16" border="0"></a></td>
	<% Else %>
	<td><img src="aspximages/prevdisab.gif" alt="<%= Language.Phrase("PagerPrevious") %>" width="16" height="16" border="0"></td>
	<% End If %>
<!--current page number-->
	<td><input type="text" name="pageno" id="pageno" value="<%= WebsiteInfoSocialNetwork_list.Pager.CurrentPage %>" size="4" /></td>
<!--next page button-->
	<% If WebsiteInfoSocialNetwork_list.Pager.NextButton.Enabled Then %>
	<td><a href="<%= WebsiteInfoSocialNetwork_list.PageUrl %>start=<%= WebsiteInfoSocialNetwork_list.Pager.NextButton.Start %>"><img src="aspximages/next.gif" alt="<%= Language.Phrase("PagerNext") %>" width="16" height="16" border="0"></a></td>
	<% Else %>
	<td><img src="aspximages/nextdisab.gif" alt="<%= Language.Phrase("PagerNext") %>" width="16" height="16" border="0"></td>
	<% End If %>
<!--last page button-->
	<% If WebsiteInfoSocialNetwork_list.Pager.LastButton.Enabled Then %>
	<td><a href="<%= WebsiteInfoSocialNetwork_list.PageUrl %>start=<%= WebsiteInfoSocialNetwork_list.Pager.LastButton.Start %>"><img src="aspximages/last.gif" alt="<%= Language.Phrase("PagerLast") %>" width="16" height="16" border="0"></a></td>	
	<% Else %>
	<td><img src="aspximages/lastdisab.gif" alt="<%= Language.Phrase("PagerLast") %>" width="16" height="16" border="0"></td>
	<% End If %>
	<td><span class="aspnetmaker">&nbsp;<%= Language.Phrase("Of")%>&nbsp;<%= WebsiteInfoSocialNetwork_list.Pager.PageCount %></span></td>
	</tr></table>
	</td>	
	<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>
	<td>
	<span class="aspnetmaker"><%= Language.Phrase("Record") %>&nbsp;<%= WebsiteInfoSocialNetwork_list.Pager.FromIndex %>&nbsp;<%=Language.Phrase("To") %>&nbsp;<%= WebsiteInfoSocialNetwork_list.Pager.ToIndex %>&nbsp;<%=Language.Phrase("Of") %>&nbsp;<%= WebsiteInfoSocialNetwork_list.Pager.RecordCount %></span>
<% Else %><% If Security.CanList Then %><% If WebsiteInfoSocialNetwork_list.SearchWhere = "0=101" Then %>
	<span class="aspnetmaker"><%= Language.Phrase("EnterSearchCriteria") %></span>
	<% Else %>
	<span class="aspnetmaker"><%= Language.Phrase("NoRecord") %></span>
	<% End If %><% Else %>
	<span class="aspnetmaker"><%= Language.Phrase("NoPermission") %></span>
	<% End If %><% End If %>
		</td>
<% If WebsiteInfoSocialNetwork_list.TotalRecs > 0 Then %>
		<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>
		<td><table border="0" cellspacing="0" cellpadding="0"><tr><td><%= Language.Phrase("RecordsPerPage") %>&nbsp;</td><td>
<input type="hidden" id="t" name="t" value="WebsiteInfoSocialNetwork" />
<select name="RecPerPage" id="RecPerPage" onchange="this.form.submit();" class="aspnetmaker">
<option value="20"<% If WebsiteInfoSocialNetwork_list.DisplayRecs = 20 Then %> selected="selected"<% End If %>>20</option>
<option value="50"<% If WebsiteInfoSocialNetwork_list.DisplayRecs = 50 Then %> selected="selected"<% End If %>>50</option>
<option value="100"<% If WebsiteInfoSocialNetwork_list.DisplayRecs = 100 Then %> selected="selected"<% End If %>>100</option>
</select></td></tr></table>
		</td>
<% End If %>
	</tr>
</table>
</form>
<% End If %>
<div class="aspnetmaker">
<% If Security.CanAdd Then%>
<a class="ewGridLink" href="<%= WebsiteInfoSocialNetwork_list.AddUrl %>"><%= Language.Phrase("AddLink") %></a>&nbsp;&nbsp;
<% End If %>
</div>
</div>
<% End If %><% End If %>
</td></tr></table>
<%
If WebsiteInfoSocialNetwork.Export = "" AndAlso WebsiteInfoSocialNetwork.CurrentAction = "" Then
End If
%><% WebsiteInfoSocialNetwork_list.ShowPageFooter %><% If ew_Empty(WebsiteInfoSocialNetwork.Export) Then%>
<script language="JavaScript" type="text/javascript">
<!--
// Write your table-specific startup script here
// document.write("page loaded");
//-->
</script>
<%End If%></asp:Content>
