' Writes a page-top toolbar into the detail output object: stylesheet and script includes, a
' holder cell, a title table, and a script block that builds the toolbar when the page runs.
' AddToolBar gathers two JavaScript strings as it goes. One holds the statements that add buttons
' and separators to objToolbar, and the other holds the onNew/onSave/onReplace-style handler
' functions those buttons name. The button statements are emitted inside toolbarCreate between
' begin and end separators. The handlers follow it, then LoadToolBar, which calls toolbarCreate.
' The order matters: the button strings must be complete before the script block is printed.
Option Strict Off
Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports CommonSystem.modCode
Imports CommonSystem.modConstant
Imports CommonSystem.modDatabase
Imports CommonSystem.modDBUtil
Imports CommonSystem.modRecordUtil
Imports CommonSystem.modStartup
Imports CommonSystem.modTable
Imports CommonSystem.modUtil
Imports CommonSystem.TableObject
Imports CommonDBLayer.modSystemTable

Partial Public Class clsScreenWizard

    ''' <summary>
    ''' Each button appears in one of two forms. The live form gets a real image, a disabled image
    ''' and a handler. The dimmed form gets an empty action and no handler, and is used when
    ''' Activity is NEW or REPLICATE or m_blnIsPostBack is set. Visibility is set by the Hide*,
    ''' FormOnly, GridOnly and bolEditButtons flags and by Sys.ViewOnly and Sys.ViewOnlyRecord.
    ''' Sys.ViewOnly is tested here, not the ViewOnly parameter. Query strings are built from
    ''' Sys.SWServerName and Sys.WebForm, then extended by WriteAddParams.
    ''' </summary>
    Private Sub AddToolBar(ByVal Sys As CommonSystem.clsSystem, ByRef l_objDetailPL As clsPL, ByVal TableNumber As Long, ByVal ViewOnly As Boolean, ByVal HideAdd As Boolean, ByVal HideReplicate As Boolean, ByVal FormOnly As Boolean, ByVal Activity As String, ByRef HideDelete As Boolean, ByVal NewDefaults As String, ByVal WhereClause As String, ByVal bolEditButtons As Boolean, ByRef l_varSysRowID As Object, ByVal l_strSearchParam As String, ByVal l_strBarButton As String, ByVal strHelpFile As String, ByVal GridOnly As Boolean, ByVal v_blnAutoSize As Boolean, ByVal v_lngDefWidth As Long, ByVal v_intReplaceMerge As Integer, ByVal v_strBarButtonScript As String, ByVal v_blnNoTitle As Boolean, ByVal v_strJustBeforeSubmit As String, ByVal v_blnAdvancedFind As Boolean, Optional ByVal v_strReturn As String = "")

        Dim l_strLink As String
        Dim l_strTempString As String
        Dim l_strToolbarCode As String
        Dim l_strJavaCode As String

        Dim l_blnDGCVersion As Boolean

        l_strToolbarCode = ""
        l_strJavaCode = ""

        ' Only when m_strFlags is exactly "DGC" do the standard buttons get text captions (New,
        ' Save, Delete…). Otherwise IIf passes an empty caption and they show as icons only.
        l_blnDGCVersion = (m_strFlags = "DGC")

        ' These includes must come before the script block printed at the end, which calls
        ' objToolbars.createToolbar, createButton and getElementByTag.
        PrintLine(l_objDetailPL, "<link rel=""stylesheet"" href=""" & Sys.SWServerName & "toolbar/design/style/pinToolbar.css"" type=""text/css"">")
        PrintLine(l_objDetailPL, "<script LANGUAGE=""JavaScript"" src=""" & Sys.SWServerName & "toolbar/include/browser.js""></script>")
        PrintLine(l_objDetailPL, "<script LANGUAGE=""JavaScript"" src=""" & Sys.SWServerName & "toolbar/key/pinToolbarKey.js""></script>")
        PrintLine(l_objDetailPL, "<script LANGUAGE=""JavaScript"" src=""" & Sys.SWServerName & "toolbar/include/pinToolbar.js""></script>")
        PrintLine(l_objDetailPL, "<script LANGUAGE=""JavaScript"" src=""" & Sys.SWServerName & "toolbar/menu/pinMenu.js""></script>")
        ' The toolbar is drawn into the empty "toolbar" div inside this full-width, non-wrapping
        ' cell. The cell and table are closed only after every button string has been built.
        PrintLine(l_objDetailPL, "<TABLE Border=0 cellspacing=""0"" cellpadding=""0"" style=""border-collapse: collapse;Width:100%;"">")
        PrintLine(l_objDetailPL, "<TR><TD style=""white-space: nowrap;width:100%;"">")
        PrintLine(l_objDetailPL, "<div id=""toolbar"" style=""height:100%""></div>")
        ' New, Replicate, Save, Cancel and Delete are all gated on edit buttons being requested
        ' and the screen not being grid-only.
        If bolEditButtons And Not GridOnly Then
            ' Adding records also requires that the system is not view-only and that neither
            ' HideAdd nor FormOnly is set.
            If Not Sys.ViewOnly And Not HideAdd And Not FormOnly Then
                ' This guard recurs for every action. If the current activity is not NEW or
                ' REPLICATE and this is not a postback, the live button and its handler are
                ' emitted. Otherwise a dimmed placeholder is emitted.
                If Activity <> "NEW" And Activity <> "REPLICATE" And Not m_blnIsPostBack Then
                    ' The current row id is URL-encoded into the link so the new record can be
                    ' created relative to it. Any search parameters and the user string follow,
                    ' and WriteAddParams adds the rest.
                    l_strLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & TableNumber & "&SysRowID=" & Sys.WebParent.Server.URLEnCode(l_varSysRowID)
                    l_strTempString = l_strLink & "&Activity=NEW" & l_strSearchParam & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, HideAdd, HideDelete, FormOnly, "", False, WhereClause, NewDefaults)

                    ' The action text "xxx=11;onNew" names the handler defined in the Java code
                    ' string below. The button tag "cmdNew" is what later getElementByTag calls
                    ' look up.
                    l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""" & IIf(l_blnDGCVersion, "New", "") & """,""" & Sys.SWServerName & "images/add.gif"",""xxx=11;onNew"",""New"",""cmdNew""));" & Chr(13)
                    l_strToolbarCode = l_strToolbarCode & "objToolbars.getElementByTag(""cmdNew"").imageDisabled = '" & Sys.SWServerName & "images/dimadd.gif';" & Chr(13)
                    ' WrapAction's output becomes the body of onNew. The extra query text splices
                    ' the page's m_intTab and m_intUDFTab values in at click time through
                    ' single-quoted JavaScript concatenation.
                    l_strJavaCode = l_strJavaCode & "function onNew(){" & WrapAction(Sys, l_strTempString, False, "&Tab='+m_intTab+'&UDFTab='+m_intUDFTab+'") & "}" & Chr(13)

                    ' Replicate follows the same link pattern as New but with Activity=REPLICATE.
                    ' It is omitted entirely when HideReplicate is set, in both the live and
                    ' dimmed forms.
                    If Not HideReplicate Then
                        l_strLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & TableNumber & "&SysRowID=" & Sys.WebParent.Server.URLEnCode(l_varSysRowID)
                        l_strTempString = l_strLink & "&Activity=REPLICATE" & l_strSearchParam & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, HideAdd, HideDelete, FormOnly, "", False, WhereClause, NewDefaults)

                        l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""" & IIf(l_blnDGCVersion, "Replicate", "") & """,""" & Sys.SWServerName & "images/replicate.gif"",""xxx=11;onReplicate"",""Replicate"",""cmdReplicate""));" & Chr(13)
                        l_strToolbarCode = l_strToolbarCode & "objToolbars.getElementByTag(""cmdReplicate"").imageDisabled = '" & Sys.SWServerName & "images/dimreplicate.gif';" & Chr(13)
                        l_strJavaCode = l_strJavaCode & "function onReplicate(){" & WrapAction(Sys, l_strTempString, False, "&Tab='+m_intTab+'&UDFTab='+m_intUDFTab+'") & "}" & Chr(13)
                    End If
                Else
                    ' The dimmed placeholders use the dim images and an empty action string.
                    ' Clicking them does nothing, and no onNew or onReplicate function is written.
                    l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""" & IIf(l_blnDGCVersion, "New", "") & """,""" & Sys.SWServerName & "images/dimadd.gif"",""""," & """New"",""cmdNew""));" & Chr(13)
                    If Not HideReplicate Then
                        l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""" & IIf(l_blnDGCVersion, "Replicate", "") & """,""" & Sys.SWServerName & "images/dimreplicate.gif"",""""," & """Replicate"",""cmdReplicate""));" & Chr(13)
                    End If
                End If
            End If

            ' Save, Cancel and Delete need both the system and the record to be editable. Either
            ' view-only flag drops the whole group, including its leading separator.
            If Not Sys.ViewOnly AndAlso Not Sys.ViewOnlyRecord Then
                ' The separator image path is left as a JavaScript expression, so the design
                ' variable declared in toolbarCreate picks the style folder at run time.
                l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createSeparator(""" & Sys.SWServerName & "toolbar/design/image/style"" + design + ""/separator.gif""));"

                ' This link has no Activity parameter. The tab values are spliced in with double
                ' quotes, which matches the double-quoted string that onCancel passes to
                ' window.open.
                l_strLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & TableNumber & "&Tab=""+m_intTab+""&UDFTab=""+m_intUDFTab+""&SysRowID=" & Sys.WebParent.Server.URLEnCode(l_varSysRowID)
                l_strTempString = l_strLink & l_strSearchParam & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, HideAdd, HideDelete, FormOnly, "", False, WhereClause, NewDefaults)

                ' Outside NEW/REPLICATE, Save and Cancel both start disabled. The live branch
                ' emits lines that set enabled=false on both.
                If Activity <> "NEW" And Activity <> "REPLICATE" And Not m_blnIsPostBack Then
                    l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""" & IIf(l_blnDGCVersion, "Save", "") & """,""" & Sys.SWServerName & "images/save.gif"",""xxx=11;onSave"",""Save"",""cmdSave""));" & Chr(13)
                    l_strToolbarCode = l_strToolbarCode & "objToolbars.getElementByTag(""cmdSave"").imageDisabled = '" & Sys.SWServerName & "images/dimsave.gif';" & Chr(13)
                    l_strToolbarCode = l_strToolbarCode & "objToolbars.getElementByTag(""cmdSave"").enabled=false;" & Chr(13)

                    ' onSave disables its own button first, then runs the caller's
                    ' v_strJustBeforeSubmit script text, then calls onSubmitSWMain('N',0). Because
                    ' of that order, injected code can run or prepare fields before the submit.
                    l_strJavaCode = l_strJavaCode & "function onSave(){objToolbars.getElementByTag(""cmdSave"").enabled=false;" & v_strJustBeforeSubmit & "onSubmitSWMain('N',0);}" & Chr(13)

                    l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""" & IIf(l_blnDGCVersion, "Cancel", "") & """,""" & Sys.SWServerName & "images/cancel.gif"",""xxx=11;onCancel"",""Cancel"",""cmdCancel""));" & Chr(13)
                    l_strToolbarCode = l_strToolbarCode & "objToolbars.getElementByTag(""cmdCancel"").imageDisabled = '" & Sys.SWServerName & "images/dimcancel.gif';" & Chr(13)
                    l_strToolbarCode = l_strToolbarCode & "objToolbars.getElementByTag(""cmdCancel"").enabled=false;" & Chr(13)

                    ' Cancel reloads the record link without an Activity, in the window named by
                    ' m_strTarget.
                    l_strJavaCode = l_strJavaCode & "function onCancel(){window.open(""" & l_strTempString & """,""" & m_strTarget & """);}" & Chr(13)
                Else
                    ' For NEW, REPLICATE or a postback, Save is emitted without the enabled=false
                    ' line. Its action string also calls onSave() directly rather than naming it.
                    l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""" & IIf(l_blnDGCVersion, "Save", "") & """,""" & Sys.SWServerName & "images/save.gif"",""xxx=11;onSave();"",""Save"",""cmdSave""));" & Chr(13)
                    l_strToolbarCode = l_strToolbarCode & "objToolbars.getElementByTag(""cmdSave"").imageDisabled = '" & Sys.SWServerName & "images/dimsave.gif';" & Chr(13)

                    l_strJavaCode = l_strJavaCode & "function onSave(){objToolbars.getElementByTag(""cmdSave"").enabled=false;" & v_strJustBeforeSubmit & "onSubmitSWMain('N',0);}" & Chr(13)

                    l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""" & IIf(l_blnDGCVersion, "Cancel", "") & """,""" & Sys.SWServerName & "images/cancel.gif"",""xxx=11;onCancel"",""Cancel"",""cmdCancel""));" & Chr(13)
                    l_strToolbarCode = l_strToolbarCode & "objToolbars.getElementByTag(""cmdCancel"").imageDisabled = '" & Sys.SWServerName & "images/dimcancel.gif';" & Chr(13)
                    l_strJavaCode = l_strJavaCode & "function onCancel(){window.open(""" & l_strTempString & """,""" & m_strTarget & """);}" & Chr(13)
                End If

                ' Delete and its separator appear only when HideDelete is false. The live form is
                ' further limited to non-grid, non-postback, non-new activity.
                If Not HideDelete Then
                    l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createSeparator(""" & Sys.SWServerName & "toolbar/design/image/style"" + design + ""/separator.gif""));" & Chr(13)
                    If Activity <> "NEW" And Activity <> "REPLICATE" And Not GridOnly And Not m_blnIsPostBack Then
                        l_strLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & TableNumber & "&Tab='+m_intTab+'&UDFTab='+m_intUDFTab+'&SysRowID=" & Sys.WebParent.Server.URLEnCode(l_varSysRowID)
                        l_strTempString = l_strLink & "&Activity=DELETE" & l_strSearchParam & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, HideAdd, HideDelete, FormOnly, "", False, WhereClause, NewDefaults)

                        l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""" & IIf(l_blnDGCVersion, "Delete", "") & """,""" & Sys.SWServerName & "images/delete.gif"",""xxx=11;onDelete"",""Delete"",""cmdDelete""));" & Chr(13)
                        l_strToolbarCode = l_strToolbarCode & "objToolbars.getElementByTag(""cmdDelete"").imageDisabled = '" & Sys.SWServerName & "images/dimdelete.gif';" & Chr(13)
                        ' The DELETE link built just above is not passed to the handler. onDelete
                        ' only calls DeleteRec() in the page.
                        l_strJavaCode = l_strJavaCode & "function onDelete(){DeleteRec();}" & Chr(13)
                    Else
                        l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""" & IIf(l_blnDGCVersion, "Delete", "") & """,""" & Sys.SWServerName & "images/dimdelete.gif"",""""," & """Delete"",""cmdDelete""));" & Chr(13)
                    End If
                End If
            End If
        End If
        ' v_intReplaceMerge picks the record-key actions. 1 gives Replace only, 2 gives Replace
        ' then Merge, 3 gives Merge only, and any other value gives neither. For example, with 2 a
        ' single separator precedes Replace and Merge follows it directly. With 3 the Merge block
        ' adds its own separator.
        If v_intReplaceMerge = 1 Or v_intReplaceMerge = 2 Then
            l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createSeparator(""" & Sys.SWServerName & "toolbar/design/image/style"" + design + ""/separator.gif""));" & Chr(13)
            If Activity <> "NEW" And Activity <> "REPLICATE" And Not m_blnIsPostBack Then
                l_strLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & TableNumber & "&SysRowID=" & Sys.WebParent.Server.URLEnCode(l_varSysRowID)
                ' Unlike the other links, Replace and Merge also carry UtilityWeb.WriteWhere's
                ' rendering of the where clause ahead of WriteAddParams.
                l_strTempString = l_strLink & "&Activity=REPLACE" & l_strSearchParam & "&UserString=" & Sys.objSecurity.UserString & UtilityWeb.WriteWhere(Sys, WhereClause) & WriteAddParams(Sys, HideAdd, HideDelete, FormOnly, "", False, WhereClause, NewDefaults)

                l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""" & IIf(l_blnDGCVersion, "Replace", "") & """,""" & Sys.SWServerName & "images/Replace.gif"",""xxx=11;onReplace"",""Replace"",""cmdReplace""));" & Chr(13)
                l_strToolbarCode = l_strToolbarCode & "objToolbars.getElementByTag(""cmdReplace"").imageDisabled = '" & Sys.SWServerName & "images/dimReplace.gif';" & Chr(13)
                ' The link string is replaced by a javascript: snippet. It prompts for a new
                ' value, showing the encoded original row id, and runs the WrapAction navigation
                ' with &NewValue appended. It does this only if the prompt returns neither null
                ' (dismissed) nor an empty string.
                l_strTempString = "javascript:x=prompt('Replace Primary Field!  This action cannot be undone (PERMANENT)!\nOriginal Value: " & Sys.WebParent.Server.URLEnCode(l_varSysRowID) & "','');" & _
                                  " if (x != null && x!= '') {" & WrapAction(Sys, l_strTempString, False, "&NewValue='+x+'&Tab='+m_intTab+'&UDFTab='+m_intUDFTab+'") & "};"
                l_strJavaCode = l_strJavaCode & "function onReplace(){" & l_strTempString & "}" & Chr(13)
            Else
                l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton("""",""" & Sys.SWServerName & "images/dimReplace.gif"",""""," & """Replace"",""cmdQBuild""));" & Chr(13)
            End If
        End If
        ' Value 2 reaches this block right after Replace, so the separator is added only for 3.
        ' This avoids two separators in a row.
        If v_intReplaceMerge = 2 Or v_intReplaceMerge = 3 Then
            If v_intReplaceMerge = 3 Then
                l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createSeparator(""" & Sys.SWServerName & "toolbar/design/image/style"" + design + ""/separator.gif""));" & Chr(13)
            End If
            If Activity <> "NEW" And Activity <> "REPLICATE" And Not m_blnIsPostBack Then
                l_strLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & TableNumber & "&SysRowID=" & Sys.WebParent.Server.URLEnCode(l_varSysRowID)
                l_strTempString = l_strLink & "&Activity=MERGE" & l_strSearchParam & "&UserString=" & Sys.objSecurity.UserString & UtilityWeb.WriteWhere(Sys, WhereClause) & WriteAddParams(Sys, HideAdd, HideDelete, FormOnly, "", False, WhereClause, NewDefaults)

                l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""" & IIf(l_blnDGCVersion, "Merge", "") & """,""" & Sys.SWServerName & "images/Merge.gif"",""xxx=11;onMerge"",""Merge"",""cmdMerge""));" & Chr(13)
                l_strToolbarCode = l_strToolbarCode & "objToolbars.getElementByTag(""cmdMerge"").imageDisabled = '" & Sys.SWServerName & "images/dimMerge.gif';" & Chr(13)
                ' Same prompt-and-navigate pattern as Replace but with Activity=MERGE. An empty or
                ' cancelled prompt leaves the page unchanged.
                l_strTempString = "javascript:x=prompt('Merge Primary Field!  This action cannot be undone (PERMANENT)!\nOriginal Value: " & Sys.WebParent.Server.URLEnCode(l_varSysRowID) & "','');" & _
                                  " if (x != null && x!= '') {" & WrapAction(Sys, l_strTempString, False, "&NewValue='+x+'&Tab='+m_intTab+'&UDFTab='+m_intUDFTab+'") & "};"
                l_strJavaCode = l_strJavaCode & "function onMerge(){" & l_strTempString & "}" & Chr(13)
            Else
                l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton("""",""" & Sys.SWServerName & "images/dimMerge.gif"",""""," & """Merge"",""cmdQBuild""));" & Chr(13)
            End If
        End If
        ' The search tools depend on Sys.FormOnly (not the FormOnly parameter) and on
        ' m_blnNoBanner, not on the edit-button flags. They can therefore appear on grid-only or
        ' view-only screens.
        If Not Sys.FormOnly And Not m_blnNoBanner Then
            'Show Advanced Search icon if we have an adv search on this screen.
            If v_blnAdvancedFind Then
                l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createSeparator(""" & Sys.SWServerName & "toolbar/design/image/style"" + design + ""/separator.gif""));" & Chr(13)
                If Activity <> "NEW" And Activity <> "REPLICATE" And Not m_blnIsPostBack Then
                    ' The advanced search page is opened with ActType=SHOW and VIEWONLYRECORD=Y,
                    ' and replaces the whole window through "_top".
                    l_strLink = Sys.SWServerName & Sys.WebForm & "?Activity=ADVSEARCH&ActType=SHOW&TableNumber=" & TableNumber & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, HideAdd, HideDelete, FormOnly, "", False, WhereClause, NewDefaults) & "&VIEWONLYRECORD=Y"
                    l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""""," & """" & Sys.SWServerName & "images/AdvSearch.gif"",""xxx=11;onAdvSearch"",""Advanced Search"",""cmdAdvSearch""));" & Chr(13)
                    l_strToolbarCode = l_strToolbarCode & "objToolbars.getElementByTag(""cmdAdvSearch"").imageDisabled = '" & Sys.SWServerName & "images/dimAdvSearch.gif';" & Chr(13)
                    l_strJavaCode = l_strJavaCode & "function onAdvSearch(){window.open(""" & l_strLink & """,""_top"");}" & Chr(13)
                Else
                    l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""""," & """" & Sys.SWServerName & "images/dimAdvSearch.gif"",""""," & """Advanced Search"",""cmdAdvSearch""));" & Chr(13)
                End If
            End If

            ' Query Builder mirrors Advanced Search, keyed on Sys.g_blnQueryBuilder, with
            ' Activity=QBUILD.
            If Sys.g_blnQueryBuilder Then
                l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createSeparator(""" & Sys.SWServerName & "toolbar/design/image/style"" + design + ""/separator.gif""));" & Chr(13)
                If Activity <> "NEW" And Activity <> "REPLICATE" And Not m_blnIsPostBack Then
                    l_strLink = Sys.SWServerName & Sys.WebForm & "?Activity=QBUILD&ActType=SHOW&TableNumber=" & TableNumber & "&UserString=" & Sys.objSecurity.UserString & WriteAddParams(Sys, HideAdd, HideDelete, FormOnly, "", False, WhereClause, NewDefaults) & "&VIEWONLYRECORD=Y"
                    l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""""," & """" & Sys.SWServerName & "images/QBuild.gif"",""xxx=11;onQB"",""Query Builder"",""cmdQBuild""));" & Chr(13)
                    l_strToolbarCode = l_strToolbarCode & "objToolbars.getElementByTag(""cmdQBuild"").imageDisabled = '" & Sys.SWServerName & "images/dimQBuild.gif';" & Chr(13)
                    l_strJavaCode = l_strJavaCode & "function onQB(){window.open(""" & l_strLink & """,""_top"");}" & Chr(13)
                Else
                    l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""""," & """" & Sys.SWServerName & "images/dimQBuild.gif"",""""," & """Query Builder"",""cmdQBuild""));" & Chr(13)
                End If
            End If
        End If
        ' Caller-supplied buttons are appended raw, as ready-made toolbar statements. Their script
        ' is kept only when the button text is non-blank after Trim, so a script passed with blank
        ' button text is dropped.
        If Len(Trim(l_strBarButton)) > 0 Then
            l_strToolbarCode = l_strToolbarCode & l_strBarButton
            l_strJavaCode = l_strJavaCode & v_strBarButtonScript
        End If

        ' The help file path is appended straight to Sys.SWServerName and opened in a new window.
        If Len(Trim(strHelpFile)) > 0 Then
            l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createSeparator(""" & Sys.SWServerName & "toolbar/design/image/style"" + design + ""/separator.gif""));" & Chr(13)
            l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""" & IIf(l_blnDGCVersion, "Help", "") & """,""" & Sys.SWServerName & "images/help.gif"",""xxx=11;onHelp"",""Help"",""cmdHelp""));" & Chr(13)
            l_strJavaCode = l_strJavaCode & "function onHelp(){window.open(""" & Sys.SWServerName & strHelpFile & """,""_blank"");}" & Chr(13)
        End If

        ' Return and Home both appear only when a return URL is given.
        If Len(Trim(v_strReturn)) > 0 Then
            l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createSeparator(""" & Sys.SWServerName & "toolbar/design/image/style"" + design + ""/separator.gif""));" & Chr(13)
            l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""""," & """" & Sys.SWServerName & "images/exit.gif"",""onReturn"",""Return"",""cmdReturn""));" & Chr(13)
            l_strToolbarCode = l_strToolbarCode & "objToolbars.getElementByTag(""cmdReturn"").imageDisabled = '" & Sys.SWServerName & "images/exit.gif';" & Chr(13)
            ' If there is no cmdSave button, or it is disabled, onReturn navigates straight to
            ' v_strReturn. Otherwise it asks: OK calls onSave, and Cancel leaves without saving.
            ' For example, on a NEW record Save is emitted enabled, so Return prompts first.
            l_strJavaCode = l_strJavaCode & "function onReturn() {if (objToolbars.getElementByTag(""cmdSave"")==null||objToolbars.getElementByTag(""cmdSave"").enabled==false) {window.open(""" & v_strReturn & """,""_top"");  } " & " else { var answer = confirm(""*Warning: Unsaved Changes *\n OK to Save\n Cancel to Exit without Saving""); if (answer) { onSave(); } else { window.open(""" & v_strReturn & """,""_top""); } } }" & Chr(13)
        End If

        If Len(Trim(v_strReturn)) > 0 Then
            ' The user string is read from the current request's query string and URL-encoded
            ' here. The other links instead use Sys.objSecurity.UserString.
            Dim l_strUserString As String = Sys.WebParent.Request.QueryString("UserString")
            Dim l_strLinkToResultsPage As String
            l_strLinkToResultsPage = Sys.SWServerName & "ResultsHome.aspx?UserString=" & Sys.WebParent.Server.URLEnCode(l_strUserString)

            l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createSeparator(""" & Sys.SWServerName & "toolbar/design/image/style"" + design + ""/separator.gif""));" & Chr(13)
            l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createButton(""""," & """" & Sys.SWServerName & "images/home_16x16.png"",""onReturnHome"",""Home"",""cmdReturnHome""));" & Chr(13)
            l_strToolbarCode = l_strToolbarCode & "objToolbars.getElementByTag(""cmdReturnHome"").imageDisabled = '" & Sys.SWServerName & "images/home_16x16.png';" & Chr(13)
            ' Same unsaved-changes check as onReturn, but the target is ResultsHome.aspx under the
            ' server root.
            l_strJavaCode = l_strJavaCode & "function onReturnHome() {if (objToolbars.getElementByTag(""cmdSave"")==null||objToolbars.getElementByTag(""cmdSave"").enabled==false) {window.open(""" & l_strLinkToResultsPage & """,""_top"");  } " & " else { var answer = confirm(""*Warning: Unsaved Changes *\n OK to Save\n Cancel to Exit without Saving""); if (answer) { onSave(); } else { window.open(""" & l_strLinkToResultsPage & """,""_top""); } } }" & Chr(13)
        End If

        ' A red "New" label marks a record being created or replicated. It uses the same
        ' edit-button and non-grid conditions as the button group.
        If (Activity = "NEW" Or Activity = "REPLICATE") And bolEditButtons And Not GridOnly Then
            l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createSeparator(""" & Sys.SWServerName & "toolbar/design/image/style"" + design + ""/separator.gif""));" & Chr(13)
            l_strToolbarCode = l_strToolbarCode & "objToolbar.add(objToolbars.createLabel(""<font color=#FF0000>&nbsp;&nbsp;New</font>"")" & ");" & Chr(13)
        End If

        PrintLine(l_objDetailPL, "</TD></TR>")
        PrintLine(l_objDetailPL, "</TABLE>")

        ' The title table follows the toolbar table. Its width is 100% when auto-sizing or when
        ' the default width is 0. Otherwise it is v_lngDefWidth integer-divided by 15 in pixels;
        ' for example, 9000 gives 600px.
        If Not v_blnNoTitle Then
            l_objDetailPL.PrintLine("<TABLE style=""WIDTH:" & IIf(v_blnAutoSize Or v_lngDefWidth = 0, "100%", (v_lngDefWidth \ 15) & "px") & ";"" Border=0 cellspacing=""0"" cellpadding=""0"">")

            l_objDetailPL.PrintLine(vbTab & "<TR><TD style=""white-space: nowrap;""><font size=""1"">&nbsp;</td></TR>")
            ' Sys.Title is written into the HTML as given, centered in bold 14pt text between
            ' small spacer rows.
            l_objDetailPL.PrintLine(vbTab & "<TR><TD align=""center"" style=""white-space: nowrap;font-size: 14pt; font-family: Helvetica; font-weight: bold;"">" & Sys.Title & "</td></TR>")
            If Not GridOnly Then
                l_objDetailPL.PrintLine(vbTab & "<TR><TD style=""white-space: nowrap;""><font size=""1"">&nbsp;</td></TR>")
            End If
            l_objDetailPL.PrintLine("</TABLE>")
        Else
            ' With no title, only the spacer row is written, and only when the screen is not
            ' grid-only.
            l_objDetailPL.PrintLine("<TABLE style=""WIDTH:" & IIf(v_blnAutoSize Or v_lngDefWidth = 0, "100%", (v_lngDefWidth \ 15) & "px;") & ";"" Border=0 cellspacing=""0"" cellpadding=""0"">")

            If Not GridOnly Then
                l_objDetailPL.PrintLine(vbTab & "<TR><TD style=""white-space: nowrap;""><font size=""1"">&nbsp;</td></TR>")
            End If
            l_objDetailPL.PrintLine("</TABLE>")
        End If

        PrintLine(l_objDetailPL, "<script>")
        PrintLine(l_objDetailPL, "function toolbarCreate(objToolbars, id)")
        PrintLine(l_objDetailPL, "{")
        PrintLine(l_objDetailPL, "  //")
        ' design is fixed at "3", so the emitted script always takes the first branch (#9EBEF5
        ' background). The same variable also selects the separator image folder.
        PrintLine(l_objDetailPL, "  var design = ""3"";")
        PrintLine(l_objDetailPL, "")
        PrintLine(l_objDetailPL, "  if(design == ""3"") {")
        PrintLine(l_objDetailPL, "    objToolbars.backcolor = ""#9EBEF5"";")
        PrintLine(l_objDetailPL, "  border = false;")
        PrintLine(l_objDetailPL, "  } else if (design == ""4"") {")
        PrintLine(l_objDetailPL, vbTab & "objToolbars.backcolor = ""#E8E8F0"";")
        PrintLine(l_objDetailPL, "    border = false;")
        PrintLine(l_objDetailPL, "  } else {")
        PrintLine(l_objDetailPL, "    objToolbars.backcolor = ""ButtonFace"";")
        PrintLine(l_objDetailPL, "    border = true;")
        PrintLine(l_objDetailPL, "  }")
        PrintLine(l_objDetailPL, "")
        PrintLine(l_objDetailPL, "  // create toolbar object")
        PrintLine(l_objDetailPL, "  var objToolbar = objToolbars.createToolbar();")
        PrintLine(l_objDetailPL, "  // set design")
        PrintLine(l_objDetailPL, "  objToolbar.design = design;")
        PrintLine(l_objDetailPL, "  objToolbar.border = false;")
        PrintLine(l_objDetailPL, "  objToolbar.height = 27;")
        PrintLine(l_objDetailPL, "")
        PrintLine(l_objDetailPL, "  objToolbar.add(objToolbars.createSeparator(""" & Sys.SWServerName & "toolbar/design/image/style"" + design + ""/tbbegin.gif""));")
        ' All buttons and separators gathered above land here, between the tbbegin and tbend
        ' images, in the order their blocks ran.
        PrintLine(l_objDetailPL, l_strToolbarCode)
        PrintLine(l_objDetailPL, vbTab & "//")
        PrintLine(l_objDetailPL, "  objToolbar.add(objToolbars.createSeparator(""" & Sys.SWServerName & "toolbar/design/image/style"" + design + ""/tbend.gif""));")
        PrintLine(l_objDetailPL, "")
        PrintLine(l_objDetailPL, "  // add toolbar to collection")
        PrintLine(l_objDetailPL, "  objToolbars.add(objToolbar);")
        PrintLine(l_objDetailPL, "")
        PrintLine(l_objDetailPL, "  // now create toolbar")
        PrintLine(l_objDetailPL, "  objToolbars.create();")
        PrintLine(l_objDetailPL, "}")
        PrintLine(l_objDetailPL, "")
        ' Handler functions are written at script top level, after toolbarCreate, so the button
        ' action strings can call them by name.
        PrintLine(l_objDetailPL, l_strJavaCode)
        ' LoadToolBar is defined here but not called in this script. It must run after the
        ' included toolbar scripts have loaded.
        PrintLine(l_objDetailPL, "function LoadToolBar()")
        PrintLine(l_objDetailPL, "{")
        PrintLine(l_objDetailPL, "try {")
        ' If reading window.frameElement.id throws, the catch calls toolbarCreate again with the
        ' fixed id "1".
        PrintLine(l_objDetailPL, "    toolbarCreate(objToolbars, window.frameElement.id);")
        PrintLine(l_objDetailPL, "  } catch(Exception) {")
        PrintLine(l_objDetailPL, vbTab & vbTab & "// for opera")
        PrintLine(l_objDetailPL, "    toolbarCreate(objToolbars,""1"");")
        PrintLine(l_objDetailPL, "  }")
        PrintLine(l_objDetailPL, "}")
        PrintLine(l_objDetailPL, "</script>")

    End Sub

End Class
