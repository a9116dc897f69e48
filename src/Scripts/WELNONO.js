// The browser side of every screen: the toolbar, message boxes, the task flags the OM layer sends,
// navigation, numeric entry and a showModalDialog stand-in. The server code emits calls to these
// functions in startup scripts; each needs only the hidden fields and buttons of the page markup.

// ---- small helpers
function fnEl(id) {
  return id ? document.getElementById(id) : null;
}
function fnGetVal(id) {
  var e = fnEl(id);
  return e ? String(e.value || '').trim() : '';
}
function fnSetVal(id, value) {
  var e = fnEl(id);
  if (e) e.value = value;
}
function fnClick(id) {
  var e = fnEl(id);
  if (e) e.click();
  return !!e;
}
// Runs fn once the page has loaded, so message boxes do not appear over a half-drawn page.
function fnWhenLoaded(fn) {
  if (document.readyState === 'complete') window.setTimeout(fn, 0);
  else window.addEventListener('load', function () { window.setTimeout(fn, 0); });
}

// ---- toolbar: one button per letter of the access rights (4th part of HdnPageQryStrVal: MID|SCR|MPT|ACR)
var objTB = {
  letters: 'NMDCFARGUHVEZLP',
  captions: {
    N: 'Add', M: 'Modify', D: 'Delete', C: 'Confirm', F: 'Draft', A: 'Approve', R: 'Reject',
    G: 'Get draft', U: 'Get unauthorised', H: 'History', V: 'View', E: 'Execute', Z: 'Cancel',
    L: 'Clear', P: 'Print'
  },
  scrType: '',
  fnRights: function () {
    return (fnGetVal('HdnPageQryStrVal').split('|')[3] || '').toUpperCase();
  },
  Build: function (scrType) {
    var div = fnEl('divToolBar'), acr = this.fnRights(), i, l, btn;
    if (!div) return;
    this.scrType = scrType || '';
    div.innerHTML = '';
    for (i = 0; i < this.letters.length; i++) {
      l = this.letters.charAt(i);
      if (acr.indexOf(l) < 0) continue;
      btn = document.createElement('input');
      btn.type = 'button';
      btn.id = 'TB' + l;
      btn.value = this.captions[l];
      btn.title = l;
      btn.className = 'tbButton';
      btn.onclick = this.fnOnClick(l);
      div.appendChild(btn);
    }
    this.fnChangeTBBtn(scrType);
  },
  // Marks the button of the current action (hidden ToolTxt).
  fnChangeTBBtn: function (scrType) {
    var div = fnEl('divToolBar'), cur = fnGetVal('ToolTxt'), btns, i;
    if (!div) return;
    btns = div.getElementsByTagName('input');
    for (i = 0; i < btns.length; i++) {
      btns[i].className = btns[i].title === cur ? 'tbButton tbCurrent' : 'tbButton';
      btns[i].style.fontWeight = btns[i].title === cur ? 'bold' : '';
    }
  },
  fnOnClick: function (letter) {
    return function () { objTB.fnClick(letter); };
  },
  // G, H and U go through btnGHUHidden when the page has it. Pressing the letter that is already
  // current sends "1" in HdnErrMsgvalue, which the pages answer by going back to "Z".
  fnClick: function (letter) {
    var old = fnGetVal('ToolTxt'), btn = 'btnToolHidden';
    fnSetVal('PrevToolTxt', old);
    fnSetVal('ToolTxt', letter);
    if ('GHU'.indexOf(letter) >= 0 && fnEl('btnGHUHidden')) {
      fnSetVal('HdnErrMsgvalue', old === letter ? '1' : '');
      btn = 'btnGHUHidden';
    }
    fnOnProcessStart();
    fnClick(btn);
  }
};

// After a toolbar action that ended with a PROCESS message: redraw the toolbar for the new state.
function FnAfterTBaction(scrType) {
  objTB.Build(scrType);
  objTB.fnChangeTBBtn(scrType);
}

