' Builds, on the server, the client-side JavaScript that links pinToolbar controls to one or two
' pinEdit editor frames, and registers it on the page as one script block. Each public routine
' concatenates page-level functions of two kinds. Toolbar click and combo-change handlers look up
' the pressed element on the toolbar's client object and call the matching edit* method in the
' editor frame's window. The edit* callbacks push editor state back into toolbar buttons and
' combos. Control ids are fixed into the script when the page renders, so the toolbar client
' objects and editor frames must exist under those ids in the rendered page. Create serves one
' editor; Create2Editors sends each command to whichever of two editors reports the higher focus
' value.
Imports System.Web
Imports System.Web.UI

''' <summary>
''' Holds no state; each call builds its script from scratch out of the controls passed in.
''' </summary>
Public Module pinToolbarInterface

    ''' <summary>
    ''' Builds the single-editor handler set. ToolbarTop is required because every handler addresses
    ''' its client object. ToolbarBottom may be Nothing, and then the bottom-toolbar handler is left
    ''' out. Sys supplies the server name and user string for the document-field dialog, and
    ''' v_lngTableNumber goes into that dialog's query string.
    ''' </summary>
    Public Sub Create(ByRef Sys As CommonSystem.clsSystem, _
                      ByVal v_lngTableNumber As Long, _
                      ByVal Page As System.Web.UI.Page, _
                      ByVal Editor As Solberix.Components.Web.pinEdit.pinEdit, _
                      ByVal ToolbarTop As Solberix.Components.Web.pinToolbar.pinToolbar, _
                      ByVal ToolbarBottom As Solberix.Components.Web.pinToolbar.pinToolbar)

        ' Accumulates the whole script. Most fragments carry no line break, so every JavaScript
        ' statement must end in a semicolon or brace, and a fragment's leading space is what keeps
        ' its tokens apart from the previous fragment.
        Dim l_strJavaScript As String = ""
        ' The editor's server-side ID, not its ClientID, is embedded in the
        ' document.getElementById calls, so the editor's frame element must carry exactly this id
        ' in the rendered HTML.
        Dim l_strEditorID As String = Editor.ID

        ' Opened here and closed just before registration; the three-argument
        ' RegisterClientScriptBlock overload does not add script tags itself, so they have to be
        ' part of the string.
        l_strJavaScript += "<script>"

        '-------------------------------------------------------------------------------------
        '------------------------------------- PIN:EDIT --------------------------------------
        '-------------------------------------------------------------------------------------
        l_strJavaScript += "function editOnEditorLoaded(editor,id) {"
        ' Works on the editor object handed in by the caller rather than on a frame window looked
        ' up by id, and only asks it for its text modules; filling the TM combo is done by
        ' editOnProcessTM.
        l_strJavaScript += "  editor.editGetTextModule();"
        l_strJavaScript += "}"
        l_strJavaScript += "function editOnEditorMouseDown(editorid) {"
        ' Any mouse-down in the editor resets the top toolbar's client object; the editorid
        ' argument is not used.
        l_strJavaScript += "__objToolbars_" & ToolbarTop.ClientID & ".reset();"
        l_strJavaScript += "}"

        '-------------------------------------------------------------------------------------
        '------------------------------------ PIN:TOOLBAR ------------------------------------
        '-------------------------------------------------------------------------------------
        'event handler for setting textmodule combo
        l_strJavaScript += "function editOnProcessTM(aData,editorid) {"
        ' Clears the TM combo before adding, so entries never pile up across repeated calls.
        l_strJavaScript += " var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('TM');"
        l_strJavaScript += " combo.clear();"
        ' Stops one short of the array's length, so the last element is never added: for
        ' ['A|a','B|b',''] the length is 3 and only i=0 and i=1 become combo items, which drops a
        ' trailing empty element left by a split.
        l_strJavaScript += " for(var i=0;i<aData.length-1;i++) {"
        ' Each entry is split on '|' and only the first two pieces are used, so
        ' 'Greeting|<b>Hi</b>' gives 'Greeting' and '<b>Hi</b>', while any further '|' cuts the
        ' second piece short.
        l_strJavaScript += "  var aText = aData[i].split('|');"
        ' The first piece goes into both the first and fourth argument positions and the second
        ' piece last; TMADD later inserts the selected item's tag1 and TMREMOVE deletes by its
        ' text, so these positions decide what those two buttons read back.
        l_strJavaScript += "  combo.add(__objToolbars_" & ToolbarTop.ClientID & ".createStyleComboItem(aText[0],'','',aText[0],aText[1]));"
        l_strJavaScript += " }"
        ' Selects the first entry after every refill, so TMADD and TMREMOVE act on the first
        ' module until the user picks another.
        l_strJavaScript += " combo.setSelectedIndex(0);"
        l_strJavaScript += "}"

        'event handler for updating toolbar button and combo states
        l_strJavaScript += "function editOnChangeToolbar(data,editorid) {"
        ' data is a colon-separated record of fifteen fields in fixed positions: indices 0 to 10
        ' are on/off flags for the formatting buttons and 11 to 14 are the texts for the STYLE,
        ' FORMAT, FONT and FONTSIZE combos. For '1:0:0:0:0:1:0:0:0:0:0:S:F:N:2' only BOLD and
        ' JUSTIFYLEFT are set and the combos show S, F, N and 2. A colon inside a combo text would
        ' shift every later field.
        l_strJavaScript += " var aData = data.split(':');"
        ' aData[0]>0 compares a string with a number, so JavaScript converts the field: '1' gives
        ' true, '0' gives false, and a non-numeric or absent field becomes NaN and gives false.
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('BOLD').setStatus(aData[0]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('ITALIC').setStatus(aData[1]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('UNDERLINE').setStatus(aData[2]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('SUPERSCRIPT').setStatus(aData[3]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('SUBSCRIPT').setStatus(aData[4]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('JUSTIFYLEFT').setStatus(aData[5]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('JUSTIFYCENTER').setStatus(aData[6]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('JUSTIFYRIGHT').setStatus(aData[7]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('JUSTIFYFULL').setStatus(aData[8]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('INSERTORDEREDLIST').setStatus(aData[9]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('INSERTUNORDEREDLIST').setStatus(aData[10]>0 ? true:false);"
        ' The combos are matched by displayed text rather than by value, so the reported text has
        ' to equal an entry's text exactly to be selected.
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('STYLE').setSelectedText(aData[11]);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('FORMAT').setSelectedText(aData[12]);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('FONT').setSelectedText(aData[13]);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('FONTSIZE').setSelectedText(aData[14]);"
        l_strJavaScript += "}"

        'event handler for adding style
        l_strJavaScript += "function editOnAddStyle(name,html,editorid) {"
        ' Called once per style. An empty name clears the STYLE combo instead of adding, which
        ' lets the caller reset the list before sending a fresh series of styles.
        l_strJavaScript += " var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('STYLE');"
        l_strJavaScript += " if(name == '') {"
        l_strJavaScript += "  combo.clear();"
        l_strJavaScript += " } else {"
        ' html goes into the first argument position and name into the fourth; onStyleComboChanged
        ' later sends selectedItem.value to the editor, so whichever of the two becomes the value
        ' is what the editor receives.
        l_strJavaScript += "  combo.add(__objToolbars_" & ToolbarTop.ClientID & ".createStyleComboItem(html,'','',name));"
        l_strJavaScript += " }"
        l_strJavaScript += "}"

        'event handler for changing format
        l_strJavaScript += "function editOnChangeFormat(name,html,editorid) {"
        l_strJavaScript += " var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('FORMAT');"
        ' Finds the FORMAT item whose value is name wrapped in angle brackets, so name 'h1' looks
        ' up '<h1>'; an item with that value has to exist for item.tag1 to be read.
        l_strJavaScript += " var item = combo.getItemByValue('<' + name + '>');"
        ' Only the display text is rewritten: the supplied html, then the item's existing tag1,
        ' then a closing span, so the html argument supplies the opening tag that '</span>'
        ' closes.
        l_strJavaScript += " item.text = html + item.tag1 + '</span>';"
        l_strJavaScript += "}"

        'on toolbar button click
        l_strJavaScript += "function onToolbarButtonClick(id) {"
        ' The clicked element's tag, not its id, decides the command; the id only locates the
        ' element on the top toolbar's client object.
        l_strJavaScript += " var tag = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id).tag;"
        ' contentWindow means the editor is a frame element whose window exposes the edit*
        ' functions called below; it is looked up again on every click, so nothing is cached
        ' between events.
        l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;"
        ' The tests are separate ifs, not else-ifs; because every literal is distinct, at most one
        ' branch runs, and a tag found in none of them, such as NEW or OPEN here, does nothing.
        l_strJavaScript += "if(tag == 'SAVELOCAL')            editor.editSaveLocal();"
        l_strJavaScript += "if(tag == 'SEARCH')               editor.editSearch();"
        l_strJavaScript += "if(tag == 'PRINT')                editor.editPrint();"
        l_strJavaScript += "if(tag == 'PREVIEW')              editor.editPreview();"
        l_strJavaScript += "if(tag == 'SPELL')                editor.editSpell();"
        l_strJavaScript += "if(tag == 'CUT')                  editor.editCut();"
        l_strJavaScript += "if(tag == 'COPY')                 editor.editCopy();"
        l_strJavaScript += "if(tag == 'PASTE')                editor.editPaste();"
        l_strJavaScript += "if(tag == 'PASTEWORD')            editor.editPasteWord();"
        l_strJavaScript += "if(tag == 'UNDO')                 editor.editUndo();"
        l_strJavaScript += "if(tag == 'REDO')                 editor.editRedo();"
        l_strJavaScript += "if(tag == 'LINK')                 editor.editLink();"
        ' Object insertions share editInsertObject, with the kind passed as a literal that mostly
        ' matches the button's tag.
        l_strJavaScript += "if(tag == 'ANCHOR')               editor.editInsertObject('ANCHOR');"
        l_strJavaScript += "if(tag == 'RULE')                 editor.editInsertObject('RULE');"
        l_strJavaScript += "if(tag == 'DATE')                 editor.editInsertDate();"
        l_strJavaScript += "if(tag == 'TIME')                 editor.editInsertTime();"
        l_strJavaScript += "if(tag == 'MARQUEE')              editor.editInsertObject('MARQUEE');"
        l_strJavaScript += "if(tag == 'PAGEBREAK')            editor.editInsertObject('PAGEBREAK');"
        l_strJavaScript += "if(tag == 'PARAGRAPH')            editor.editParagraph();"
        ' EDITABLE always passes false, so this button can only switch editability off; no branch
        ' here switches it back on.
        l_strJavaScript += "if(tag == 'EDITABLE')	           editor.editSetEditable(false);"
        ' FLASH and MEDIA both go through editOpen with a numeric code each; the same call is used
        ' with other codes by the TEMPLATE and INSERTSERVER menu items further down.
        l_strJavaScript += "if(tag == 'FLASH')	               editor.editOpen(4);"
        l_strJavaScript += "if(tag == 'MEDIA')	               editor.editOpen(5);"
        ' Centres a 400 by 600 help window on the screen: for a 1280 by 1024 screen, left = 640 −
        ' 200 = 440 and top = 512 − 300 = 212. The help page name is appended to the URL returned
        ' by the editor's __editGetEditorUrl.
        l_strJavaScript += "if(tag == 'HELP')	               { var left = screen.width/2 - 400/2;var top = screen.height/2 - 600/2;window.open(editor.__editGetEditorUrl() + 'userhelp.html','','left=' + left + ',top=' + top + ',height=600,width=400,resizable=1,status=0,scrollbars=1');}"
        l_strJavaScript += "if(tag == 'BOLD')	               editor.editBold();"
        l_strJavaScript += "if(tag == 'ITALIC')	             editor.editItalic();"
        l_strJavaScript += "if(tag == 'UNDERLINE')	           editor.editUnderline();"
        l_strJavaScript += "if(tag == 'SUPERSCRIPT')	         editor.editSuperscript();"
        l_strJavaScript += "if(tag == 'SUBSCRIPT')	           editor.editSubscript();"
        l_strJavaScript += "if(tag == 'JUSTIFYLEFT')	         editor.editJustifyLeft();"
        l_strJavaScript += "if(tag == 'JUSTIFYCENTER')	       editor.editJustifyCenter();"
        l_strJavaScript += "if(tag == 'JUSTIFYRIGHT')	       editor.editJustifyRight();"
        l_strJavaScript += "if(tag == 'JUSTIFYFULL')	         editor.editJustifyFull();"
        l_strJavaScript += "if(tag == 'INSERTORDEREDLIST')	   editor.editOrderedList();"
        l_strJavaScript += "if(tag == 'INSERTUNORDEREDLIST')	 editor.editUnorderedList();"
        l_strJavaScript += "if(tag == 'INDENT')	             editor.editIndent();"
        l_strJavaScript += "if(tag == 'OUTDENT')	             editor.editOutdent();"
        l_strJavaScript += "if(tag == 'FORM')	               editor.editInsertObject('FORM');"
        l_strJavaScript += "if(tag == 'LABEL')	               editor.editInsertObject('LABEL');"
        l_strJavaScript += "if(tag == 'BUTTON')	             editor.editInsertObject('BUTTON');"
        l_strJavaScript += "if(tag == 'INPUT')	               editor.editInsertObject('INPUT');"
        l_strJavaScript += "if(tag == 'CHECK')	               editor.editInsertObject('CHECK');"
        l_strJavaScript += "if(tag == 'OPTION')	             editor.editInsertObject('OPTION');"
        l_strJavaScript += "if(tag == 'COMBO')	               editor.editInsertObject('COMBO');"
        l_strJavaScript += "if(tag == 'LISTBOX')	             editor.editInsertObject('LISTBOX');"
        l_strJavaScript += "if(tag == 'AREA')	               editor.editInsertObject('AREA');"
        l_strJavaScript += "if(tag == 'HIDDEN')	             editor.editInsertObject('HIDDEN');"
        l_strJavaScript += "if(tag == 'DIV')	                 editor.editInsertObject('DIV');"
        l_strJavaScript += "if(tag == 'IFRAME')	             editor.editInsertObject('IFRAME');"
        l_strJavaScript += "if(tag == 'POSITION')	           editor.editAbsolute();"
        ' Inserts the selected TM item's tag1 through editInsertHtml; getSelected() is called
        ' without a check, so the combo needs a selected entry.
        l_strJavaScript += "if(tag == 'TMADD')	               { var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('TM'); editor.editInsertHtml(combo.getSelected().tag1);}"
        l_strJavaScript += "if(tag == 'TMCREATE')						 editor.editSetTextModule();"
        ' The module to delete is identified by the selected item's text, not by its tag1.
        l_strJavaScript += "if(tag == 'TMREMOVE')						 {var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('TM'); editor.editDeleteTextModule(combo.getSelected().text);}"
        ' RETURN is a toggle: the current line-break setting is read and inverted, and the button
        ' image is switched to match the new state, broff when turned off and bron when turned on.
        ' The image paths are relative to the page URL.
        l_strJavaScript += "if(tag == 'RETURN')							 {var button = __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('RETURN');  if(editor.editGetBr()) {  editor.editSetBr(false); button.setImage('design/image/style3/broff.gif'); } else { editor.editSetBr(true); button.setImage('design/image/style3/bron.gif');}}"
        l_strJavaScript += "if(tag == 'HIGHLIGHT')	           editor.editTableHighlight();"
        l_strJavaScript += "if(tag == 'SELECTALL')	           editor.editSelectAll();"
        l_strJavaScript += "}"

        'on toolbar button click bottom
        If ToolbarBottom IsNot Nothing Then
            ' Written only when a bottom toolbar exists; pages without one get no
            ' onToolbarButtonClickBottom function at all.
            l_strJavaScript += "function onToolbarButtonClickBottom(id) {"
            ' The clicked element is looked up on the bottom toolbar's client object, while the
            ' showing and hiding below act on the top toolbar's element.
            l_strJavaScript += " var tag = __objToolbars_" & ToolbarBottom.ClientID & ".getElementById(id).tag;"
            l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;"
            ' HTML and PREVIEW hide the top toolbar and disable the element with the fixed id
            ' cbShowTools, which the page has to contain; every other tag shows the toolbar again
            ' and re-enables that element.
            l_strJavaScript += " if(tag == 'HTML' || tag == 'PREVIEW') {"
            l_strJavaScript += "  document.getElementById('" & ToolbarTop.ClientID & "').style.display = 'none';"
            l_strJavaScript += "  document.getElementById('cbShowTools').disabled=true; "
            l_strJavaScript += " } else {"
            l_strJavaScript += "  document.getElementById('" & ToolbarTop.ClientID & "').style.display = 'inline';"
            l_strJavaScript += "  document.getElementById('cbShowTools').disabled=false; "
            l_strJavaScript += " }"
            ' The tag is passed unchanged as the mode, so bottom-toolbar tags double as editor
            ' mode names.
            l_strJavaScript += " editor.editSetMode(tag);"
            l_strJavaScript += "}"
        End If

        'on new button clicked
        l_strJavaScript += "function onNewClicked(id) {"
        ' Menu handlers read selectedItem.value of the clicked menu; a value matching none of the
        ' tests is ignored.
        l_strJavaScript += " var menu = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;"
        l_strJavaScript += " if(menu.selectedItem.value == 'NEW') editor.editNew();"
        l_strJavaScript += " if(menu.selectedItem.value == 'TEMPLATE') editor.editOpen(6);"
        l_strJavaScript += "}"

        'on upload button clicked
        l_strJavaScript += "function onUploadClicked(id) {"
        l_strJavaScript += " var menu = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;"
        ' UPLOADIMG and UPLOADDOC differ only in the third argument, 0 or 1; the first two are
        ' passed as empty strings.
        l_strJavaScript += " if(menu.selectedItem.value == 'UPLOADIMG') editor.editUpload('','',0);"
        l_strJavaScript += " if(menu.selectedItem.value == 'UPLOADDOC') editor.editUpload('','',1);"
        l_strJavaScript += "}"

        'on createtable button clicked (this event handler is used by tablepopup button)
        l_strJavaScript += "function onCreateTable(id) {"
        l_strJavaScript += " var popup = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;"
        ' An empty popup value means no table was picked, so nothing is created.
        l_strJavaScript += " if(popup.value != '') {"
        ' The popup value holds two colon-separated parts passed as strings in order, so '3:4'
        ' becomes editCreateTable('3','4').
        l_strJavaScript += "  var temp = popup.value.split(':');"
        l_strJavaScript += "  editor.editCreateTable(temp[0],temp[1]);}"
        l_strJavaScript += "}"

        'on image button clicked
        l_strJavaScript += "function onImageClicked(id) {"
        l_strJavaScript += " var menu = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;"
        ' INSERTUP makes the same editUpload call as UPLOADIMG in onUploadClicked, plus a fourth
        ' argument of true.
        l_strJavaScript += " if(menu.selectedItem.value == 'INSERTLOC') editor.editInsertObject('IMAGE');"
        l_strJavaScript += " if(menu.selectedItem.value == 'INSERTWEB') editor.editInsertObject('IMAGEWEB');"
        l_strJavaScript += " if(menu.selectedItem.value == 'INSERTSERVER') editor.editOpen(3);"
        l_strJavaScript += " if(menu.selectedItem.value == 'INSERTUP') editor.editUpload('','',0,true);"
        l_strJavaScript += "}"

        'on character button clicked (this event handler is used by charpopup button)
        l_strJavaScript += "function onCharClicked(id) {"
        l_strJavaScript += " var popup = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;"
        ' The popup value is inserted as raw HTML, so a character arrives as whatever markup the
        ' popup holds; an empty value inserts nothing.
        l_strJavaScript += " if(popup.value != '')"
        l_strJavaScript += "  editor.editInsertHtml(popup.value);"
        l_strJavaScript += "}"

        'on style combo changed
        l_strJavaScript += "function onStyleComboChanged(id) {"
        l_strJavaScript += " var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;"
        ' STANDARD is turned into an empty style name; every other value reaches the editor as it
        ' is.
        l_strJavaScript += " if(combo.selectedItem.value == 'STANDARD')"
        l_strJavaScript += "  editor.editSetStyle('');"
        l_strJavaScript += " else"
        l_strJavaScript += "  editor.editSetStyle(combo.selectedItem.value);"
        l_strJavaScript += "}"
        'on format combo changed
        l_strJavaScript += "function onFormatComboChanged(id) {"
        l_strJavaScript += " var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;"
        l_strJavaScript += " var value = combo.selectedItem.value;"
        ' For NORMAL both calls run, the 'Normal' format first and then editRemoveFormat; any
        ' other value goes straight to editFormat.
        l_strJavaScript += " if (value == 'NORMAL') {"
        l_strJavaScript += "  editor.editFormat('Normal');"
        l_strJavaScript += "  editor.editRemoveFormat();"
        l_strJavaScript += " } else {"
        l_strJavaScript += "  editor.editFormat(value);"
        l_strJavaScript += " }"
        l_strJavaScript += "}"

        'on font combo changed
        l_strJavaScript += "function onFontComboChanged(id) {"
        l_strJavaScript += " var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;"
        l_strJavaScript += " var value = combo.selectedItem.value;"
        ' Font and size values are forwarded without any check, so an empty or unknown value
        ' reaches the editor unchanged.
        l_strJavaScript += " editor.editFont(value);"
        l_strJavaScript += "}"
        'on font size combo changed
        l_strJavaScript += "function onFontSizeComboChanged(id) {"
        l_strJavaScript += " var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;"
        l_strJavaScript += " var value = combo.selectedItem.value;"
        l_strJavaScript += " editor.editFontSize(value);"
        l_strJavaScript += "}"

        'onchange text color
        l_strJavaScript += "function onChangeTextColor(id) {"
        l_strJavaScript += " var button = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;"
        ' Colour handlers read the color property of the colour button itself, not a menu item.
        l_strJavaScript += " editor.editColor(button.color);"
        l_strJavaScript += "}"
        'onchange background color
        l_strJavaScript += "function onChangeBackgroundColor(id) {"
        l_strJavaScript += " var button = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;"
        l_strJavaScript += " editor.editBackColor(button.color);"
        l_strJavaScript += "}"

        'on cleaner clicked
        l_strJavaScript += "function onCleanerClicked(id) {"
        l_strJavaScript += " var menu = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;"
        ' RMSTYLE, RMFORMAT, RMEMPTY and RMWORD map, in that order, to editClean codes 0 to 3.
        l_strJavaScript += " if(menu.selectedItem.value == 'RMSTYLE') editor.editClean(0);"
        l_strJavaScript += " if(menu.selectedItem.value == 'RMFORMAT') editor.editClean(1);"
        l_strJavaScript += " if(menu.selectedItem.value == 'RMEMPTY') editor.editClean(2);"
        l_strJavaScript += " if(menu.selectedItem.value == 'RMWORD') editor.editClean(3);"
        l_strJavaScript += "}"

        'on zoom clicked
        l_strJavaScript += "function onZoomClicked(id) {"
        l_strJavaScript += " var menu = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;"
        ' The zoom item's value is forwarded directly, so each item's value is exactly what
        ' editZoom receives.
        l_strJavaScript += " editor.editZoom(menu.selectedItem.value);"
        l_strJavaScript += "}"

        'on SWFields button Click
        l_strJavaScript += "function onSWClicked(id) {" & vbCr
        l_strJavaScript += " var menu = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);" & vbCr
        l_strJavaScript += " var editor = document.getElementById('" & l_strEditorID & "').contentWindow;" & vbCr
        ' Only the SW0 item inserts anything. The markup is a button input whose value is the
        ' item's text in braces and whose title is the item's title; Chr(34) supplies the double
        ' quotes inside the single-quoted JavaScript string. Text Name with title Customer gives
        ' <input type="button" value="{Name}" title="Customer">.
        l_strJavaScript += " if(menu.selectedItem.value == 'SW0') editor.editInsertHtml('<input type=" & Chr(34) & "button" & Chr(34) & " value=" & Chr(34) & "{'+menu.selectedItem.text+'}" & Chr(34) & " title=" & Chr(34) & "'+menu.selectedItem.title+'" & Chr(34) & ">');" & vbCr
        l_strJavaScript += "}" & vbCr

        'on Document Fields button Click
        l_strJavaScript += "function onDocumentFieldClicked(id) {" & vbCr
        ' Opens a modal dialog listing document fields and inserts the chosen one as a braced
        ' placeholder button, in the same form that onSWClicked produces.
        l_strJavaScript += "  var retVal; " & vbCr
        l_strJavaScript += "  var l_strValue = '';" & vbCr
        l_strJavaScript += "  var l_strTitle = '';" & vbCr
        l_strJavaScript += "  var editor = document.getElementById('" & l_strEditorID & "').contentWindow;" & vbCr
        ' Server values are fixed into the URL when the page renders: SWServerName is prefixed as
        ' it is, then the page name, then TableNumber and the current UserString as query
        ' parameters. The doubled quotes produce a double-quoted JavaScript string around the URL.
        l_strJavaScript = l_strJavaScript & "  retVal = showModalDialog(""" & Sys.SWServerName & "SWDocumentFields.aspx?TableNumber=" & v_lngTableNumber & "&UserString=" & Sys.objSecurity.UserString & """);" & vbCr
        ' The loose == also matches undefined, so a dialog closed without a return value leaves
        ' the editor unchanged.
        l_strJavaScript += "  if (retVal == null)  return;" & vbCr
        ' retVal is split at its first '-': the part before becomes the title and everything after
        ' it the value, so 'Customer-CUST_NAME' gives title 'Customer' and value 'CUST_NAME', and
        ' any later dashes stay in the value.
        l_strJavaScript += "  l_strTitle = retVal.substring(0,retVal.indexOf('-'));" & vbCr
        ' Without any '-', indexOf returns -1: substring(0,-1) treats -1 as 0 and gives an empty
        ' title, and the value starts at index 0, so the whole string becomes the value.
        l_strJavaScript += "  l_strValue = retVal.substring(retVal.indexOf('-')+1,retVal.length);" & vbCr
        l_strJavaScript += "  editor.editInsertHtml('<input type=" & Chr(34) & "button" & Chr(34) & " value=" & Chr(34) & "{'+l_strValue+'}" & Chr(34) & " title=" & Chr(34) & "'+l_strTitle+'" & Chr(34) & ">');" & vbCr
        l_strJavaScript += "}" & vbCr

        ' Closes the block opened at the start; every handler above is registered in this one
        ' string.
        l_strJavaScript += "</script>"
        ' ClientScriptManager keeps only the first block registered under a given type and key,
        ' and Create2Editors uses the same Page.GetType and 'onToolbarEvents', so on one page
        ' request only whichever routine runs first emits its script.
        Page.ClientScript.RegisterClientScriptBlock(Page.GetType, "onToolbarEvents", l_strJavaScript)
    End Sub

    ''' <summary>
    ''' Builds the two-editor variant. It takes no system object or table number, and it adds NEW,
    ''' OPEN, SAVE and SAVEAS to the button handler. Each command handler first picks its target
    ''' editor by comparing the focus values reported by the two frames.
    ''' </summary>
    Public Sub Create2Editors(ByVal Page As System.Web.UI.Page, _
                              ByVal Editor1 As Solberix.Components.Web.pinEdit.pinEdit, _
                              ByVal Editor2 As Solberix.Components.Web.pinEdit.pinEdit, _
                              ByVal ToolbarTop As Solberix.Components.Web.pinToolbar.pinToolbar, _
                              ByVal ToolbarBottom As Solberix.Components.Web.pinToolbar.pinToolbar)

        Dim l_strJavaScript As String = ""
        ' Both server IDs are embedded into getElementById calls, so both editor frames must be
        ' rendered under exactly these ids.
        Dim l_strEditor1ID As String = Editor1.ID
        Dim l_strEditor2ID As String = Editor2.ID
        l_strJavaScript += "<script>"

        '-------------------------------------------------------------------------------------
        '------------------------------------- PIN:EDIT --------------------------------------
        '-------------------------------------------------------------------------------------
        l_strJavaScript += "function editOnEditorLoaded(editor,id) {"
        ' The callbacks up to editOnChangeFormat repeat Create's and ignore editorid, so both
        ' editors drive the one shared top toolbar.
        l_strJavaScript += "  editor.editGetTextModule();"
        l_strJavaScript += "}"

        l_strJavaScript += "function editOnEditorMouseDown(editorid) {"
        l_strJavaScript += "__objToolbars_" & ToolbarTop.ClientID & ".reset();"
        l_strJavaScript += "}"

        '-------------------------------------------------------------------------------------
        '------------------------------------ PIN:TOOLBAR ------------------------------------
        '-------------------------------------------------------------------------------------

        'event handler for setting textmodule combo
        l_strJavaScript += "function editOnProcessTM(aData,editorid) {"
        l_strJavaScript += " var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('TM');"
        l_strJavaScript += " combo.clear();"
        ' The same trailing-element skip as in Create: the array's last element is never added.
        l_strJavaScript += " for(var i=0;i<aData.length-1;i++) {"
        l_strJavaScript += "  var aText = aData[i].split('|');"
        l_strJavaScript += "  combo.add(__objToolbars_" & ToolbarTop.ClientID & ".createStyleComboItem(aText[0],'','',aText[0],aText[1]));"
        l_strJavaScript += " }"
        l_strJavaScript += " combo.setSelectedIndex(0);"
        l_strJavaScript += "}"

        'event handler for updating toolbar button and combo states
        l_strJavaScript += "function editOnChangeToolbar(data,editorid) {"
        ' Both editors report into one toolbar, so the editor that sent the latest state record
        ' decides what the buttons and combos show.
        l_strJavaScript += " var aData = data.split(':');"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('BOLD').setStatus(aData[0]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('ITALIC').setStatus(aData[1]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('UNDERLINE').setStatus(aData[2]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('SUPERSCRIPT').setStatus(aData[3]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('SUBSCRIPT').setStatus(aData[4]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('JUSTIFYLEFT').setStatus(aData[5]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('JUSTIFYCENTER').setStatus(aData[6]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('JUSTIFYRIGHT').setStatus(aData[7]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('JUSTIFYFULL').setStatus(aData[8]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('INSERTORDEREDLIST').setStatus(aData[9]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('INSERTUNORDEREDLIST').setStatus(aData[10]>0 ? true:false);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('STYLE').setSelectedText(aData[11]);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('FORMAT').setSelectedText(aData[12]);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('FONT').setSelectedText(aData[13]);"
        l_strJavaScript += " __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('FONTSIZE').setSelectedText(aData[14]);"
        l_strJavaScript += "}"

        'event handler for adding style
        l_strJavaScript += "function editOnAddStyle(name,html,editorid) {"
        l_strJavaScript += " var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('STYLE');"
        l_strJavaScript += " if(name == '') {"
        l_strJavaScript += "  combo.clear();"
        l_strJavaScript += " } else {"
        l_strJavaScript += "  combo.add(__objToolbars_" & ToolbarTop.ClientID & ".createStyleComboItem(html,'','',name));"
        l_strJavaScript += " }"
        l_strJavaScript += "}"

        'event handler for changing format
        l_strJavaScript += "function editOnChangeFormat(name,html,editorid) {"
        l_strJavaScript += " var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('FORMAT');"
        l_strJavaScript += " var item = combo.getItemByValue('<' + name + '>');"
        l_strJavaScript += " item.text = html + item.tag1 + '</span>';"
        l_strJavaScript += "}"

        'on toolbar button click
        l_strJavaScript += "function onToolbarButtonClick(id) {"
        l_strJavaScript += " var tag = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id).tag;"
        l_strJavaScript += " var editor1 = document.getElementById('" & l_strEditor1ID & "').contentWindow;"
        l_strJavaScript += " var editor2 = document.getElementById('" & l_strEditor2ID & "').contentWindow;"
        ' The editor whose editGetFocus() returns the larger value wins, and a tie goes to the
        ' second editor: with 2 against 1 commands go to editor1, with 0 against 0 they go to
        ' editor2. vbTab only separates this fragment from the previous one.
        l_strJavaScript += vbTab & "var editor = editor1.editGetFocus() > editor2.editGetFocus() ? editor1 : editor2;"
        l_strJavaScript += "if(tag == 'NEW')                  editor.editNew();"
        l_strJavaScript += "if(tag == 'OPEN')                 editor.editOpen(1);"
        ' SAVE opens the save dialog while the editor's file URL is still an empty string and
        ' saves in place otherwise; SAVEAS always opens the dialog.
        l_strJavaScript += "if(tag == 'SAVE')                 { if(editor.editGetFileUrl() == '') editor.editSaveDialog();  else editor.editSave();}"
        l_strJavaScript += "if(tag == 'SAVEAS')               editor.editSaveDialog();"
        l_strJavaScript += "if(tag == 'SAVELOCAL')            editor.editSaveLocal();"
        l_strJavaScript += "if(tag == 'SEARCH')               editor.editSearch();"
        l_strJavaScript += "if(tag == 'PRINT')                editor.editPrint();"
        l_strJavaScript += "if(tag == 'PREVIEW')              editor.editPreview();"
        l_strJavaScript += "if(tag == 'SPELL')                editor.editSpell();"
        l_strJavaScript += "if(tag == 'CUT')                  editor.editCut();"
        l_strJavaScript += "if(tag == 'COPY')                 editor.editCopy();"
        l_strJavaScript += "if(tag == 'PASTE')                editor.editPaste();"
        l_strJavaScript += "if(tag == 'PASTEWORD')            editor.editPasteWord();"
        l_strJavaScript += "if(tag == 'UNDO')                 editor.editUndo();"
        l_strJavaScript += "if(tag == 'REDO')                 editor.editRedo();"
        l_strJavaScript += "if(tag == 'LINK')                 editor.editLink();"
        l_strJavaScript += "if(tag == 'ANCHOR')               editor.editInsertObject('ANCHOR');"
        l_strJavaScript += "if(tag == 'RULE')                 editor.editInsertObject('RULE');"
        l_strJavaScript += "if(tag == 'DATE')                 editor.editInsertDate();"
        l_strJavaScript += "if(tag == 'TIME')                 editor.editInsertTime();"
        l_strJavaScript += "if(tag == 'MARQUEE')              editor.editInsertObject('MARQUEE');"
        l_strJavaScript += "if(tag == 'PAGEBREAK')            editor.editInsertObject('PAGEBREAK');"
        l_strJavaScript += "if(tag == 'PARAGRAPH')            editor.editParagraph();"
        l_strJavaScript += "if(tag == 'EDITABLE')	           editor.editSetEditable(false);"
        l_strJavaScript += "if(tag == 'FLASH')	               editor.editOpen(4);"
        l_strJavaScript += "if(tag == 'MEDIA')	               editor.editOpen(5);"
        l_strJavaScript += "if(tag == 'HELP')	               { var left = screen.width/2 - 400/2;var top = screen.height/2 - 600/2;window.open(editor.__editGetEditorUrl() + 'userhelp.html','','left=' + left + ',top=' + top + ',height=600,width=400,resizable=1,status=0,scrollbars=1');}"
        l_strJavaScript += "if(tag == 'BOLD')	               editor.editBold();"
        l_strJavaScript += "if(tag == 'ITALIC')	             editor.editItalic();"
        l_strJavaScript += "if(tag == 'UNDERLINE')	           editor.editUnderline();"
        l_strJavaScript += "if(tag == 'SUPERSCRIPT')	         editor.editSuperscript();"
        l_strJavaScript += "if(tag == 'SUBSCRIPT')	           editor.editSubscript();"
        l_strJavaScript += "if(tag == 'JUSTIFYLEFT')	         editor.editJustifyLeft();"
        l_strJavaScript += "if(tag == 'JUSTIFYCENTER')	       editor.editJustifyCenter();"
        l_strJavaScript += "if(tag == 'JUSTIFYRIGHT')	       editor.editJustifyRight();"
        l_strJavaScript += "if(tag == 'JUSTIFYFULL')	         editor.editJustifyFull();"
        l_strJavaScript += "if(tag == 'INSERTORDEREDLIST')	   editor.editOrderedList();"
        l_strJavaScript += "if(tag == 'INSERTUNORDEREDLIST')	 editor.editUnorderedList();"
        l_strJavaScript += "if(tag == 'INDENT')	             editor.editIndent();"
        l_strJavaScript += "if(tag == 'OUTDENT')	             editor.editOutdent();"
        l_strJavaScript += "if(tag == 'FORM')	               editor.editInsertObject('FORM');"
        l_strJavaScript += "if(tag == 'LABEL')	               editor.editInsertObject('LABEL');"
        l_strJavaScript += "if(tag == 'BUTTON')	             editor.editInsertObject('BUTTON');"
        l_strJavaScript += "if(tag == 'INPUT')	               editor.editInsertObject('INPUT');"
        l_strJavaScript += "if(tag == 'CHECK')	               editor.editInsertObject('CHECK');"
        l_strJavaScript += "if(tag == 'OPTION')	             editor.editInsertObject('OPTION');"
        l_strJavaScript += "if(tag == 'COMBO')	               editor.editInsertObject('COMBO');"
        l_strJavaScript += "if(tag == 'LISTBOX')	             editor.editInsertObject('LISTBOX');"
        l_strJavaScript += "if(tag == 'AREA')	               editor.editInsertObject('AREA');"
        l_strJavaScript += "if(tag == 'HIDDEN')	             editor.editInsertObject('HIDDEN');"
        l_strJavaScript += "if(tag == 'DIV')	                 editor.editInsertObject('DIV');"
        l_strJavaScript += "if(tag == 'IFRAME')	             editor.editInsertObject('IFRAME');"
        l_strJavaScript += "if(tag == 'POSITION')	           editor.editAbsolute();"
        l_strJavaScript += "if(tag == 'TMADD')	               { var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('TM'); editor.editInsertHtml(combo.getSelected().tag1);}"
        l_strJavaScript += "if(tag == 'TMCREATE')						 editor.editSetTextModule();"
        l_strJavaScript += "if(tag == 'TMREMOVE')						 {var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('TM'); editor.editDeleteTextModule(combo.getSelected().text);}"
        ' The line-break setting toggles on the chosen editor only, but the single shared RETURN
        ' button image is swapped, so the image follows whichever editor was toggled last.
        l_strJavaScript += "if(tag == 'RETURN')							 {var button = __objToolbars_" & ToolbarTop.ClientID & ".getElementByTag('RETURN');  if(editor.editGetBr()) {  editor.editSetBr(false); button.setImage('design/image/style3/broff.gif'); } else { editor.editSetBr(true); button.setImage('design/image/style3/bron.gif');}}"
        l_strJavaScript += "if(tag == 'HIGHLIGHT')	           editor.editTableHighlight();"
        l_strJavaScript += "if(tag == 'SELECTALL')	           editor.editSelectAll();"
        l_strJavaScript += "}"

        'on toolbar button click bottom
        If ToolbarBottom IsNot Nothing Then
            ' Written under the same condition as in Create; here the mode switch also repositions
            ' both editor frames.
            l_strJavaScript += "function onToolbarButtonClickBottom(id) {"
            l_strJavaScript += " var tag = __objToolbars_" & ToolbarBottom.ClientID & ".getElementById(id).tag;"
            l_strJavaScript += " var editor1 = document.getElementById('" & l_strEditor1ID & "').contentWindow;"
            l_strJavaScript += " var editor2 = document.getElementById('" & l_strEditor2ID & "').contentWindow;"
            l_strJavaScript += vbTab & "var editor = editor1.editGetFocus() > editor2.editGetFocus() ? editor1 : editor2;"
            ' HTML and PREVIEW hide the top toolbar and set both frames to top 43px and height
            ' 332px; every other tag shows it and sets top 126px and height 248px. Both frames
            ' always receive the same values, and the cbShowTools element is not touched in this
            ' variant.
            l_strJavaScript += " if(tag == 'HTML' || tag == 'PREVIEW') {"
            l_strJavaScript += "  document.getElementById('" & ToolbarTop.ClientID & "').style.display = 'none';"
            l_strJavaScript += "  document.getElementById('" & l_strEditor1ID & "').style.top    = '43px';"
            l_strJavaScript += "  document.getElementById('" & l_strEditor1ID & "').style.height = '332px';"
            l_strJavaScript += "  document.getElementById('" & l_strEditor2ID & "').style.top    = '43px';"
            l_strJavaScript += "  document.getElementById('" & l_strEditor2ID & "').style.height = '332px';"
            l_strJavaScript += " } else {"
            l_strJavaScript += "  document.getElementById('" & ToolbarTop.ClientID & "').style.display = 'inline';"
            l_strJavaScript += "  document.getElementById('" & l_strEditor1ID & "').style.top    = '126px';"
            l_strJavaScript += "  document.getElementById('" & l_strEditor1ID & "').style.height = '248px';"
            l_strJavaScript += "  document.getElementById('" & l_strEditor2ID & "').style.top    = '126px';"
            l_strJavaScript += "  document.getElementById('" & l_strEditor2ID & "').style.height = '248px';"
            l_strJavaScript += " }"
            ' Only the chosen editor changes mode; editSetMode and then editSetActiveMode receive
            ' the same tag.
            l_strJavaScript += " editor.editSetMode(tag);"
            l_strJavaScript += " editor.editSetActiveMode(tag);"
            l_strJavaScript += "}"
        End If

        'on new button clicked
        l_strJavaScript += "function onNewClicked(id) {"
        l_strJavaScript += " var menu = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor1 = document.getElementById('" & l_strEditor1ID & "').contentWindow;"
        l_strJavaScript += " var editor2 = document.getElementById('" & l_strEditor2ID & "').contentWindow;"
        ' Every remaining handler makes this focus-based choice before its own logic, which
        ' otherwise matches the one in Create.
        l_strJavaScript += vbTab & "var editor = editor1.editGetFocus() > editor2.editGetFocus() ? editor1 : editor2;"
        l_strJavaScript += " if(menu.selectedItem.value == 'NEW') editor.editNew();"
        l_strJavaScript += " if(menu.selectedItem.value == 'TEMPLATE') editor.editOpen(6);"
        l_strJavaScript += "}"

        'on upload button clicked
        l_strJavaScript += "function onUploadClicked(id) {"
        l_strJavaScript += " var menu = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor1 = document.getElementById('" & l_strEditor1ID & "').contentWindow;"
        l_strJavaScript += " var editor2 = document.getElementById('" & l_strEditor2ID & "').contentWindow;"
        l_strJavaScript += vbTab & "var editor = editor1.editGetFocus() > editor2.editGetFocus() ? editor1 : editor2;"
        l_strJavaScript += " if(menu.selectedItem.value == 'UPLOADIMG') editor.editUpload('','',0);"
        l_strJavaScript += " if(menu.selectedItem.value == 'UPLOADDOC') editor.editUpload('','',1);"
        l_strJavaScript += "}"

        'on createtable button clicked (this event handler is used by tablepopup button)
        l_strJavaScript += "function onCreateTable(id) {"
        l_strJavaScript += " var popup = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor1 = document.getElementById('" & l_strEditor1ID & "').contentWindow;"
        l_strJavaScript += " var editor2 = document.getElementById('" & l_strEditor2ID & "').contentWindow;"
        l_strJavaScript += vbTab & "var editor = editor1.editGetFocus() > editor2.editGetFocus() ? editor1 : editor2;"
        ' As in Create, an empty popup value means nothing was picked, and no table is created.
        l_strJavaScript += " if(popup.value != '') {"
        l_strJavaScript += "  var temp = popup.value.split(':');"
        l_strJavaScript += "  editor.editCreateTable(temp[0],temp[1]);}"
        l_strJavaScript += "}"

        'on image button clicked
        l_strJavaScript += "function onImageClicked(id) {"
        l_strJavaScript += " var menu = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor1 = document.getElementById('" & l_strEditor1ID & "').contentWindow;"
        l_strJavaScript += " var editor2 = document.getElementById('" & l_strEditor2ID & "').contentWindow;"
        l_strJavaScript += vbTab & "var editor = editor1.editGetFocus() > editor2.editGetFocus() ? editor1 : editor2;"
        l_strJavaScript += " if(menu.selectedItem.value == 'INSERTLOC') editor.editInsertObject('IMAGE');"
        l_strJavaScript += " if(menu.selectedItem.value == 'INSERTWEB') editor.editInsertObject('IMAGEWEB');"
        l_strJavaScript += " if(menu.selectedItem.value == 'INSERTSERVER') editor.editOpen(3);"
        l_strJavaScript += " if(menu.selectedItem.value == 'INSERTUP') editor.editUpload('','',0,true);"
        l_strJavaScript += "}"

        'on character button clicked (this event handler is used by charpopup button)
        l_strJavaScript += "function onCharClicked(id) {"
        l_strJavaScript += " var popup = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor1 = document.getElementById('" & l_strEditor1ID & "').contentWindow;"
        l_strJavaScript += " var editor2 = document.getElementById('" & l_strEditor2ID & "').contentWindow;"
        l_strJavaScript += vbTab & "var editor = editor1.editGetFocus() > editor2.editGetFocus() ? editor1 : editor2;"
        l_strJavaScript += " if(popup.value != '')"
        l_strJavaScript += "  editor.editInsertHtml(popup.value);"
        l_strJavaScript += "}"

        'on style combo changed
        l_strJavaScript += "function onStyleComboChanged(id) {"
        l_strJavaScript += " var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor1 = document.getElementById('" & l_strEditor1ID & "').contentWindow;"
        l_strJavaScript += " var editor2 = document.getElementById('" & l_strEditor2ID & "').contentWindow;"
        l_strJavaScript += vbTab & "var editor = editor1.editGetFocus() > editor2.editGetFocus() ? editor1 : editor2;"
        l_strJavaScript += " if(combo.selectedItem.value == 'STANDARD')"
        l_strJavaScript += "  editor.editSetStyle('');"
        l_strJavaScript += " else"
        l_strJavaScript += "  editor.editSetStyle(combo.selectedItem.value);"
        l_strJavaScript += "}"
        'on format combo changed
        l_strJavaScript += "function onFormatComboChanged(id) {"
        l_strJavaScript += " var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor1 = document.getElementById('" & l_strEditor1ID & "').contentWindow;"
        l_strJavaScript += " var editor2 = document.getElementById('" & l_strEditor2ID & "').contentWindow;"
        l_strJavaScript += vbTab & "var editor = editor1.editGetFocus() > editor2.editGetFocus() ? editor1 : editor2;"
        l_strJavaScript += " var value = combo.selectedItem.value;"
        l_strJavaScript += " if (value == 'NORMAL') {"
        l_strJavaScript += "  editor.editFormat('Normal');"
        l_strJavaScript += "  editor.editRemoveFormat();"
        l_strJavaScript += " } else {"
        l_strJavaScript += "  editor.editFormat(value);"
        l_strJavaScript += " }"
        l_strJavaScript += "}"

        'on font combo changed
        l_strJavaScript += "function onFontComboChanged(id) {"
        l_strJavaScript += " var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor1 = document.getElementById('" & l_strEditor1ID & "').contentWindow;"
        l_strJavaScript += " var editor2 = document.getElementById('" & l_strEditor2ID & "').contentWindow;"
        l_strJavaScript += vbTab & "var editor = editor1.editGetFocus() > editor2.editGetFocus() ? editor1 : editor2;"
        l_strJavaScript += " var value = combo.selectedItem.value;"
        l_strJavaScript += " editor.editFont(value);"
        l_strJavaScript += "}"
        'on font size combo changed
        l_strJavaScript += "function onFontSizeComboChanged(id) {"
        l_strJavaScript += " var combo = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor1 = document.getElementById('" & l_strEditor1ID & "').contentWindow;"
        l_strJavaScript += " var editor2 = document.getElementById('" & l_strEditor2ID & "').contentWindow;"
        l_strJavaScript += vbTab & "var editor = editor1.editGetFocus() > editor2.editGetFocus() ? editor1 : editor2;"
        l_strJavaScript += " var value = combo.selectedItem.value;"
        l_strJavaScript += " editor.editFontSize(value);"
        l_strJavaScript += "}"

        'onchange text color
        l_strJavaScript += "function onChangeTextColor(id) {"
        l_strJavaScript += " var button = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor1 = document.getElementById('" & l_strEditor1ID & "').contentWindow;"
        l_strJavaScript += " var editor2 = document.getElementById('" & l_strEditor2ID & "').contentWindow;"
        l_strJavaScript += vbTab & "var editor = editor1.editGetFocus() > editor2.editGetFocus() ? editor1 : editor2;"
        l_strJavaScript += " editor.editColor(button.color);"
        l_strJavaScript += "}"
        'onchange background color
        l_strJavaScript += "function onChangeBackgroundColor(id) {"
        l_strJavaScript += " var button = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor1 = document.getElementById('" & l_strEditor1ID & "').contentWindow;"
        l_strJavaScript += " var editor2 = document.getElementById('" & l_strEditor2ID & "').contentWindow;"
        l_strJavaScript += vbTab & "var editor = editor1.editGetFocus() > editor2.editGetFocus() ? editor1 : editor2;"
        l_strJavaScript += " editor.editBackColor(button.color);"
        l_strJavaScript += "}"

        'on cleaner clicked
        l_strJavaScript += "function onCleanerClicked(id) {"
        l_strJavaScript += " var menu = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor1 = document.getElementById('" & l_strEditor1ID & "').contentWindow;"
        l_strJavaScript += " var editor2 = document.getElementById('" & l_strEditor2ID & "').contentWindow;"
        l_strJavaScript += vbTab & "var editor = editor1.editGetFocus() > editor2.editGetFocus() ? editor1 : editor2;"
        l_strJavaScript += " if(menu.selectedItem.value == 'RMSTYLE') editor.editClean(0);"
        l_strJavaScript += " if(menu.selectedItem.value == 'RMFORMAT') editor.editClean(1);"
        l_strJavaScript += " if(menu.selectedItem.value == 'RMEMPTY') editor.editClean(2);"
        l_strJavaScript += " if(menu.selectedItem.value == 'RMWORD') editor.editClean(3);"
        l_strJavaScript += "}"

        'on zoom clicked
        l_strJavaScript += "function onZoomClicked(id) {"
        l_strJavaScript += " var menu = __objToolbars_" & ToolbarTop.ClientID & ".getElementById(id);"
        l_strJavaScript += " var editor1 = document.getElementById('" & l_strEditor1ID & "').contentWindow;"
        l_strJavaScript += " var editor2 = document.getElementById('" & l_strEditor2ID & "').contentWindow;"
        l_strJavaScript += vbTab & "var editor = editor1.editGetFocus() > editor2.editGetFocus() ? editor1 : editor2;"
        l_strJavaScript += " editor.editZoom(menu.selectedItem.value);"
        l_strJavaScript += "}"


        ' This script ends after the zoom handler, so onSWClicked and onDocumentFieldClicked exist
        ' on the page only when Create's block is the one registered.
        l_strJavaScript += "</script>"
        ' Uses the same type and key as Create, so on any one page only the first of the two
        ' registrations is emitted.
        Page.ClientScript.RegisterClientScriptBlock(Page.GetType, "onToolbarEvents", l_strJavaScript)
    End Sub

End Module
