// The page's client script: typing in the date fields, paging of the grid and messages.

// Lets only digits be typed; control keys pass.
function NumbersOnly(e) {
    var key = e.which || e.keyCode;
    return key < 32 || (key >= 48 && key <= 57);
}

// Writes the date fields as dd/MM/yyyy while digits are typed.
function dateload() {
    $('input.TextMask').off('.mask').on('input.mask', function () {
        var digits = this.value.replace(/\D/g, '').substring(0, 8);
        this.value = digits.replace(/^(\d{2})(\d)/, '$1/$2').replace(/^(\d{2}\/\d{2})(\d)/, '$1/$2');
    });
}

// Shows the grid's rows a page at a time, with page links under the grid; the header row stays.
function setPageNation() {
    var size = 10, rows = $('#datTb tr').slice(1), pages = Math.ceil(rows.length / size);
    $('#pageNation').remove();
    if (pages < 2) return;
    var nav = $('<div id="pageNation"></div>').insertAfter($('#datTb').closest('table'));
    for (var i = 1; i <= pages; i++) nav.append('<a href="#" style="margin:0 4px">' + i + '</a>');
    function show(page) {
        rows.hide().slice(page * size, (page + 1) * size).show();
        nav.children().css('font-weight', 'normal').eq(page).css('font-weight', 'bold');
    }
    nav.on('click', 'a', function () { show($(this).index()); return false; });
    show(0);
}

function ShowError(title, text) {
    alert(title + ': ' + text);
}
