// Client script of the admin pages: sorting by a list's header, and row highlighting with the
// classes that the list's table names in its data-rowhighlightclass and data-rowselectclass.
function ew_Sort(e, url, type) {
	window.location = url;
}

function ew_RowClass(row, attr) {
	return row.closest("table").getAttribute(attr);
}

function ew_MouseOver(e, row) {
	row.classList.add(ew_RowClass(row, "data-rowhighlightclass"));
}

function ew_MouseOut(e, row) {
	row.classList.remove(ew_RowClass(row, "data-rowhighlightclass"));
}

function ew_Click(e, row) {
	row.classList.toggle(ew_RowClass(row, "data-rowselectclass"));
}
