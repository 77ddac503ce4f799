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

// A row's print icons open the report viewer for that row's order, or for its future-date orders; closing it
// comes back to the list as the filter shows it.
$(document).on('click', '.Investigaton, .FutureInvestigaton', function () {
    var row = $(this).closest('tr');
    var report = {
        files: '/EMR_Reports/CRMRptDesc/PrintModuleMapping.repx',
        DO_CODE: row.find('[id*=hidDoCode]').val(),
        PRC_MHCODE: row.find('[id*=hidMHCODE]').val(),
        PT_NO: row.find('[id*=hidPTNO]').val(),
        PRD_ORDERED_DATE: row.find('[id*=hidOrderDate]').val(),
        FUTUREREQ: $(this).hasClass('FutureInvestigaton') ? 'Y' : 'N'
    };
    $('#CallingPageDiv').attr('src', 'IframeForms/ReportViewer/report_viewer.aspx?' + $.param(report)).show().dialog({
        title: 'Investigation Orders',
        width: 950,
        height: 700,
        modal: true,
        close: function () {
            $('#CallingPageDiv').attr('src', '../blank.htm').hide();
            self.location.href = 'InvestigationOrder.aspx?' + $.param({
                from: 'Print', FDATE: $('#txtFDate').val(), EDATE: $('#txtTDate').val(),
                PT_NO: $('#txtPatNo').val(), DO_CODE: $('#cmbDoctor').val()
            });
        }
    }).css('width', '100%');
});
