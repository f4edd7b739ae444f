// The site's client functions, called from the pages' attributes.

function openWin(url, width, height) {
  window.open(url, '_blank', 'width=' + width + ',height=' + height + ',resizable=yes,scrollbars=yes');
}

// Asks before a post-back; once confirmed, a second click does not post again.
var askedOnce = false;
function askOnce(question) {
  if (askedOnce) return false;
  askedOnce = confirm(question);
  return askedOnce;
}

// Asks only when the page's validators pass.
function askOnceValid(question) {
  if (typeof Page_ClientValidate == 'function' && !Page_ClientValidate()) return false;
  return askOnce(question);
}

// Copies the producer chosen in the list into the text box.
function PrzepiszProduc(listId, textId) {
  document.getElementById(textId).value = document.getElementById(listId).value;
}

// Row highlight: state 0 when the pointer enters the row, 1 when it leaves.
function trh(row, state) {
  if (state == 0) {
    row.oldClass = row.className;
    row.className = 'ROWHIGH';
  } else {
    row.className = row.oldClass || '';
  }
}

// Opens the search results for the filters that the search form's F_* globals point at.
function szukaj() {
  if (typeof Page_ClientValidate == 'function' && !Page_ClientValidate()) return;
  var f = { RO: F_RO, KA: F_KA, ST: F_ST, NU: F_NU, NA: F_NA, DZ: F_DZ, LO: F_LO, OP: F_OP, OS: F_OS, OE: F_OE, output: F_OUTPUT };
  var q = 'DA=' + (F_DA.checked ? 1 : 0) + '&LA=' + (F_LA.checked ? 1 : 0);
  for (var k in f) q += '&' + k + '=' + encodeURIComponent(f[k].value);
  window.open('search_query.aspx?' + q, '_blank');
}
