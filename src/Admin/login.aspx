<%@ Page Language="VB" CodeFile="login.aspx.vb" Inherits="login" CodePage="65001" MasterPageFile="masterpage.master" %>
<asp:Content ID="Content1" ContentPlaceHolderID="Content" runat="server">
<p class="aspnetmaker ewTitle"><%= Language.Phrase("Login") %></p>
<% If ew_NotEmpty(login_page.Message) Then %>
<p class="ewErrorMessage"><%= login_page.Message %></p>
<% End If %>
<form name="flogin" id="flogin" action="login.aspx" method="post">
<table class="ewTable">
	<tr>
		<td class="ewTableHeader"><%= Language.Phrase("UserName") %></td>
		<td><input type="text" name="username" id="username" size="20" value="<%= ew_HtmlEncode(login_page.Username) %>" /></td>
	</tr>
	<tr>
		<td class="ewTableHeader"><%= Language.Phrase("Password") %></td>
		<td><input type="password" name="password" id="password" size="20" /></td>
	</tr>
	<tr>
		<td>&nbsp;</td>
		<td><label><input type="checkbox" name="rememberme" id="rememberme" value="1" /><%= Language.Phrase("RememberMe") %></label></td>
	</tr>
</table>
<p><input type="submit" name="btnSubmit" id="btnSubmit" value="<%= ew_BtnCaption(Language.Phrase("LoginBtn")) %>" /></p>
</form>
</asp:Content>
