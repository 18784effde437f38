<%@ Control Language="VB" CodeFile="ewmenu.ascx.vb" Inherits="ewmenu" %>
<ul class="ewMenu">
<% For Each item As String() In MenuItems %>
<li><a href="<%= item(0) %>"><%= item(1) %></a></li>
<% Next %>
</ul>
