// Client script the admin pages call: page objects, header sort links, row highlight/select.
function ew_Page(name) {
	this.Name = name;
}

function ew_Sort(e, url, type) {
	window.location = url;
}

function ew_RowTable(row) {
	var t = row.parentNode;
	while (t && t.tagName != "TABLE")
		t = t.parentNode;
	return t;
}

function ew_MouseOver(e, row) {
	var c = ew_RowTable(row).getAttribute("data-rowhighlightclass");
	if (c) row.classList.add(c);
}

function ew_MouseOut(e, row) {
	var c = ew_RowTable(row).getAttribute("data-rowhighlightclass");
	if (c) row.classList.remove(c);
}

function ew_Click(e, row) {
	var c = ew_RowTable(row).getAttribute("data-rowselectclass");
	if (c) row.classList.toggle(c);
}
