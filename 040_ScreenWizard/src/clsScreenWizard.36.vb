' Holds page-rendering flags, the delegate signatures that outside handlers must match to take
' part in screen events, and private helpers used while a screen is built. GetDBSpecific reads a
' table's row-id settings from RefDBSpecific, filtered by the instance's intDBType. FindPropRow
' finds a field's row in a two-dimensional property array, and WrapAction turns an action URL into
' a javascript window.open link aimed at m_strTarget. GenerateOpenLookupDialog writes client
' script through PrintLine so that a lookup page can return a value into a form field and, if
' asked, post the form back.
Option Strict Off
Option Explicit On

Partial Public Class clsScreenWizard
	''' <summary>
	''' These flags and strings start False or empty, so a new instance has each option off until a
	''' caller sets it.
	''' </summary>
	Private m_blnHorizontalTabs As Boolean = False
    Public CustomHiddenFlags As String = ""
    Private m_blnIsPostBack As Boolean = False
    Public UseHTML40 As Boolean = False
    Private m_blnNoBanner As Boolean = False
    Private m_blnHTMLOnly As Boolean = False
    Private m_strHTML As String = ""
	'============================================================
	'
    'Global Statics and other variables...
	'
	'============================================================

    Public Delegate Sub AddScriptEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByRef r_objSW As clsSW, ByRef r_strScript As String)
    ''' <summary>
    ''' The script string is passed ByRef, so whatever the handler assigns to r_strScript is what
    ''' the caller holds once the handler returns.
    ''' </summary>
    Public Delegate Sub BeforeEditEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByRef r_strScript As String)
    Public Delegate Sub BeforeNewEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal lngTableNumber As Long, ByRef r_objSW As clsSW)
    ''' <summary>
    ''' Both g_strAction and r_strTarget are ByRef, letting the handler change where and how the
    ''' click leads; the row id arrives as Object, not as a typed key.
    ''' </summary>
    Public Delegate Sub ButtonClickEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal lngTableNumber As Long, ByVal strColumnName As String, ByRef r_objSW As clsSW, ByRef g_strAction As String, ByRef r_strTarget As String, ByVal v_varSysRowID As Object)
    ''' <summary>
    ''' The column array is passed ByRef as Object, so the handler may replace it outright rather
    ''' than only edit its items.
    ''' </summary>
    Public Delegate Sub ChangeMainGridEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByRef r_arrGridColumns As Object)
    Public Delegate Sub FillMainGridEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByRef r_objSW As clsSW, ByRef r_arrGridData As Object, ByRef r_arrMainGridDefs As Object)
    ''' <summary>
    ''' Apart from the grid data and definitions, this handler can also change the grid's target,
    ''' whether it is shown, its new-row defaults and its default WHERE clause, all through ByRef
    ''' arguments.
    ''' </summary>
    Public Delegate Sub FillUDFGridEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByVal v_strGridName As String, ByRef r_objSW As clsSW, ByRef r_arrGridData As Object, ByRef r_arrUDFGridDefs As Object, ByRef r_strTarget As String, ByRef r_blnGridVisible As Boolean, ByRef r_strNewDefaults As String, ByRef r_strDefWhereClause As String)
    Public Delegate Sub JustAfterDeleteEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal lngTableNumber As Long, ByVal strFieldKey As String, ByVal strKey As String)
    Public Delegate Sub JustAfterSaveEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByVal strActivity As String)
    Public Delegate Sub JustBeforeCancelEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByVal strActivity As String)
    ''' <summary>
    ''' The handler vetoes the delete by setting bolOK2Delete through ByRef; here the field key is
    ''' typed Object, while the after-delete signature takes it as String.
    ''' </summary>
    Public Delegate Sub JustBeforeDeleteEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal lngTableNumber As Long, ByVal strFieldKey As Object, ByVal strKey As String, ByRef bolOK2Delete As Boolean)
    ''' <summary>
    ''' OriginalValue and NewValue come in by value; the only thing the handler hands back is
    ''' OK2Merge.
    ''' </summary>
    Public Delegate Sub JustBeforeMergeEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByVal strFieldKey As String, ByVal strKey As String, ByVal OriginalValue As Object, ByVal NewValue As Object, ByRef OK2Merge As Boolean)
    ''' <summary>
    ''' Same shape as the merge hook, including an OK2Merge flag that here governs a replace.
    ''' </summary>
    Public Delegate Sub JustBeforeReplaceEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByVal strFieldKey As String, ByVal strKey As String, ByVal OriginalValue As Object, ByVal NewValue As Object, ByRef OK2Merge As Boolean)
    Public Delegate Sub JustBeforeSaveEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal lngTableNumber As Long, ByRef r_objSW As clsSW, ByVal strActivity As String)
    Public Delegate Sub LoadAfterInitEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal lngTableNumber As Long, ByRef r_objSW As clsSW)
    Public Delegate Sub LoadEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByRef r_Title As String, ByRef r_objSWInit As clsSWInit)
    ''' <summary>
    ''' The integer location argument carries a MaskWhereType value, and the handler returns the
    ''' masked number through r_strCCNo.
    ''' </summary>
    Public Delegate Sub MaskCCNoEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByVal v_strColumnName As String, ByVal v_intMaskWhere As Integer, ByRef r_strCCNo As String)

    ''' <summary>
    ''' Codes for where a card number is being masked, 1 to 3; the mask delegate takes a plain
    ''' Integer, so callers pass these as numbers.
    ''' </summary>
    Public Enum MaskWhereType As Integer
        Detail = 1
        MainGrid = 2
        UDFGrid = 3
    End Enum

    Public Delegate Sub MenuEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByRef r_strTopMenu As String, ByRef r_strLeftMenu As String)
    Public Delegate Sub ReCalcEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByRef r_objSW As clsSW, ByVal strActivity As String)

    Private Enum SetupUDFGridType As Integer
        Top = 1
        Middle = 2
        Bottom = 3
    End Enum

    ''' <summary>
    ''' The table number is ByRef, so the handler can swap in a different number for the caller to
    ''' use.
    ''' </summary>
    Public Delegate Sub TableNumberConversionEventHandler(ByRef Sys As CommonSystem.clsSystem, ByRef r_lngTableNumber As Long)
    ''' <summary>
    ''' Both flags are ByRef outputs, so the handler decides whether the named tab is enabled and
    ''' shown.
    ''' </summary>
    Public Delegate Sub UDFTabEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal lngTableNumber As Long, ByVal v_strTabName As String, ByRef r_blnEnabled As Boolean, ByRef r_blnVisible As Boolean)
    ''' <summary>
    ''' The handler reports the outcome through bolValid; bolCheckAll and strColumnName tell it
    ''' whether to check every column or one.
    ''' </summary>
    Public Delegate Sub ValidInputEventHandler(ByRef Sys As CommonSystem.clsSystem, ByVal lngTableNumber As Long, ByVal bolCheckAll As Boolean, ByVal strColumnName As String, ByRef r_objSW As clsSW, ByRef bolValid As Boolean, ByVal strActivity As String)
	
	''' <summary>
	''' Returns False only when OpenSQL reports failure; a query that finds no rows still returns
	''' True and leaves r_strSysRowID and r_strSysRowIDType exactly as the caller passed them.
	''' </summary>
	Private Function GetDBSpecific(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, ByRef r_strSysRowID As String, ByRef r_strSysRowIDType As String) As Boolean
		
		Dim l_strSQL As String
		Dim lAns As Object
		Dim lRow As Integer
		Dim s As Integer
        GetDBSpecific = True
		
		' Fetches rows for this table that apply either to every database type (-1) or to the
		' current intDBType; both numbers are concatenated straight into the SQL.
		l_strSQL = "SELECT DBType, SysRowIDType, SysRowID FROM RefDBSpecific WHERE Tab_LinkID = " & v_lngTableNumber & " AND (DBType = -1 or DBType = " & intDBType & ")"
		
		If Not Sys.objRefCommonDB.OpenSQL(l_strSQL, lAns, Nothing, False) Then
            GetDBSpecific = False
        Else
			
			' A result of Nothing is treated as no rows, so the outputs are left unchanged.
			If Not IsNothing(lAns) Then
				' lAns is read as a rows-by-columns array, with columns in SELECT order: 0 DBType,
				' 1 SysRowIDType, 2 SysRowID.
				s = UBound(lAns, 1)
                For lRow = 0 To s
                    ' A -1 row is taken only when it is the sole row, while a row for intDBType is
                    ' always taken. For rows (-1, x) and (2, y) with intDBType 2, s is 1, so row 0
                    ' is skipped and y's values are used. If several rows qualify, the last one
                    ' assigned wins.
                    If (lAns(lRow, 0) = -1 And s = 0) Or lAns(lRow, 0) = intDBType Then
                        r_strSysRowID = lAns(lRow, 2)
                        r_strSysRowIDType = lAns(lRow, 1)

                    End If
                Next
			End If
			
		End If
	End Function
	
	''' <summary>
	''' Returns the index of the row whose column 0 names the field, trying an exact match first and
	''' then a substring match. If neither pass finds a row, the For loop leaves the counter at
	''' UBound + 1, so callers must check the result before indexing with it.
	''' </summary>
	Private Function FindPropRow(ByVal strField As String, ByVal arrFieldProp As Object) As Integer

        'Safer to search for the property in non-case sensitive way
        strField = UCase(strField)

        Dim lngMaxRecord As Integer
		Dim lngRecord As Integer

        ' Only the first dimension's bound is read; column 0 holds the property names.
        lngMaxRecord = UBound(arrFieldProp, 1)
        lngRecord = 0
		'1st try a safe check
		For lngRecord = 0 To lngMaxRecord
			' The exact pass compares against the upper-cased field, so only names stored in upper
			' case can match here.
			If arrFieldProp(lngRecord, 0) = strField Then Exit For
		Next 
		If lngRecord > lngMaxRecord Then
			For lngRecord = 0 To lngMaxRecord
				' The fallback accepts a row whose stored name occurs anywhere inside the field.
				' For example, field "custName" becomes "CUSTNAME"; against names "ID" and "NAME",
				' InStr gives 0 and then 5, so row 1 is returned. An empty stored name makes InStr
				' return 1 and so matches any field.
				If InStr(strField, arrFieldProp(lngRecord, 0)) > 0 Then Exit For
			Next 
		End If
		FindPropRow = lngRecord
	End Function
	
	''' <summary>
	''' Builds a javascript: link that opens v_strAction, with paging values added, in the window
	''' named by m_strTarget.
	''' </summary>
	Private Function WrapAction(ByRef Sys As CommonSystem.clsSystem, ByVal v_strAction As String, Optional ByVal v_blnNoPage As Boolean = False, Optional ByVal v_strNoConversion As String = "") As String
		Dim l_strTemp As String
		Dim l_strTemp2 As String = ""
		'fix maxrows
        v_strAction = v_strAction & "&txtMaxRows=" & Sys.MaxRecords

		' Page numbers are skipped when v_blnNoPage is set; txtMaxRows is added every time.
		If Not v_blnNoPage Then v_strAction = v_strAction & "&SWPage=" & Sys.SWPage
		'quick convert of single quotes to accents
		v_strAction = Replace(v_strAction, "'", "`")

		' The single-quote swap runs before v_strNoConversion is appended, so that text keeps its
		' quotes and lands inside the quoted URL. l_strTemp2 stays empty, so the IIf always closes
		' the quote. With action "p.aspx?a=1", MaxRecords 50, SWPage 2 and target "_self", the
		' result is javascript:window.open('p.aspx?a=1&txtMaxRows=50&SWPage=2','_self');
		l_strTemp = "javascript:window.open('" & v_strAction & v_strNoConversion & l_strTemp2 & IIf(Len(Trim(l_strTemp2)) = 0, "'", "") & ",'" & m_strTarget & "');"
		
		WrapAction = l_strTemp
	End Function
	
	''' <summary>
	''' The only default set here is MaxRows = 50.
	''' </summary>
	Public Sub New()
		
		'Default values
		
		MaxRows = 50
		
	End Sub
	
	''' <summary>
	''' Writes one of two versions of openLookupDialog, depending on Sys.IsIE. Both open the web
	''' form with Activity=SHOWCOMBO, which becomes SHOWCOMBOADD when the activity is NEW or
	''' REPLICATE. Both put the returned value into the target field, call DisableButtons, and
	''' submit SWMain with AutoPostBack='Y' when the column id is above zero.
	''' </summary>
	Private Sub GenerateOpenLookupDialog(ByRef Sys As CommonSystem.clsSystem, ByRef l_objDetailPL As clsPL, ByVal TableNumber As Long, ByRef l_varSysRowID As Object, ByVal v_strActivity As String)
		
        If Sys.IsIE Then
            PrintLine(l_objDetailPL, "function openLookupDialog(targ, Params, sFeatures, AutoPostCol_ID)")
            PrintLine(l_objDetailPL, "{")
            PrintLine(l_objDetailPL, "  var retVal; ")
            ' The emitted JavaScript string is closed and reopened so that Params and the client
            ' variables m_intTab and m_intUDFTab are joined in the browser, while the table
            ' number, the URL-encoded row id and UserString are fixed on the server.
            PrintLine(l_objDetailPL, "  retVal = showModalDialog(""" & Sys.SWServerName & Sys.WebForm & "?TableNumber=" & TableNumber & """ + Params + ""&Tab="" + m_intTab + ""&UDFTab="" + m_intUDFTab + ""&SysRowID=" & Sys.WebParent.Server.URLEnCode(l_varSysRowID) & "&Activity=SHOWCOMBO" & IIf(v_strActivity = "NEW" Or v_strActivity = "REPLICATE", "ADD", "") & "&UserString=" & Sys.objSecurity.UserString & """, sFeatures)")

            ' showModalDialog blocks until the dialog closes. A null result leaves the field
            ' untouched, keeps the buttons enabled and does not post back.
            PrintLine(l_objDetailPL, "  if (retVal == null)  return;")
            PrintLine(l_objDetailPL, "  DisableButtons();")

            PrintLine(l_objDetailPL, "  targ.value = retVal;")
            PrintLine(l_objDetailPL, "  if (AutoPostCol_ID > 0) {")
            PrintLine(l_objDetailPL, "    document.getElementById('AutoPostBack').value='Y';")
            PrintLine(l_objDetailPL, "    document.getElementById('AutoPostBackCol_ID').value=AutoPostCol_ID;")
            PrintLine(l_objDetailPL, "    document.SWMain.submit();}")
            PrintLine(l_objDetailPL, "}")
        Else
            'Set it up to use the hit the back list
            PrintLine(l_objDetailPL, "function setPrefs(sPostBack) {")
            ' setPrefs is handed to openDGDialog as returnFunc and kept in dialogWin.returnFunc.
            ' This script starts dialogRetVal at null, so setPrefs copies a value only after
            ' dialogRetVal has been set.
            PrintLine(l_objDetailPL, "  if (dialogRetVal == null) return;")
            PrintLine(l_objDetailPL, "  DisableButtons();")
            PrintLine(l_objDetailPL, "  targfield.value = dialogRetVal;")
            PrintLine(l_objDetailPL, "  if (AutoPostCol_ID > 0) {")
            PrintLine(l_objDetailPL, "    document.getElementById('AutoPostBack').value='Y';")
            PrintLine(l_objDetailPL, "    document.getElementById('AutoPostBackCol_ID').value=AutoPostCol_ID;")
            PrintLine(l_objDetailPL, "    document.SWMain.submit();}")
            PrintLine(l_objDetailPL, "}")

            ' Nothing here blocks, so the target field and the auto-post column are stored in
            ' globals for setPrefs, which runs later without them.
            PrintLine(l_objDetailPL, "function openLookupDialog(targ, Params, sFeatures, xAutoPostCol_ID) {")

            PrintLine(l_objDetailPL, "targfield=targ;")
            PrintLine(l_objDetailPL, "AutoPostCol_ID=xAutoPostCol_ID;")
            ' Same URL as in the blocking version, but opened in a 500 by 500 window with setPrefs
            ' as the callback.
            PrintLine(l_objDetailPL, "  openDGDialog(""" & Sys.SWServerName & Sys.WebForm & "?TableNumber=" & TableNumber & """ + Params + ""&Tab="" + m_intTab + ""&UDFTab="" + m_intUDFTab + ""&SysRowID=" & Sys.WebParent.Server.URLEnCode(l_varSysRowID) & "&Activity=SHOWCOMBO" & IIf(v_strActivity = "NEW" Or v_strActivity = "REPLICATE", "ADD", "") & "&UserString=" & Sys.objSecurity.UserString & """, 500, 500, setPrefs);")
            PrintLine(l_objDetailPL, "}")

            PrintLine(l_objDetailPL, "//**********************************************************************")
            PrintLine(l_objDetailPL, "//  BEGIN MODAL DIALOG CODE (can also be loaded as external .js file)")
            PrintLine(l_objDetailPL, "//***********************************************************************/")

            PrintLine(l_objDetailPL, "// Global for brower version branching.")
            PrintLine(l_objDetailPL, "var Nav4 = ((navigator.appName == ""Netscape"") && (parseInt(navigator.appVersion) == 4));")
            PrintLine(l_objDetailPL, "")
            PrintLine(l_objDetailPL, "// One object tracks the current modal dialog opened from this window.")
            PrintLine(l_objDetailPL, "var dialogWin = new Object();")
            PrintLine(l_objDetailPL, "var dialogRetVal=null;")
            PrintLine(l_objDetailPL, "var targfield;")
            PrintLine(l_objDetailPL, "var AutoPostCol_ID;")
            PrintLine(l_objDetailPL, "")
            PrintLine(l_objDetailPL, "// Generate a modal dialog.")
            PrintLine(l_objDetailPL, "// Parameters:")
            PrintLine(l_objDetailPL, "//    url -- URL of the page/frameset to be loaded into dialog")
            PrintLine(l_objDetailPL, "//    width -- pixel width of the dialog window")
            PrintLine(l_objDetailPL, "//    height -- pixel height of the dialog window")
            PrintLine(l_objDetailPL, "//    returnFunc -- reference to the function (on this page)")
            PrintLine(l_objDetailPL, "//                  that is to act on the data returned from the dialog")
            PrintLine(l_objDetailPL, "//    args -- [optional] any data you need to pass to the dialog")
            PrintLine(l_objDetailPL, "function openDGDialog(url, width, height, returnFunc, args) {")
            ' A new window opens only if none exists or the last one was closed; otherwise the
            ' open dialog just gets focus again and the new url is not loaded.
            PrintLine(l_objDetailPL, "	if (!dialogWin.win || (dialogWin.win && dialogWin.win.closed)) {")
            PrintLine(l_objDetailPL, "		// Initialize properties of the modal dialog object.")
            PrintLine(l_objDetailPL, "		dialogWin.returnFunc = returnFunc;")
            PrintLine(l_objDetailPL, "		dialogWin.returnedValue = """";")
            PrintLine(l_objDetailPL, "		dialogWin.args = args;")
            PrintLine(l_objDetailPL, "		dialogWin.url = url;")
            PrintLine(l_objDetailPL, "		dialogWin.width = width;")
            PrintLine(l_objDetailPL, "		dialogWin.height = height;")
            PrintLine(l_objDetailPL, "		// Keep name unique so Navigator doesn't overwrite an existing dialog.")
            ' The name is the current second, 0 to 59, so two dialogs opened in the same second
            ' share a name.
            PrintLine(l_objDetailPL, "		dialogWin.name = (new Date()).getSeconds().toString();")
            PrintLine(l_objDetailPL, "		// Assemble window attributes and try to center the dialog.")
            ' Nav4 centres on the parent window. Other browsers centre on the screen: width 1024
            ' and dialog 500 give left (1024 - 500) / 2 = 262.
            PrintLine(l_objDetailPL, "		if (Nav4) {")
            PrintLine(l_objDetailPL, "			// Center on the main window.")
            PrintLine(l_objDetailPL, "			dialogWin.left = window.screenX + ")
            PrintLine(l_objDetailPL, "			   ((window.outerWidth - dialogWin.width) / 2);")
            PrintLine(l_objDetailPL, "			dialogWin.top = window.screenY + ")
            PrintLine(l_objDetailPL, "			   ((window.outerHeight - dialogWin.height) / 2);")
            PrintLine(l_objDetailPL, "			var attr = ""screenX="" + dialogWin.left + ")
            PrintLine(l_objDetailPL, "			   "",screenY="" + dialogWin.top + "",resizable=no,width="" + ")
            PrintLine(l_objDetailPL, "			   dialogWin.width + "",height="" + dialogWin.height;")
            PrintLine(l_objDetailPL, "		} else {")
            PrintLine(l_objDetailPL, "			// The best we can do is center in screen.")
            PrintLine(l_objDetailPL, "			dialogWin.left = (screen.width - dialogWin.width) / 2;")
            PrintLine(l_objDetailPL, "			dialogWin.top = (screen.height - dialogWin.height) / 2;")
            PrintLine(l_objDetailPL, "			var attr = ""left="" + dialogWin.left + "",top="" + ")
            PrintLine(l_objDetailPL, "			   dialogWin.top + "",scrollbars=1,resizable=no,width="" + dialogWin.width + ")
            PrintLine(l_objDetailPL, "			   "",height="" + dialogWin.height;")
            PrintLine(l_objDetailPL, "		}")
            PrintLine(l_objDetailPL, "		")
            PrintLine(l_objDetailPL, "		// Generate the dialog and make sure it has focus.")
            PrintLine(l_objDetailPL, "		dialogWin.win=window.open(dialogWin.url, dialogWin.name, attr);")
            PrintLine(l_objDetailPL, "		dialogWin.win.focus();")
            PrintLine(l_objDetailPL, "	} else {")
            PrintLine(l_objDetailPL, "		dialogWin.win.focus();")
            PrintLine(l_objDetailPL, "	}")
            PrintLine(l_objDetailPL, "}")
            PrintLine(l_objDetailPL, "")
            PrintLine(l_objDetailPL, "// Event handler to inhibit Navigator form element ")
            PrintLine(l_objDetailPL, "// and IE link activity when dialog window is active.")
            PrintLine(l_objDetailPL, "function deadend() {")
            PrintLine(l_objDetailPL, "	if (dialogWin.win && !dialogWin.win.closed) {")
            PrintLine(l_objDetailPL, "		dialogWin.win.focus();")
            PrintLine(l_objDetailPL, "		return false;")
            PrintLine(l_objDetailPL, "	}")
            PrintLine(l_objDetailPL, "}")
            PrintLine(l_objDetailPL, "")
            PrintLine(l_objDetailPL, "// Since links in IE4 cannot be disabled, preserve ")
            PrintLine(l_objDetailPL, "// IE link onclick event handlers while they're ""disabled.""")
            PrintLine(l_objDetailPL, "// Restore when re-enabling the main window.")
            PrintLine(l_objDetailPL, "var IELinkClicks;")
            PrintLine(l_objDetailPL, "")
            PrintLine(l_objDetailPL, "// Disable form elements and links in all frames for IE.")
            ' Each link's old onclick is saved under its frame and link index, so enableForms can
            ' put it back by the same indices; it must run after disableForms, or IELinkClicks
            ' will not yet hold those entries.
            PrintLine(l_objDetailPL, "function disableForms() {")
            PrintLine(l_objDetailPL, "	IELinkClicks = new Array();")
            PrintLine(l_objDetailPL, "	for (var h = 0; h < frames.length; h++) {")
            PrintLine(l_objDetailPL, "		for (var i = 0; i < frames[h].document.forms.length; i++) {")
            PrintLine(l_objDetailPL, "			for (var j = 0; j < frames[h].document.forms[i].elements.length; j++) {")
            PrintLine(l_objDetailPL, "				frames[h].document.forms[i].elements[j].disabled = true;")
            PrintLine(l_objDetailPL, "			}")
            PrintLine(l_objDetailPL, "		}")
            PrintLine(l_objDetailPL, "		IELinkClicks[h] = new Array();")
            PrintLine(l_objDetailPL, "		for (i = 0; i < frames[h].document.links.length; i++) {")
            PrintLine(l_objDetailPL, "			IELinkClicks[h][i] = frames[h].document.links[i].onclick;")
            PrintLine(l_objDetailPL, "			frames[h].document.links[i].onclick = deadend;")
            PrintLine(l_objDetailPL, "		}")
            PrintLine(l_objDetailPL, "		//frames[h].window.onfocus = checkModal")
            ' Clicks anywhere in a frame's document go to checkModal, which sends focus back to an
            ' open dialog.
            PrintLine(l_objDetailPL, "    frames[h].document.onclick = checkModal;")
            PrintLine(l_objDetailPL, "	}")
            PrintLine(l_objDetailPL, "}")
            PrintLine(l_objDetailPL, "")
            PrintLine(l_objDetailPL, "// Restore IE form elements and links to normal behavior.")
            PrintLine(l_objDetailPL, "function enableForms() {")
            PrintLine(l_objDetailPL, "	for (var h = 0; h < frames.length; h++) {")
            PrintLine(l_objDetailPL, "		for (var i = 0; i < frames[h].document.forms.length; i++) {")
            PrintLine(l_objDetailPL, "			for (var j = 0; j < frames[h].document.forms[i].elements.length; j++) {")
            PrintLine(l_objDetailPL, "				frames[h].document.forms[i].elements[j].disabled = false;")
            PrintLine(l_objDetailPL, "			}")
            PrintLine(l_objDetailPL, "		}")
            PrintLine(l_objDetailPL, "		for (i = 0; i < frames[h].document.links.length; i++) {")
            ' Restores the handlers saved in disableForms by position, so links added or removed
            ' in between would get the wrong handlers.
            PrintLine(l_objDetailPL, "			frames[h].document.links[i].onclick = IELinkClicks[h][i];")
            PrintLine(l_objDetailPL, "		}")
            PrintLine(l_objDetailPL, "	}")
            PrintLine(l_objDetailPL, "}")
            PrintLine(l_objDetailPL, "")
            PrintLine(l_objDetailPL, "// Grab all Navigator events that might get through to form")
            PrintLine(l_objDetailPL, "// elements while dialog is open. For IE, disable form elements.")
            PrintLine(l_objDetailPL, "function blockEvents() {")
            PrintLine(l_objDetailPL, "	if (Nav4) {")
            ' Nav4 grabs events at window level instead of disabling elements; unblockEvents
            ' releases the same four event types.
            PrintLine(l_objDetailPL, "		window.captureEvents(Event.CLICK | Event.MOUSEDOWN | Event.MOUSEUP | Event.FOCUS);")
            PrintLine(l_objDetailPL, "		window.onclick = deadend;")
            PrintLine(l_objDetailPL, "	} else {")
            PrintLine(l_objDetailPL, "		disableForms();")
            PrintLine(l_objDetailPL, "	}")
            PrintLine(l_objDetailPL, "	window.onfocus = checkModal;")
            PrintLine(l_objDetailPL, "}")
            PrintLine(l_objDetailPL, "// As dialog closes, restore the main window's original")
            PrintLine(l_objDetailPL, "// event mechanisms.")
            PrintLine(l_objDetailPL, "function unblockEvents() {")
            PrintLine(l_objDetailPL, "	if (Nav4) {")
            PrintLine(l_objDetailPL, "		window.releaseEvents(Event.CLICK | Event.MOUSEDOWN | Event.MOUSEUP | Event.FOCUS);")
            PrintLine(l_objDetailPL, "		window.onclick = null;")
            PrintLine(l_objDetailPL, "		window.onfocus = null;")
            PrintLine(l_objDetailPL, "	} else {")
            PrintLine(l_objDetailPL, "		enableForms();")
            PrintLine(l_objDetailPL, "	}")
            PrintLine(l_objDetailPL, "}")

            PrintLine(l_objDetailPL, "function CloseFFNNMe() {")
            PrintLine(l_objDetailPL, "dialogWin.win.close();")
            PrintLine(l_objDetailPL, "}")
            PrintLine(l_objDetailPL, "")
            PrintLine(l_objDetailPL, "// Invoked by onFocus event handler of EVERY frame,")
            PrintLine(l_objDetailPL, "// return focus to dialog window if it's open.")
            PrintLine(l_objDetailPL, "function checkModal() {")
            ' finishChecking runs 50 ms later rather than at once, and returning true lets the
            ' click or focus event go on.
            PrintLine(l_objDetailPL, "	setTimeout(""finishChecking()"", 50);")
            PrintLine(l_objDetailPL, "	return true;")
            PrintLine(l_objDetailPL, "}")
            PrintLine(l_objDetailPL, "")
            PrintLine(l_objDetailPL, "function finishChecking() {")
            PrintLine(l_objDetailPL, "	if (dialogWin.win && !dialogWin.win.closed) {")
            PrintLine(l_objDetailPL, "		dialogWin.win.focus(); ")
            PrintLine(l_objDetailPL, "	}")
            PrintLine(l_objDetailPL, "}")

        End If

    End Sub

End Class
