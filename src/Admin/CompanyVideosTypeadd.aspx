<%@ Page Language="VB" CodeFile="CompanyVideosTypeadd.aspx.vb" Inherits="CompanyVideosTypeadd" Trace="False" CodePage="65001" MasterPageFile="masterpage.master" %>
<asp:Content ID="Content1" ContentPlaceHolderID="Content" runat="server">
<script language="JavaScript" type="text/javascript">
var CompanyVideosType_add = new EW_Page("CompanyVideosType_add");
CompanyVideosType_add.PageID = "add"; // page id
 // extend page with ValidateForm function
CompanyVideosType_add.ValidateForm = function(fobj) {
	if (!this.ValidateRequired)
		return true; // ignore validation
	var i, elm, infix;
	var rowcnt = 1;
	for (i = 0; i < rowcnt; i++) {
		infix = "";
		elm = fobj.elements["x" + infix + "_TypeName"];
		if (elm && !ew_HasValue(elm))
			return ew_OnError(this, elm, ewLanguage.Phrase("EnterRequiredField") + " - <%= ew_JsEncode2(CompanyVideosType.TypeName.FldCaption) %>");
		elm = fobj.elements["x" + infix + "_Sort"];
		if (elm && !ew_HasValue(elm))
			return ew_OnError(this, elm, ewLanguage.Phrase("EnterRequiredField") + " - <%= ew_JsEncode2(CompanyVideosType.Sort.FldCaption) %>");
		elm = fobj.elements["x" + infix + "_Sort"];
		if (elm && elm.type != "hidden" && !ew_CheckInteger(elm.value)) // skip hidden field
			return ew_OnError(this, elm, "<%= ew_JsEncode2(CompanyVideosType.Sort.FldErrMsg) %>");
		// call Form_CustomValidate
		if (!this.Form_CustomValidate(fobj)) return false;
	}
	return true;
}
 // extend page with Form_CustomValidate function
CompanyVideosType_add.Form_CustomValidate =  
 function(fobj) { // DO NOT CHANGE THIS LINE!
 		// Your custom validation code here, return false if invalid. 
 		return true;
 }
// -->
</script>
<script language="JavaScript" type="text/javascript">
<% If EW_CLIENT_VALIDATE Then %>
CompanyVideosType_add.ValidateRequired = true; // uses JavaScript validation
<% Else %>
CompanyVideosType_add.ValidateRequired = false; // no JavaScript validation
<% End If %>
//-->
</script>
<p class="aspnetmaker"><%= Language.Phrase("Add")%>&nbsp;<%= Language.Phrase("TblTypeTABLE")%><%= CompanyVideosType.TableCaption%></p>
<p class="aspnetmaker"><a href="<%= CompanyVideosType.ReturnUrl %>"><%= Language.Phrase("GoBack")%></a></p>
<%
CompanyVideosType_add.ShowPageHeader()
CompanyVideosType_add.ShowMessage()
%>
<script type="text/javascript">
<!--
var CurrentPageID = CurrentForm = CurrentTable = null;
var CurrentDataObjectName = "CompanyVideosType"
//-->
</script>
<form name="fCompanyVideosTypeadd" id="fCompanyVideosTypeadd" action="CompanyVideosTypeadd.aspx" method="post" enctype="multipart/form-data" onsubmit="return CompanyVideosType_add.Submit(this);">
<p>
<input type="hidden" name="t" id="t" value="CompanyVideosType">
<input type="hidden" name="a_add" id="a_add" value="A">
</p>
<div class="ewAddDiv"><!-- page* -->
<div class="ewAdd"><!-- submit* -->
<table class="ewTable">
	<% If CompanyVideosType.TypeName.Visible Then ' TypeName %>
	<tr id="r_TypeName"<%= CompanyVideosType.RowAttributes %>>
		<td class="ewTableHeader"><%= CompanyVideosType.TypeName.FldCaption %><%= Language.Phrase("FieldRequiredIndicator" ) %></td>
		<td<%= CompanyVideosType.TypeName.CellAttributes %>><span id="el_TypeName">
<input type="text" name="x_TypeName" id="x_TypeName" size="80" maxlength="500" value="<%= CompanyVideosType.TypeName.EditValue %>"<%= CompanyVideosType.TypeName.EditAttributes %> />
</span><%= CompanyVideosType.TypeName.CustomMsg %></td>
	</tr>
<% End If %><% If CompanyVideosType.Sort.Visible Then ' Sort %>
	<tr id="r_Sort"<%= CompanyVideosType.RowAttributes %>>
		<td class="ewTableHeader"><%= CompanyVideosType.Sort.FldCaption %><%= Language.Phrase("FieldRequiredIndicator" ) %></td>
		<td<%= CompanyVideosType.Sort.CellAttributes %>><span id="el_Sort">
<input type="text" name="x_Sort" id="x_Sort" size="30" value="<%= CompanyVideosType.Sort.EditValue %>"<%= CompanyVideosType.Sort.EditAttributes %> />
</span><%= CompanyVideosType.Sort.CustomMsg %></td>
	</tr>
<% End If %><% If CompanyVideosType.Show.Visible Then ' Show %>
	<tr id="r_Show"<%= CompanyVideosType.RowAttributes %>>
		<td class="ewTableHeader"><%= CompanyVideosType.Show.FldCaption %></td>
		<td<%= CompanyVideosType.Show.CellAttributes %>><span id="el_Show">
<%
		If ew_SameStr(CompanyVideosType.Show.CurrentValue, "1") Then
			selwrk = " checked=""checked"""
		Else
			selwrk = ""
		End If
%>
<input type="checkbox" name="x_Show" id="x_Show" value="1"<%= selwrk %><%= CompanyVideosType.Show.EditAttributes %> />
</span><%= CompanyVideosType.Show.CustomMsg %></td>
	</tr>
<% End If %>
</table>
</div>
</td></tr></table>
<p />
<input type="submit" name="btnAction" id="btnAction" value="<%= ew_BtnCaption(Language.Phrase("AddBtn")) %>" />
</form>
<% CompanyVideosType_add.ShowPageFooter() %>
<script language="JavaScript" type="text/javascript">
<!--
// Write your table-specific startup script here
// document.write("page loaded");
//-->
</script>
</asp:Content>
