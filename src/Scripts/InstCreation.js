// Interest payment on the deposit account pages: the server calls FnInterestPaymentEn() or
// FnInterestPaymentDi() when the entry fields are switched on or off. The fields are the controls
// whose id names interest payment, interest deviation, interest parameters or the payment mode
// (CBOPayModeID, CBOIntDev, TTNIntDevPerc, BTNintparam, ...), or the controls inside such an element.
var IntPayIdPattern = /IntPay|IntDe?v|PayMode|IntParam/i;

function FnInterestPaymentSet(enable) {
  var els = document.querySelectorAll('[id]'), i, j, ctls;
  for (i = 0; i < els.length; i++) {
    if (!IntPayIdPattern.test(els[i].id)) continue;
    ctls = /^(INPUT|SELECT|TEXTAREA|BUTTON)$/.test(els[i].tagName) ? [els[i]] :
      els[i].querySelectorAll('input, select, textarea, button');
    for (j = 0; j < ctls.length; j++) {
      if (ctls[j].type !== 'hidden') ctls[j].disabled = !enable;
    }
  }
}
function FnInterestPaymentEn() {
  FnInterestPaymentSet(true);
}
function FnInterestPaymentDi() {
  FnInterestPaymentSet(false);
}
