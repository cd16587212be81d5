/* The lab result page's client behaviours. The page's pageLoad, run after every load and partial update,
   calls InitPage; the events below are bound once on the document, so they outlast the partial updates. */
var pageReady = false;

function InitPage(today) {
    if (!pageReady) {
        Sys.WebForms.PageRequestManager.getInstance().add_initializeRequest(OnInitializeRequest);
        pageReady = true;
    }
    $('#TxtFromDate,#TxttoDate').each(function () {
        if (!this.value) this.value = today;
    }).datetimepicker({ timepicker: false, format: 'd/m/Y' });
    SetDates();
}

// Each postback clears the last message. Mono's AJAX postback sends disabled boxes too (so the locked
// patient ID goes with it), but the dates go to the server only while Date wise is ticked: else they go
// empty, since the server keeps a box's last value when it is not sent.
function OnInitializeRequest(sender, args) {
    $('#divErrorMessage').empty();
    if (!$('#chkDatewise').prop('checked')) {
        var request = args.get_request();
        request.set_body(request.get_body().replace(/&(TxtFromDate|TxttoDate)=[^&]*/g, '&$1='));
    }
}

// The dates can be picked only while Date wise is ticked.
function SetDates() {
    $('#TxtFromDate,#TxttoDate').prop('disabled', !$('#chkDatewise').prop('checked'));
}

// With Pt_No in the address the page loads that patient's results by itself, on its first load only.
function LoadResultsOnce(args) {
    if (!args.get_isPartialLoad()) __doPostBack('BtnShow', '');
}

function ShowError(title, message) {
    $('#divErrorMessage').text(title + ': ' + message);
}

function ShowChart(pdCodeSub, desc) {
    var dated = $('#chkDatewise').prop('checked');
    $.ajax({
        type: 'POST', url: 'LabResultTreeView.aspx/LabResultChart', contentType: 'application/json; charset=utf-8', dataType: 'json',
        data: JSON.stringify({ paramData: { pt_no: $('#txtPatientID').val(), FromDate: dated ? $('#TxtFromDate').val() : '', ToDate: dated ? $('#TxttoDate').val() : '', PdCodesub: pdCodeSub, Desc: desc } }),
        success: function (result) {
            $('#DivMainPage').hide();
            $('#divChart').show();
            new FusionCharts({ type: 'msline', renderAt: 'divChart', width: '100%', height: '400', dataFormat: 'xml', dataSource: result.d }).render();
        }
    });
}

$(document).on('change', '#chkDatewise', SetDates);

$(document).on('click', '#divData .ClsExpand', function () {
    $(this).parent().siblings('ul').toggle();
});

$(document).on('input', '#txtSearch', function () {
    var text = this.value.toLowerCase();
    $('#divData .MenuThird > li').each(function () {
        $(this).toggle($(this).text().toLowerCase().indexOf(text) >= 0);
    });
});

$(document).on('click', '#divData .MenuThird > li', function () {
    var li = $(this);
    $('#divData .MenuThird > li').removeClass('Selected');
    li.addClass('Selected');
    $('#hdnPdcode').val(li.attr('data-pdcode') || '');
    $('#hdnPdcodeSub').val(li.attr('data-pdcodesub') || '');
    $('#hdnScanPdcode').val(li.attr('data-scanpdcode') || '');
    if (li.is('[data-pdcodesub]')) {
        ShowChart(li.attr('data-pdcodesub'), $.trim(li.text()));
    } else {
        $('#divChart').hide();
        $('#DivMainPage').show().find('iframe').attr('src', li.attr('data-url'));
    }
});

$(document).on('click', '#DivRightCloseButton', function () {
    $('#divColumnRight').hide();
    $('#DivMainPage,#divChart').css('width', '80%');
});

$(document).on('click', '#btnPrint', function () {
    window.print();
});
