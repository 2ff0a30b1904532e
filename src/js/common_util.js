// Client scripts of the Radiology pages, on jQuery, jQuery UI and DataTables (loaded by RadiologyMaster.master).

// A server control by the id in the markup: ASP.NET prefixes its client id with its containers'.
function field(id) {
    return $('[id$=_' + id + ']');
}

function DateFunction() {
    field('txtFromDate').add(field('txtToDate')).datepicker({ dateFormat: 'dd/mm/yy' });
}

// Look-up lists: each box, the page method's Type for it, and the hidden field that takes the chosen code.
var lookups = {
    txtTest: { type: 'Test', code: 'hdnTest' },
    txtProGroup: { type: 'Progroup', code: 'hdnProGroup' },
    txtCategory: { type: 'ProCategory', code: 'hdncatcode' },
    txtAssignedDr: { type: 'Radiologist', code: 'hdnAssignedDr' }
};

function lookupList() {
    var list = $('#divLookup');
    if (!list.length) {
        list = $('<div id="divLookup"></div>').css({ position: 'absolute', zIndex: 1000, background: '#fff', border: '1px solid #999' }).appendTo('body');
    }
    return list;
}

$(document).on('input', Object.keys(lookups).map(function (id) { return 'input[id$=_' + id + ']'; }).join(','), function () {
    var box = $(this), filter = box.val();
    PageMethods.LoadAjax({ Type: lookups[this.id.split('_').pop()].type, sFilter: filter }, function (html) {
        // "0" is the page method's answer when the list could not be loaded.
        if (html === '0') {
            html = "<span style='color:red'>Error on loading list</span>";
        }
        // An answer to older text, or for a box that a postback has since replaced, is not shown.
        if (box.val() === filter && document.body.contains(box[0])) {
            lookupList().html(html).css({ left: box.offset().left, top: box.offset().top + box.outerHeight() }).show();
        }
    });
});

function insertLookup(box, description, code) {
    field(box).val(description);
    field(lookups[box].code).val(code);
    lookupList().hide();
}

function InsertProc(description, code) {
    insertLookup('txtTest', description, code);
}

function InsertProGroup(description, code) {
    insertLookup('txtProGroup', description, code);
}

function InsertProCategory(description, code) {
    insertLookup('txtCategory', description, code);
}

function InsertRadiologist(description, code) {
    insertLookup('txtAssignedDr', description, code);
}

function SetDatatable() {
    var table = $('table.TBLBilldetails');
    if (!table.children('thead').length) {
        $('<thead></thead>').append(table.find('tr').first()).prependTo(table);
    }
    table.DataTable();
}

function ShowError(title, message) {
    $('<div></div>').text(message).dialog({ title: title, modal: true });
}

function ChangeActive() {
    $('.Menu a').filter(function () { return this.pathname === location.pathname; }).addClass('active');
}

function GetNumber(input, length) {
    input.value = input.value.replace(/\D/g, '').substring(0, length);
}

function GetBillNumber(input) {
    GetNumber(input, input.maxLength);
}

function NumbersOnly(event) {
    var key = event.which || event.keyCode;
    return key < 32 || (key >= 48 && key <= 57);
}

$(DateFunction);
