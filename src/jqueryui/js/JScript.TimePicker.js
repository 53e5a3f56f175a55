// Script of the page "Sterilization Item Add And Start": messages, key filters, the date and time pickers,
// the delete confirmation and the lookups that fill the hidden code fields the server reads.

function ShowError(type, message) {
    $('<div></div>').text(message).dialog({
        title: type, modal: true,
        buttons: { OK: function () { $(this).dialog('close'); } },
        close: function () { $(this).dialog('destroy').remove(); }
    });
}

// Digits, the decimal point and control keys.
function NumbersOnly(e) {
    var key = e.which || e.keyCode;
    return key < 32 || key === 46 || (key >= 48 && key <= 57);
}

// Letters, digits, space, - / . ( ) and control keys.
function ValidAlphabet(e) {
    var key = e.which || e.keyCode;
    return key < 32 || /[A-Za-z0-9 \-\/.()]/.test(String.fromCharCode(key));
}

// The server reads every date box as dd/MM/yyyy, whatever format the markup passes.
function NewCal(id, format) {
    $('#' + id).datepicker({ dateFormat: 'dd/mm/yy' }).datepicker('show');
}

function NewCalexp(id, format) {
    NewCal(id, format);
}

function activateSearch() {
    enables();
}

function confirmdelete() {
    $('#divcancel').dialog({
        title: 'Delete', modal: true,
        buttons: {
            Yes: function () { $(this).dialog('close'); $('#hdncancel').val('Y'); $('#btndelete').click(); },
            No: function () { $(this).dialog('close'); $('#hdncancel').val('N'); $('#btndelete').click(); }
        },
        close: function () { $(this).dialog('destroy'); }
    });
}

// A box of the repeater's entry row, its last row; Mono ids end with the control's id.
function entry(id) {
    return $('input[id$=' + id + ']').last();
}

// An autocomplete on the box over Lookup.ashx; pick gets the chosen row.
function lookup(box, kind, pick) {
    box.autocomplete({
        minLength: 1,
        source: function (request, response) {
            $.getJSON('Lookup.ashx', { kind: kind, text: request.term, item: entry('txtITEMhideList').val() }, function (rows) {
                response($.map(rows, function (row) {
                    var label = row.stock === undefined ? row.name : row.name + ' (stock ' + row.stock + ', expiry ' + row.expiry + ')';
                    return $.extend({ label: label, value: row.name }, row);
                }));
            });
        },
        select: function (event, ui) { pick(ui.item); }
    });
}

// The time pickers and the lookups; ASP.NET AJAX calls pageLoad on the first load and after every
// partial postback, which renders the boxes anew.
function Drawpicker() {
    $('#txtTimeSlot, #txtTimeSlotSearch').timepicker({ timeFormat: 'hh:mm TT' });
    lookup($('#txtProcessedBy'), 'operator', function (row) {
        $('#txtProcessedByActiveList').val(row.name);
        $('#txtProcessedByHideList').val(row.code);
    });
    lookup(entry('txtITEMS'), 'item', function (row) {
        entry('txtITEMactiveList').val(row.name);
        entry('txtITEMhideList').val(row.code);
    });
    lookup(entry('txtBatchDesc'), 'batch', function (row) {
        entry('hidBatchCode').val(row.code);
        entry('hidBatchDesc').val(row.name);
        entry('hidExpDate').val(row.expiry);
        entry('hidBQty').val(row.stock);
    });
}

function pageLoad() {
    Drawpicker();
}
