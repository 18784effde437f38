// Client script of the administration pages: only the functions that the pages' markup calls.

var _width_multiplier = 8, _height_multiplier = 16; // pixels per column and row of a text area

// Phrases of the user interface; the master page sets them from the phrase file
var ewLanguage = {
	phrases: {},
	Phrase: function (id) {
		return (id in this.phrases) ? this.phrases[id] : id;
	}
};

// Page object: submits its form after ValidateForm
function EW_Page(name) {
	this.Name = name;
	this.PageID = "";
	this.ValidateRequired = true;
}
EW_Page.prototype.ValidateForm = function (fobj) {
	return true;
};
EW_Page.prototype.Form_CustomValidate = function (fobj) {
	return true;
};
EW_Page.prototype.Submit = function (fobj) {
	if (!this.ValidateForm(fobj))
		return false;
	if (fobj.btnAction)
		fobj.btnAction.disabled = true; // no second post
	return true;
};

// Sort the list by a column heading
function ew_Sort(e, url, type) {
	window.location.href = url;
	return false;
}

// Row highlight: the table names its classes in data-row*class attributes
function ew_RowClass(row, name) {
	var tbl = row;
	while (tbl && tbl.tagName != "TABLE")
		tbl = tbl.parentNode;
	return tbl ? tbl.getAttribute(name) : "";
}
function ew_MouseOver(e, row) {
	row.className = (row.className + " " + ew_RowClass(row, "data-rowhighlightclass")).trim();
}
function ew_MouseOut(e, row) {
	row.className = row.className.replace(ew_RowClass(row, "data-rowhighlightclass"), "").trim();
}
function ew_Click(e, row) {
	var cls = ew_RowClass(row, "data-rowselectclass");
	if ((" " + row.className + " ").indexOf(" " + cls + " ") >= 0)
		row.className = row.className.replace(cls, "").trim();
	else
		row.className = (row.className + " " + cls).trim();
}

// Form checks
function ew_HasValue(elm) {
	if (elm.type == "checkbox" || elm.type == "radio")
		return elm.checked;
	if (elm.length && !elm.type) { // group of inputs
		for (var i = 0; i < elm.length; i++)
			if (ew_HasValue(elm[i])) return true;
		return false;
	}
	return elm.value != null && elm.value.replace(/^\s+|\s+$/g, "") != "";
}
function ew_CheckInteger(value) {
	return value == null || value == "" || /^[+-]?\d+$/.test(String(value).replace(/^\s+|\s+$/g, ""));
}
function ew_OnError(page, elm, msg) {
	alert(msg);
	if (elm.focus) elm.focus();
	return false;
}

// Text area shown read-only
function ew_ReadOnlyTextArea(id, width, height) {
	var elm = document.getElementById(id);
	if (!elm) return;
	elm.readOnly = true;
	elm.style.width = width + "px";
	elm.style.height = height + "px";
}
