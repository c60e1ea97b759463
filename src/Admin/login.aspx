<%@ Page Language="VB" Inherits="AspNetMaker9_Travel_System_Centralized" MasterPageFile="masterpage.master" ResponseEncoding="utf-8" %>
<script runat="server">
    ' The sign-in page: every page sends a visitor who is not signed in here.
    Dim sMessage As String = ""

    Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs)
        Language = New cLanguage(Nothing)
        Security = New cAdvancedSecurity(Nothing)
        If Request.HttpMethod <> "POST" Then Exit Sub
        Dim sUserName As String = Convert.ToString(Request.Form("username")).Trim()
        Dim sPassword As String = Convert.ToString(Request.Form("password"))
        If sUserName = "" Then
            sMessage = Language.Phrase("EnterUserName")
        ElseIf sPassword = "" Then
            sMessage = Language.Phrase("EnterPassword")
        ElseIf Security.ValidateUser(sUserName, sPassword, False) Then
            If ew_NotEmpty(Request.Form("rememberme")) Then
                Dim cookie As New HttpCookie(EW_PROJECT_NAME)
                cookie("autologin") = "autologin"
                cookie("username") = sUserName
                cookie("password") = cTEA.Encrypt(sPassword, EW_RANDOM_KEY)
                cookie.Expires = DateTime.Today.AddDays(365)
                Response.Cookies.Add(cookie)
            End If
            Response.Redirect(IIf(ew_NotEmpty(Security.LastUrl), Security.LastUrl, "SocialNetworklist.aspx"))
        Else
            sMessage = Language.Phrase("InvalidUidPwd")
        End If
    End Sub
</script>
<asp:Content ID="Content" ContentPlaceHolderID="Content" Runat="Server">
<p class="aspnetmaker ewTitle"><%= Language.Phrase("Login") %></p>
<% If sMessage <> "" Then %><p class="ewErrorMessage"><%= sMessage %></p><% End If %>
<form name="flogin" id="flogin" method="post" action="login.aspx">
<table class="ewTable">
	<tr><td><%= Language.Phrase("UserName") %></td><td><input type="text" name="username" id="username" value="<%= ew_HtmlEncode(Request.Form("username")) %>" /></td></tr>
	<tr><td><%= Language.Phrase("Password") %></td><td><input type="password" name="password" id="password" /></td></tr>
	<tr><td></td><td><label><input type="checkbox" name="rememberme" id="rememberme" value="a" /> <%= Language.Phrase("RememberMe") %></label></td></tr>
</table>
<input type="submit" name="btnsubmit" id="btnsubmit" value="<%= Language.Phrase("LoginBtn") %>" />
</form>
</asp:Content>