// ---- messages: xml is an <ERRMSG> document (upper-cased by the server) holding MSGVALUE elements.
function fnMsgTexts(xml) {
  var texts = [], re = /<MSGVALUE[^>]*>([\s\S]*?)<\/MSGVALUE>/gi, m, t;
  xml = String(xml || '');
  while ((m = re.exec(xml)) !== null) {
    t = fnXmlText(m[1]);
    if (t) texts.push(t);
  }
  if (!texts.length) {
    t = fnXmlText(xml.replace(/<MSGBOXSET[^>]*>[\s\S]*?<\/MSGBOXSET>/gi, ''));
    if (t) texts.push(t);
  }
  return texts;
}
function fnXmlText(s) {
  return String(s).replace(/<[^>]*>/g, ' ')
    .replace(/&#x([0-9a-f]+);/gi, function (a, h) { return String.fromCharCode(parseInt(h, 16)); })
    .replace(/&#([0-9]+);/g, function (a, d) { return String.fromCharCode(parseInt(d, 10)); })
    .replace(/&lt;/gi, '<').replace(/&gt;/gi, '>').replace(/&quot;/gi, '"').replace(/&apos;/gi, "'")
    .replace(/&amp;/gi, '&').replace(/\s+/g, ' ').trim();
}

// A yes/no box answers "Y" or "N", an ok box "O", in HdnErrMsgvalue; btnHdnErrMsg then posts the
// answer (the pages replay a BREXCEPTIONS action on "Y", cancel on "N", go up after an init error).
function FnDispMsg(xml, a, b, btnType, title, modal, defFocus, defEvent, extraText) {
  var texts = fnMsgTexts(xml), msg, yesno = String(btnType || '').toLowerCase() === 'yesno';
  if (extraText) texts.push(String(extraText));
  msg = texts.join('\n');
  var lbl = fnEl('msgvalue');
  if (lbl) lbl.textContent = msg;
  fnOnProcessEnd();
  fnWhenLoaded(function () {
    var answer = 'O';
    if (yesno) answer = window.confirm(msg) ? 'Y' : 'N';
    else window.alert(msg);
    fnSetVal('HdnErrMsgvalue', answer);
    if (fnEl('btnHdnErrMsg')) {
      fnOnProcessStart();
      fnClick('btnHdnErrMsg');
    }
  });
}

// ---- navigation
function FnLinkUp(url) {
  if (url) window.location.href = url;
}
function FnSessionEnded() {
  window.location.href = '/UI_login.aspx';
}
// Opens a child screen; the arguments come from HDNCommon split on "|": url[, target[, features]].
function FnOpenWindow(url, target, features) {
  if (url) window.open(url, target || '_self', features || '');
}

// ---- busy indicator
function fnOnProcessStart() {
  if (document.body) document.body.style.cursor = 'wait';
}
function fnOnProcessEnd() {
  if (document.body) document.body.style.cursor = '';
}

// ---- tasks sent by the OM layer (evTaskName): a page may add handlers, e.g. objTasks['Show Grid'] = function () {...}
var objTasks = {};
function FnExecuteTasks(taskName) {
  if (typeof objTasks[taskName] === 'function') objTasks[taskName]();
}

// Flags come lower-cased: y/yes/true/1 or n/no/false/0; an empty flag leaves the property alone.
function fnFlag(v) {
  v = String(v || '').toLowerCase();
  if (v === 'y' || v === 'yes' || v === 'true' || v === '1') return true;
  if (v === 'n' || v === 'no' || v === 'false' || v === '0') return false;
  return null;
}
// The form controls of an element: itself, or those inside it (a CheckBoxList renders a table).
function fnControls(el) {
  if (/^(INPUT|SELECT|TEXTAREA|BUTTON)$/.test(el.tagName)) return [el];
  return Array.prototype.slice.call(el.querySelectorAll('input, select, textarea, button'));
}
function fnClearCtl(c) {
  if (c.type === 'checkbox' || c.type === 'radio') c.checked = false;
  else if (c.tagName === 'SELECT') c.selectedIndex = c.options.length ? 0 : -1;
  else if (c.type !== 'button' && c.type !== 'submit') c.value = '';
}
function FnTaskGroupsProp(ctlId, enable, visible, readOnly, rowHide, clearCtl) {
  var els = [fnEl(ctlId), fnEl(ctlId + '_TEXT')], en = fnFlag(enable), vis = fnFlag(visible),
    ro = fnFlag(readOnly), hide = fnFlag(rowHide), clr = fnFlag(clearCtl), i, j, ctls, row;
  for (i = 0; i < els.length; i++) {
    if (!els[i]) continue;
    ctls = fnControls(els[i]);
    for (j = 0; j < ctls.length; j++) {
      if (en !== null) ctls[j].disabled = !en;
      if (ro !== null) ctls[j].readOnly = ro;
      if (clr === true) fnClearCtl(ctls[j]);
    }
    if (vis !== null) els[i].style.display = vis ? '' : 'none';
    row = els[i].closest ? els[i].closest('tr') : null;
    if (hide !== null && row) row.style.display = hide ? 'none' : '';
  }
}

// ---- numeric entry (the ledger rows built by the web service)
function fnOnFocusTTBsn(ctl, e) {
  if (!ctl.readOnly) ctl.select();
}
function fnOnLostFocus(ctl, type, e) {
  ctl.value = String(ctl.value).trim();
}
// Lets through digits, one dot when decimals are allowed, and one leading minus.
function fnNumkeypress(ctl, decimals, a, max, b, e) {
  var ch = String.fromCharCode(e.which || e.keyCode), v = String(ctl.value);
  if (e.ctrlKey || e.metaKey || (e.which || e.keyCode) < 32) return true;
  if (/[0-9]/.test(ch)) return true;
  if (ch === '.' && decimals > 0 && v.indexOf('.') < 0) return true;
  if (ch === '-' && v.indexOf('-') < 0 && (ctl.selectionStart || 0) === 0) return true;
  e.preventDefault();
  return false;
}
// Drops whatever is not a digit, dot or minus (for pasted text).
function fnNumonly(ctl, type, e) {
  var v = String(ctl.value), clean = v.replace(/[^0-9.\-]/g, '');
  if (clean !== v) ctl.value = clean;
}

// ---- showModalDialog stand-in: opens url in a window and calls callback(value) when that window
// sets window.returnValue and closes, or calls window.opener.FnDialogReturn(value). It returns
// args at once (browsers cannot block), so callers must use the callback for the answer.
var objDialog = null;
function fnDialogFeatures(features) {
  var w = /dialogWidth\s*:\s*(\d+)/i.exec(features || ''), h = /dialogHeight\s*:\s*(\d+)/i.exec(features || '');
  return 'width=' + (w ? w[1] : 600) + ',height=' + (h ? h[1] : 400) + ',resizable=yes,scrollbars=yes';
}
window.showModalDialog = function (url, args, features, callback) {
  var dlg = { args: args, callback: callback, value: undefined, done: false };
  objDialog = dlg;
  dlg.win = window.open(url, 'WELNONODialog', fnDialogFeatures(features));
  dlg.timer = window.setInterval(function () { fnWatchDialog(dlg); }, 300);
  return args || {};
};
function fnWatchDialog(dlg) {
  var win = dlg.win;
  if (!win || win.closed) {
    fnDialogDone(dlg, dlg.value);
    return;
  }
  try {
    if (win.returnValue !== undefined) dlg.value = win.returnValue;
    if (win.dialogArguments === undefined) win.dialogArguments = dlg.args;
    if (!win.WELNONOWatched && win.location.href !== 'about:blank' && win.document.readyState === 'complete') {
      win.WELNONOWatched = true;
      win.addEventListener('pagehide', function () {
        if (win.returnValue !== undefined) dlg.value = win.returnValue;
      });
    }
  } catch (ex) { } // a page of another origin cannot be watched
}
function fnDialogDone(dlg, value) {
  if (dlg.done) return;
  dlg.done = true;
  window.clearInterval(dlg.timer);
  if (value !== undefined && value !== null && typeof dlg.callback === 'function') dlg.callback(value);
}
function FnDialogReturn(value) {
  if (objDialog) fnDialogDone(objDialog, value);
}
function FnDialogArgs() {
  return objDialog ? objDialog.args : undefined;
}
// Inside a dialog opened by the stand-in: window.dialogArguments as the old browsers gave it.
try {
  if (window.opener && window.opener.FnDialogArgs && window.dialogArguments === undefined) {
    window.dialogArguments = window.opener.FnDialogArgs();
  }
} catch (ex) { }

// ---- on load: draw the toolbar if no startup script did, Enter in the GetIt box posts btnGetIt.
document.addEventListener('DOMContentLoaded', function () {
  var div = fnEl('divToolBar'), getIt = fnEl('txtGetIt');
  if (div && !div.hasChildNodes()) objTB.Build(fnGetVal('HdnScrType'));
  if (getIt) {
    getIt.addEventListener('keydown', function (e) {
      if (e.key === 'Enter') {
        e.preventDefault();
        fnClick('btnGetIt');
      }
    });
  }
});
