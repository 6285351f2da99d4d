// Client functions of the investigation status page (jQuery).

function ShowError(title, message) {
    var box = $('#divShowError');
    if (box.length == 0) {
        box = $("<div id='divShowError' style='color: #b00000; font-weight: bold; padding: 4px;'></div>").prependTo('body');
    }
    box.text(title + ': ' + message).show();
}

// Sub rows stay hidden until their group row is clicked.
function hideData() {
    $("#tblResults tr[data-rowsub='Yes']").hide();
}

function subRowsOf(groupRow) {
    return $(groupRow).closest('table').find("tr[data-rowsub='Yes']").filter(function () {
        return $(this).hasClass(groupRow.id);
    });
}

// The results the doctor has not viewed go to the top, each group with its sub rows.
function MoveUnReadRowsToTop() {
    var body = $('#tblResults > tbody');
    var unread = [];
    body.children("tr:not([data-rowsub])").each(function () {
        var rows = this.id ? $(this).add(subRowsOf(this)) : $(this);
        if (rows.find("input[id='chkViewed']").length > 0) {
            unread = unread.concat(rows.get());
        }
    });
    body.prepend(unread);
}

function queryValue(name) {
    var match = new RegExp('[?&]' + name + '=([^&#]*)', 'i').exec(location.search);
    return match ? decodeURIComponent(match[1].replace(/\+/g, ' ')) : '';
}

var remarksRow = null, denialUsed = false;

// A click on a box of another row takes that row's keys.
function selectRow(row) {
    remarksRow = row;
    denialUsed = false;
    var keys = ['BillSerial', 'PrSlNo', 'BmcCount', 'ProcCode', 'ProcCodeSub', 'Type'];
    for (var i = 0; i < keys.length; i++) {
        $('#hdn' + keys[i] + 'Mast').val($(row).find("input[id='hdn" + keys[i] + "']").val());
    }
    $('#hdnScanNog').val($(row).find("input[id='hdnScanNo']").val());
}

function showRemarks() {
    var viewed = $(remarksRow).find("input[id='chkViewed']").is(':checked');
    var informed = $(remarksRow).find("input[id='chkInformed']").is(':checked');
    $('#trDoctorView').toggle(viewed);
    $('#trInform').toggle(informed);
    $('#trDenial').toggle(denialUsed);
    $('#trSaveRemarks').toggle(viewed || informed || denialUsed);
}

function saveRemarks() {
    var row = $(remarksRow);
    var paramData = {
        type: $('#hdnTypeMast').val(),
        billSerial: $('#hdnBillSerialMast').val(),
        bmcCount: $('#hdnBmcCountMast').val(),
        procCode: $('#hdnProcCodeMast').val(),
        procCodeSub: $('#hdnProcCodeSubMast').val(),
        prSlno: $('#hdnPrSlNoMast').val(),
        scanNo: $('#hdnScanNog').val(),
        view: row.find("input[id='chkViewed']").is(':checked') ? 'Y' : 'N',
        viewRemarks: $('#txtDoctorViewRem').val(),
        inform: row.find("input[id='chkInformed']").is(':checked') ? 'Y' : 'N',
        informRemarks: $('#txtPatientInformRem').val(),
        Denial: denialUsed ? 'Y' : 'N',
        Denialchk: row.find("input[id='chkdenial']").is(':checked') ? 'Y' : 'N',
        DenialRemarks: $('#txtDenailRemarks').val(),
        ViewedDocode: queryValue('DoCode'),
        VscSlno: row.find("input[id='hdnVSCSLNO']").val(),
        IpNo: row.find("input[id='hdnIPNO']").val()
    };
    $.ajax({
        type: 'POST',
        url: location.pathname + '/SaveRemarks',
        contentType: 'application/json; charset=utf-8',
        dataType: 'json',
        data: JSON.stringify({ paramData: paramData }),
        success: function (result) {
            if (result.d != 1) {
                ShowError('Error', 'Failed to save remarks');
                return;
            }
            remarksRow = null;
            $('#txtDoctorViewRem, #txtPatientInformRem, #txtDenailRemarks').val('');
            $('#trDoctorView, #trInform, #trDenial, #trSaveRemarks').hide();
            $('#btnSearch').click();
        },
        error: function () {
            ShowError('Error', 'Failed to save remarks');
        }
    });
}

$(document).on('click', '#divItemSelection tr[id], #divPendingItemList tr[id]', function (e) {
    if (!$(e.target).is('input')) {
        subRowsOf(this).toggle();
    }
});

$(document).on('click', "#tblResults input[id='chkViewed'], #tblResults input[id='chkInformed'], #tblResults input[id='chkdenial']", function () {
    var row = $(this).closest('tr')[0];
    if (remarksRow != row) selectRow(row);
    if (this.id == 'chkdenial') denialUsed = true;
    showRemarks();
});

$(document).on('click', '#btnPendingListDropDown', function () {
    $('#divPendingItemList').toggle();
});

$(document).on('click', '#btnSearch', function () {
    $('#divShowError').hide();
});

$(document).ready(function () {
    $('#trDenial').after("<tr id='trSaveRemarks' style='display: none;'><td></td><td><input type='button' id='btnSaveRemarks' class='NewButton' value='Save' /></td></tr>");
    $('#btnSaveRemarks').click(saveRemarks);
});
