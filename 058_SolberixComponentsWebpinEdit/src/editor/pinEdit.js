// pinEdit editor script: the functions that the pinEdit control's page script calls on the editor frame.
// On load the frame hands itself to the page (editOnEditorLoadedIntern), which writes the text from the
// control's data field; on submit the page copies editGet...() into the hidden state field.
var editArea;
function editInit() {
  editArea = document.getElementById('editArea');
  if (parent && parent !== window && parent.editOnEditorLoadedIntern) parent.editOnEditorLoadedIntern(window, window.name);
}
function editWrite(html) { editArea.innerHTML = html.replace(/###TEXTAREA###/g, '</textarea>'); }
function editGetBodyHtml() { return editArea.innerHTML; }
function editGetHtml() { return '<html><body>' + editGetBodyHtml() + '</body></html>'; }
function editGetXHtmlBody() { return new XMLSerializer().serializeToString(editArea).replace(/^<div[^>]*>|<\/div>$/g, ''); }
function editGetXHtml() { return '<html><body>' + editGetXHtmlBody() + '</body></html>'; }
function editGetHtmlRel() { return editGetHtml(); }
function editGetBodyHtmlRel() { return editGetBodyHtml(); }
function editGetText() { return editArea.innerText; }
function __editSev() { }
