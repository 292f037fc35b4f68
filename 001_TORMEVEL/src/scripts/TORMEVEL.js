// Client scripts the TORMEVEL pages call.

// Login button: post back only when a user name has been typed.
function fSubmit() {
  var objUser = document.getElementById('txtUserName');
  return objUser !== null && objUser.value.replace(/\s/g, '') !== '';
}

// Login form key handler: Enter logs in, as the login button does.
function KSPlus_ButtonPress() {
  var objEvent = window.event;
  if (objEvent && objEvent.keyCode === 13) {
    objEvent.preventDefault();
    if (fSubmit()) { document.getElementById('btnLogin').click(); }
  }
}

// Error page: close the window the error was shown in.
function jsCloseK1Window(strWindowID) {
  window.close();
}

// An element of a user control, found by the end of its client ID.
function findControl(strID) {
  return document.getElementById(strID) || document.querySelector('[id$="' + strID + '"]');
}

function showPanel(strID) { findControl(strID).style.display = 'block'; }
function hidePanel(strID) { findControl(strID).style.display = 'none'; }

// Message box: an alert (OK only) when no yes or no script is given, otherwise a question whose
// answer runs its script and posts back.
var g_arrMessageBoxScripts = {};
function showMessageBox(strText, strYesFunc, strUnused, strNoFunc) {
  g_arrMessageBoxScripts = { btnYesOK: strYesFunc, btnNo: strNoFunc };
  findControl('txtMessageBox').value = strText;
  findControl('btnNo').style.display = (strYesFunc === '' && strNoFunc === '') ? 'none' : '';
  showPanel('panMessageBox');
}
function hideMessageBox() { hidePanel('panMessageBox'); }
function doHideMessageBoxAndPostBack(strButtonID) {
  var strScript = g_arrMessageBoxScripts[strButtonID] || '';
  hideMessageBox();
  if (strScript === '') { return false; }
  eval(strScript);
  return true;
}

// Two-option popup: the captions of the two radio buttons, then the popup.
function showRadioControl(strID1, strCaption1, strID2, strCaption2) {
  document.querySelector('label[for="' + strID1 + '"]').textContent = strCaption1;
  document.querySelector('label[for="' + strID2 + '"]').textContent = strCaption2;
  showPanel('panRadioControl');
}
function hideRadioControl() { hidePanel('panRadioControl'); }

// Top bar: the back buttons light up under the pointer.
function BackPageOver() { findControl('btnPrevPage').style.opacity = 0.7; }
function BackPageOut() { findControl('btnPrevPage').style.opacity = 1; }
function BackObjOver() { findControl('btnPrevObj').style.opacity = 0.7; }
function BackObjOut() { findControl('btnPrevObj').style.opacity = 1; }
