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
