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

// Record mask: before the post every mandatory field (client ID of its control, caption) needs a
// value, and the page's validators must pass.
function checkMandatoryFields(arrFields) {
  for (var i = 0; i < arrFields.length; i++) {
    var arrInputs = document.querySelectorAll('[id^="' + arrFields[i][0] + '_"]'), blnFilled = false;
    for (var j = 0; j < arrInputs.length; j++) {
      var objInput = arrInputs[j];
      if (objInput.type === 'radio' ? objInput.checked : (objInput.type !== 'hidden' && objInput.value && objInput.value.replace(/\s/g, '') !== '')) { blnFilled = true; }
    }
    if (!blnFilled) { showMessageBox(arrFields[i][1] + ' must be filled in.', '', '', ''); return false; }
  }
  return typeof Page_ClientValidate !== 'function' || Page_ClientValidate();
}

// Record mask calendar (panCalendar): a month of day buttons; OK writes day/month/year into the
// field's text box.
var g_objCalendar = { target: null, month: null, selected: null };
function showCalendar(strTargetID) {
  var arrParts = document.getElementById(strTargetID).value.split('/');
  g_objCalendar.target = strTargetID;
  g_objCalendar.selected = arrParts.length === 3 ? new Date(arrParts[2], arrParts[1] - 1, arrParts[0]) : new Date();
  if (isNaN(g_objCalendar.selected)) { g_objCalendar.selected = new Date(); }
  g_objCalendar.month = new Date(g_objCalendar.selected.getFullYear(), g_objCalendar.selected.getMonth(), 1);
  drawCalendar();
  showPanel('panCalendar');
}
function moveCalendar(intMonths) {
  g_objCalendar.month.setMonth(g_objCalendar.month.getMonth() + intMonths);
  drawCalendar();
}
function drawCalendar() {
  var dtMonth = g_objCalendar.month, dtSelected = g_objCalendar.selected;
  var intOffset = dtMonth.getDay(), intDays = new Date(dtMonth.getFullYear(), dtMonth.getMonth() + 1, 0).getDate();
  findControl('lblMonth').textContent = g_arrMonths[dtMonth.getMonth()] + ' ' + dtMonth.getFullYear();
  for (var i = 1; i <= 42; i++) {
    var objButton = document.getElementById('btnCalDay' + i), intDay = i - intOffset;
    objButton.value = (intDay >= 1 && intDay <= intDays) ? intDay : '';
    objButton.style.visibility = objButton.value === '' ? 'hidden' : 'visible';
    objButton.style.fontWeight = (dtSelected.getFullYear() === dtMonth.getFullYear() && dtSelected.getMonth() === dtMonth.getMonth() && dtSelected.getDate() === intDay) ? 'bold' : 'normal';
  }
}
function pickCalendarDay(objButton) {
  g_objCalendar.selected = new Date(g_objCalendar.month.getFullYear(), g_objCalendar.month.getMonth(), objButton.value);
  drawCalendar();
}
function closeCalendar(blnOK) {
  var dtDate = g_objCalendar.selected;
  function pad(intValue) { return (intValue < 10 ? '0' : '') + intValue; }
  if (blnOK) { document.getElementById(g_objCalendar.target).value = pad(dtDate.getDate()) + '/' + pad(dtDate.getMonth() + 1) + '/' + dtDate.getFullYear(); }
  hidePanel('panCalendar');
  return false;
}

// Many-to-many links (ucLinkTable): the selection button and the rows' view buttons post back.
function NewSelectTableLink(strLinkName, strKey, strField, strReadOnly, strMode) { return true; }
function ViewTableLink(strLinkName, strField, strMode, strLevel) { return true; }
var TableLinkDialog = { ReadOnly: function (strMessage) { showMessageBox(strMessage, '', '', ''); } };
