// The Investigation Order page's own functions: those that the page and the scripts of its code-behind call.

function ShowError(title, text) {
    $('<div></div>').text(text).dialog({
        title: title,
        modal: true,
        buttons: { OK: function () { $(this).dialog('close'); } },
        close: function () { $(this).dialog('destroy').remove(); }
    });
}

// The two date fields are read-only: the date picker is the way to change them.
function calender() {
    $('#txtFDate, #txtTDate').datepicker({ dateFormat: 'dd/mm/yy' });
}

function scrolltbl() {
    $('#outergrdInvestigation').css({ 'max-height': '70vh', 'overflow-y': 'auto' });
}

function NumbersOnly(e) {
    var key = e.which || e.keyCode;
    return key < 32 || (key >= 48 && key <= 57);
}

function ValidAlphabet(e) {
    var key = e.which || e.keyCode;
    return key < 32 || /[A-Za-z0-9]/.test(String.fromCharCode(key));
}

// On a plain load, Page_Load's FillCombo fills the doctor list and the Search that it starts fills
// the order list: neither is loaded here a second time.
function loadDoctors() {
}

function loadInverstigationOrderList() {
}
