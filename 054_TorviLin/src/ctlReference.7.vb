' Runs the setup and record-loading side of a table-maintenance user control. InitReference copies
' the control's settings into a clsSWInit object and raises Load so a handler can change them,
' then copies them back. It then reads the RefProperties and RefParent definition rows for
' TableNumber, uses them to set colours, help IDs, layout and button visibility, and builds the
' controls and grid. Finally it loads the first records, starts a new record, or runs a quick or
' advanced search, depending on the Default2* settings. The other routines handle import, saved
' advanced searches, quick-search filtering and the status line, whose counts persist between
' calls.
Imports System.ComponentModel
Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns True unless GetDBSpecific, the RefParent query, SetupControls or SetupGrid fails. A
    ''' failed RefProperties query or an empty initial grid does not make it return False.
    ''' </summary>
    Public Function InitReference() As Boolean
        ' Purpose : This function loads the screen's defaults from the DEF files.
        Dim objArraySet As CommonDBLayer.Arrayset
        Dim strSQL As String
        Dim intItem As Integer
        Dim lngTotalRecords As Integer
        Dim blnViewOnly As Boolean
        Dim objSWInit As clsSWInit
        Dim Bordwidth As Integer
        Dim Bordheight As Integer

        AutoScaleMode = Windows.Forms.AutoScaleMode.Dpi
        ' There are 1440 twips per inch, and integer division gives twips per pixel. For example,
        ' 96 DPI gives 1440 \ 96 = 15, and 120 DPI gives 12.
        g_intDPIFactor = 1440 \ CurrentAutoScaleDimensions.Width

        'Set Splitter variables to our ScreenWizard variables so we can drag between the controls
        spVSet = New VSplit
        With spVSet
            .HostPane = ParentForm
            .LeftPane = fraReference
            .RightPane = Frame1
            .SplitBar = picSplitter
            .SplitOn = False
        End With

        ' The order matters here: the current property values are packed before Load is raised,
        ' and they are read back after it, so the handler's changes take effect before any
        ' definition data is applied.
        objSWInit = New clsSWInit
        objSWInit.FormOnly = FormOnly
        objSWInit.HideAdd = HideAdd
        objSWInit.HideDelete = HideDelete
        objSWInit.HidePrint = HidePrint
        objSWInit.HideReplicate = HideReplicate
        objSWInit.UseImport = UseImport
        objSWInit.UseLetters = UseLetters
        objSWInit.WhereClause = WhereClause
        objSWInit.Top = ParentForm.Top
        objSWInit.Left = ParentForm.Left
        objSWInit.Width = ParentForm.Width
        objSWInit.Height = ParentForm.Height
        blnViewOnly = ViewOnly
        objSWInit.ViewOnly = ViewOnly
        RaiseEvent Load(lngTableNumber, objNewDefaults, Title, objSWInit, m_colCustomMergeFields)
        HideAdd = objSWInit.HideAdd
        HideDelete = objSWInit.HideDelete
        HidePrint = objSWInit.HidePrint
        HideReplicate = objSWInit.HideReplicate
        UseImport = objSWInit.UseImport
        UseLetters = objSWInit.UseLetters
        ViewOnly = objSWInit.ViewOnly
        WhereClause = objSWInit.WhereClause
        FormOnly = objSWInit.FormOnly
        ParentForm.Top = objSWInit.Top
        ParentForm.Left = objSWInit.Left
        ParentForm.Width = objSWInit.Width
        ParentForm.Height = objSWInit.Height
        strActivity = "LOAD"
        ' If no connection of any kind has been set on the reference database object, the
        ' reference data is read through the same connection as the screen definitions.
        If Len(objRefCommonDB.MSAccessDBName) = 0 And Len(objRefCommonDB.ODBCDSName) = 0 And Len(objRefCommonDB.OLEDBConnect) = 0 And Len(objRefCommonDB.Connect) = 0 Then
            objRefCommonDB = objSWCommonDB
        End If
        UpdateControls(True)

        InitReference = False
        m_blnAlreadyUnloaded = False
        m_strFlags = Flags
        InitReference = True
        strSQL = "SELECT Flags, RedForRequired FROM RefProperties"
        If objRefCommonDB.OpenArraySet(strSQL, objArraySet) Then
            If Not objArraySet.IsEmptySet Then
                ' An explicit Flags property wins. The RefProperties value is used, in upper case,
                ' only when the property is blank.
                If Len(Trim(m_strFlags)) = 0 Then
                    m_strFlags = CC(objArraySet.DefField("Flags").Value(-1))
                    m_strFlags = UCase(m_strFlags)
                End If
                m_blnRedForRequired = (CC(objArraySet.DefField("RedForRequired").Value(-1)) = "Y")
            End If
        End If
        ' If this fails, nothing below is configured and the function returns False.
        If GetDBSpecific(objRefCommonDB, intDBType, TableNumber, strSysRowID, strSysRowIDType) = False Then
            InitReference = False
        Else
            'Create localizable variables based on table properties (RefParents)
            strSQL = "SELECT * FROM RefParent WHERE Tab_Linkid = " & TableNumber
            If objRefCommonDB.OpenArraySet(strSQL, objArraySet) = False Then
                InitReference = False
            Else
                strTableName = UCase(objArraySet.DefField("TableName").Value(-1))
                ' A non-empty Title overrides the User_Reference name from RefParent, both here
                ' and for the form caption.
                lblTitle.Text = IIf(Len(Title) > 0, Title, objArraySet.DefField("User_Reference").Value(-1))
                If Not UseAsWizard Then
                    ' Errors while setting the parent form's caption are ignored.
                    On Error Resume Next
                    ParentForm.Text = IIf(Len(Title) > 0, Title, objArraySet.DefField("User_Reference").Value(-1))
                    On Error GoTo 0
                End If
                ViewOnly = (CC(objArraySet.DefField("ViewOnly").Value(-1)) = "Y")
                bolGridOnly = (CC(objArraySet.DefField("gridonly").Value(-1)) = "Y")
                bolFormOnly = (CC(objArraySet.DefField("FormOnly").Value(-1)) = "Y") Or FormOnly
                If FormOnly Or bolFormOnly Then
                    ParentForm.MaximizeBox = False
                End If
                ' Both sizes stay 0 when the definition asks for AutoSize. Otherwise the stored
                ' twip values are converted to pixels.
                lngDefHeight = 0 : lngDefWidth = 0
                If CC(objArraySet.DefField("AutoSize").Value(-1)) <> "Y" Then
                    lngDefHeight = Twips2Pixel(objArraySet.DefField("DEFHEIGHT").Value(-1))
                    lngDefWidth = Twips2Pixel(objArraySet.DefField("DEFWIDTH").Value(-1))
                End If
                ' A stored colour of 0 counts as not set and falls back to the system window
                ' colour.
                lngReqColor = IIf(NC(objArraySet.DefField("ReqColor").Value(-1)) = 0, SystemColors.Window, NC(objArraySet.DefField("ReqColor").Value(-1)))
                lngUnReqColor = IIf(NC(objArraySet.DefField("UnReqColor").Value(-1)) = 0, SystemColors.Window, NC(objArraySet.DefField("UnReqColor").Value(-1)))
                lngCursorColor = IIf(NC(objArraySet.DefField("CursorColor").Value(-1)) = 0, SystemColors.Window, NC(objArraySet.DefField("CursorColor").Value(-1)))
                If Len(Trim(HelpFile)) > 0 Then
                    strHelpFile = HelpFile
                Else
                    strHelpFile = CC(objArraySet.DefField("HelpFile").Value(-1))
                End If
                lngHelpContextID = NC(objArraySet.DefField("HelpContextID").Value(-1))

                m_lngLookupContextID = NC(objArraySet.DefField("LookupContextID").Value(-1))
                m_lngSearchContextID = NC(objArraySet.DefField("SearchContextID").Value(-1))
                m_lngAdvSearchContextID = NC(objArraySet.DefField("AdvSearchContextID").Value(-1))
                m_lngQBContextID = NC(objArraySet.DefField("QBContextID").Value(-1))
                m_lngMergeContextID = NC(objArraySet.DefField("MergeContextID").Value(-1))
                m_lngDocumentContextID = NC(objArraySet.DefField("DocumentContextID").Value(-1))
                m_lngEditorContextID = NC(objArraySet.DefField("EditorContextID").Value(-1))

                m_blnUseDetailStatus = CC(objArraySet.DefField("UseDetailStatus").Value(-1)) = "Y"
                ' The Default2Search property only upgrades an explicit "N" to "Y". If the stored
                ' value is blank, neither the initial filter below (which needs "N") nor the
                ' default search (which needs "Y") runs.
                strDefault2Search = CC(objArraySet.DefField("Default2Search").Value(-1))
                If (strDefault2Search = "N") And Default2Search Then
                    strDefault2Search = "Y"
                End If
                strDefWhereClause = CC(objArraySet.DefField("DefWhereClause").Value(-1))
                bolBusLock = CC(objArraySet.DefField("BUSLOCK").Value(-1)) = "Y"
                m_blnAuditTable = CC(objArraySet.DefField("AuditTable").Value(-1)) = "Y"
                'Adjust size and position of picSplitter.
                If NC(objArraySet.DefField("LEFTGRIDWIDTH").Value(-1)) > 0 Then fraReference.Width = Twips2Pixel(objArraySet.DefField("LEFTGRIDWIDTH").Value(-1))
                picSplitter.Left = fraReference.Width + 2
                Frame1.Left = fraReference.Width + 20 '# Put left edge of right pane at tabs, not at fraReference.
                ' With the title hidden, the tabs move up into the space the title label used.
                If CC(objArraySet.DefField("UseTitle").Value(-1)) = "N" Then
                    lblTitle.Visible = False
                    tabReference.Top = lblTitle.Top
                End If
                If UseAsWizard Then
                    SWToolBar.Visible = False
                    lblTitle.Visible = False
                    tabReference.Top = 0
                End If
                ' Definition flags can only switch these Hide options on. A value already set by
                ' the property or the Load handler is never cleared here.
                If CC(objArraySet.DefField("HideAdd").Value(-1)) = "Y" Then HideAdd = True
                If CC(objArraySet.DefField("HideDelete").Value(-1)) = "Y" Then
                    HideDelete = True
                End If
                If CC(objArraySet.DefField("HidePrint").Value(-1)) = "Y" Then
                    HidePrint = True
                End If
                If HidePrint Then
                    PrintListToolStripMenuItem.Visible = False
                End If
                If CC(objArraySet.DefField("HideReplicate").Value(-1)) = "Y" Then
                    HideReplicate = True
                End If
                'Show replicate options only when the DPS flag is on.
                cmdAddDup.Visible = False
                ReplicateToolStripMenuItem.Visible = False
                If (InStr(m_strFlags, "DPS") > 0) And (Not HideReplicate) Then
                    cmdAddDup.Visible = True
                    ReplicateToolStripMenuItem.Visible = True
                End If
                cmdAdd2.Visible = False
                If HideReplicate Or InStr(m_strFlags, "DPS") > 0 Then
                    cmdAdd.Visible = False
                    cmdAdd2.Visible = True
                End If
                'Hide MERGE/REPLACE fields if user has set the MS DEF tables as such.
                cmdFieldReplace.Visible = (NC(objArraySet.DefField("ReplaceMerge").Value(-1)) > 0)
                cmdMergeSep.Visible = cmdFieldReplace.Visible
                cmdReplace.Visible = (NC(objArraySet.DefField("ReplaceMerge").Value(-1)) >= 1)
                cmdMerge.Visible = (NC(objArraySet.DefField("ReplaceMerge").Value(-1)) = 2)
                'Hide the button disabled.
                If Not UseQueryBuilder Then cmdQuery.Visible = False
                ' Like the Hide flags, ShowLetters and ShowImport can only turn the feature on.
                If CC(objArraySet.DefField("ShowLetters").Value(-1)) = "Y" Then UseLetters = True
                If CC(objArraySet.DefField("ShowImport").Value(-1)) = "Y" Then UseImport = True

                cmdImport.Visible = UseImport
                ' In grid-only mode the toolbar is moved directly onto this control, then Frame1
                ' and the splitter are hidden, leaving only the list.
                If bolGridOnly Then 'Remove the edit buttons.
                    cmdAdd.Visible = False
                    cmdAdd2.Visible = False
                    cmdAddDup.Visible = False
                    cmdSave.Visible = False
                    cmdCancel.Visible = False
                    cmdDelete.Visible = False
                    cmdFieldReplace.Visible = False
                    cmdMergeSep.Visible = cmdFieldReplace.Visible
                    SWToolBar.Parent = Me
                    Frame1.Visible = False
                    picSplitter.Visible = False
                End If
                If bolFormOnly Then 'Remove the grid.
                    ' ForceAddInFormOnly keeps the add buttons available even though the grid is
                    ' removed.
                    If Not ForceAddInFormOnly Then
                        cmdAdd.Visible = False
                        cmdAdd2.Visible = False
                        cmdAddDup.Visible = False
                    End If
                    PrintListToolStripMenuItem.Visible = False
                    picSplitter.Visible = False
                    grdReference.Visible = False
                    lblStatus.Visible = False
                End If
                cmdExitLeft.Visible = False
                If ExitLeft Then
                    cmdExit.Visible = False
                    cmdExitLeft.Visible = True
                End If
                ' SetupControls must succeed before SetupGrid runs, and both must succeed before
                ' any records are loaded.
                If SetupControls = False Then
                    InitReference = False
                    Exit Function
                Else
                    If SetupGrid = False Then
                        InitReference = False
                        Exit Function
                    End If
                End If

                'Load records based on where clause and default where clause for the screen.
                If (strDefault2Search = "N") And (Not Default2AdvSearch) Then
                    ' The search is forced, so FillGrid runs even with no criteria. The
                    ' nothing-to-search flag is not kept.
                    If FilterReference(True, SysRowID, r_blnNothingToSearch:=Nothing) = False Then
                        ' On an empty result, a new record is started if adding is allowed and the
                        ' screen has edit buttons. Otherwise the user is told, the form area is
                        ' hidden and the screen is marked for unloading.
                        If (Not HideAdd) And (Not ViewOnly) Then
                            If Not bolGridOnly And bolEditButtons Then AddReference(False)
                        Else
                            MsgBox("No Records to Retrieve!", MsgBoxStyle.Exclamation, "System Message")
                            Frame1.Visible = False
                            cmdExit.Visible = True
                            'Must set this or it can cause errors on Unload if we're in a Related Table
                            'and InitReference generates that message:
                            Me.UnloadForm = True
                        End If
                    Else
                        ' The first branch leaves the list at the top. For example, with a
                        ' form-and-grid screen, no SysRowID to find and Default2New set, the first
                        ' test fails and AddReference runs below.
                        If Not bolGridOnly And Not bolUseSysRowID And Not Default2New Then
                            'Stay at top of list
                        ElseIf bolUseSysRowID Then
                            If bolUseSysRowID Then
                                lngTotalRecords = grdReference.Items.Count
                                ' The row whose Tag matches SysRowID is selected and scrolled to
                                ' the top. pintBegRow is 1-based, so a match at index 4 gives 5.
                                For intItem = 0 To lngTotalRecords - 1
                                    grdReference.Items(intItem).Selected = False
                                    If grdReference.Items(intItem).Tag = SysRowID Then
                                        pintBegRow = intItem + 1
                                        grdReference.SelectedItems.Clear()
                                        grdReference.Items(intItem).Selected = True
                                        grdReference.Items(intItem).EnsureVisible()
                                        grdReference.TopItem = grdReference.Items(intItem)
                                        Exit For
                                    End If
                                Next intItem
                                ' When the loop finishes without Exit For, intItem equals the row
                                ' count, so a SysRowID that is not found selects the first row
                                ' instead.
                                If intItem >= lngTotalRecords And lngTotalRecords > 0 Then
                                    pintBegRow = 1
                                    grdReference.SelectedItems.Clear()
                                    grdReference.Items(0).Selected = True
                                    grdReference.Items(0).EnsureVisible()
                                    grdReference.TopItem = grdReference.Items(0)
                                End If
                            End If
                        ElseIf Default2New Then
                            AddReference(False)
                        End If
                    End If
                End If
                ' A replicate add is started whenever Default2Replicate is set, whatever happened
                ' above.
                If Default2Replicate Then AddReference(True)
                'Size controls
                Bordwidth = Me.ParentForm.Width - Me.ParentForm.ClientSize.Width
                Bordheight = Me.ParentForm.Height - Me.ParentForm.ClientSize.Height
                BordersHorizontal = Bordwidth
                BordersVertical = Bordheight
                InitCustom()
                UpdateControls(False)
                ' DefaultTab is 1-based. For example, 3 selects index 2, while 1 or lower selects
                ' index 0.
                tabReference.SelectedIndex = Max(DefaultTab - 1, 0)
                ' The default quick search runs once and is then reset to "N". A search that
                ' returns False marks the screen for unloading.
                If strDefault2Search = "Y" Then
                    If Not SearchReference(True) Then UnloadForm = True
                    strDefault2Search = "N"
                Else
                    If Default2AdvSearch Then
                        ' A blank Default2AdvSearchName opens the interactive advanced find.
                        ' Otherwise the named saved query is run. Either way the flag is cleared
                        ' so it applies only once.
                        If Len(Trim(Default2AdvSearchName)) = 0 Then
                            If Not AdvancedFind() Then UnloadForm = True
                            Default2AdvSearch = False 'Want the sime as before, but only once.
                        Else 'Set the name of the search to run
                            If Not AdvancedFindAuto(Default2AdvSearchName) Then UnloadForm = True
                            Default2AdvSearch = False 'Want the sime as before, but only once.
                        End If
                    End If
                End If
                FindFirst(False)
                ' Column validation runs only when the screen is not being unloaded.
                If Not UnloadForm Then ValidCol("", 14, False, 0, Nothing, False)
            End If
        End If
    End Function

    ''' <summary>
    ''' Opens the import dialog modally, with both database connections and the table's identity.
    ''' The grid is refreshed only if the dialog reports that data was imported, and the dialog is
    ''' disposed afterwards.
    ''' </summary>
    Private Sub ImportData()
        Dim frmImport As frmImportData

        frmImport = New frmImportData
        With frmImport
            .RefParent = Me
            .objSWCommonDB = objSWCommonDB
            .objRefCommonDB = objRefCommonDB
            .MyIcon = ParentForm.Icon
            .DBType = intDBType
            .TableNumber = TableNumber
            .TableName = strTableName
            .ShowDialog()
            If .DataHasBeenImported Then RefreshGrid()
        End With
        frmImport.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the WHERE and FROM text for the saved query v_strQueryID and fills the grid with it.
    ''' The result is True whenever a non-blank WHERE was produced, even if no rows come back. When
    ''' no WHERE is produced, the grid is left untouched.
    ''' </summary>
    Private Function AdvancedFindAuto(ByVal v_strQueryID As String) As Boolean
        Dim objQB As New ValvoTo.clsCommonQuery
        Dim strWhere As String

        strWhere = ""
        objQB.QBSQLString(pintDBType, objQBCommonDB, objRefCommonDB, Me.TableNumber, v_strQueryID, 2, m_strQBFROM, strWhere, False, CustomHiddenFlags, UseWhereForJoins)
        ' The clause is wrapped in parentheses so it can be combined with other conditions; for
        ' example, "A = 1" becomes "(A = 1)".
        If Len(Trim(strWhere)) > 0 Then m_strQBWhere = "(" & strWhere & ")" Else m_strQBWhere = ""
        AdvancedFindAuto = Len(Trim(m_strQBWhere)) > 0

        If Len(Trim(m_strQBWhere)) > 0 Then
            QBAdvFindName = v_strQueryID
            m_blnRetrieveAll = False
            UpdateControls(True)
            ' If the saved query matches nothing, all query state is cleared and the grid is
            ' refilled without it. If that is also empty, a new record is started.
            If Not FillGrid("", "", "", False) Then
                MsgBox("No records retrieved based on the current search criteria!", MsgBoxStyle.Exclamation, "Search Error")
                m_strQBWhere = ""
                QBAdvFindName = ""
                m_strQBFROM = ""
                If Not FillGrid("", "", "", False) Then AddReference(False)
            End If
            UpdateControls(False)
        End If
    End Function


    ''' <summary>
    ''' When the DPS flag is set, the detail-status label is left-aligned and gets a rebuilt font.
    ''' This runs after control placement in InitReference.
    ''' </summary>
    Private Sub InitCustom()
        'Put code to rely on control placement here.
        'Do once only.  Not repeatable.

        If InStr(m_strFlags, "DPS") > 0 Then
            lblDetailStatus.TextAlign = ContentAlignment.MiddleLeft
            lblDetailStatus.Font = CreateFont(lblDetailStatus.Font.Name, lblDetailStatus.Font.Size, lblDetailStatus.Font.Bold, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Builds a WHERE clause from the quick-search fields, using "%" as the wildcard. Returns True
    ''' when the grid was filled, and also when there was nothing to search, so callers must check
    ''' r_blnNothingToSearch to tell these apart. Returns False when FillGrid fails, and a forced
    ''' search then also clears the grid.
    ''' </summary>
    Private Function FilterReference(ByVal bolForceSearch As Boolean, Optional ByVal strSaveSysRowID As String = "", Optional ByRef r_blnNothingToSearch As Boolean = False, Optional ByVal v_blnSilent As Boolean = False) As Boolean
        Dim strWhere As String

        r_blnNothingToSearch = False
        'Search based on Quick Search Control
        strWhere = GetWhereFromQuickSearch(intDBType, arrSearch, m_blnSearchByOR, "%")
        If strWhere <> "" Or bolForceSearch Then
            If Not FillGrid(strSaveSysRowID, strWhere, "", bolForceSearch) Then
                If bolForceSearch Then grdReference.Items.Clear()
            Else
                FilterReference = True
            End If
        Else
            ' A blank search that is not forced leaves the grid untouched. v_blnSilent only
            ' suppresses the message.
            If Not v_blnSilent Then MsgBox("Nothing to Search!", MsgBoxStyle.Exclamation, "Search Error")
            FilterReference = True
            r_blnNothingToSearch = True
        End If
    End Function
    ''' <summary>
    ''' The maximum-row and found counts are Static, so they persist between calls on this control.
    ''' A value of -1 keeps the previous count, and v_intMult is added to both counts on every call.
    ''' </summary>
    Private Sub SetStatusBar(ByVal v_lngTotalRecords As Long, Optional ByVal v_lngMaxRows As Long = -1, Optional ByVal v_lngNumRows As Long = -1, Optional ByVal v_intMult As Integer = 0, Optional ByVal v_lngCurrentRecord As Long = 0)
        Static lngMaxRows As Long
        Static lngNumRows As Long

        If v_lngMaxRows >= 0 Then lngMaxRows = v_lngMaxRows
        If v_lngNumRows >= 0 Then lngNumRows = v_lngNumRows
        lngMaxRows = lngMaxRows + v_intMult
        lngNumRows = lngNumRows + v_intMult

        ' For example, stored counts of 50 and 120 with (500, , , 1, 3) give "3 of 51 Retrieved /
        ' 121 Found / 500 Total".
        lblStatus.Text = Format(v_lngCurrentRecord, "###,###,##0") & " of " & Format(lngMaxRows, "###,###,##0") & " Retrieved / " & Format(lngNumRows, "###,###,##0") & " Found / " & Format(v_lngTotalRecords, "###,###,##0") & " Total"
    End Sub

End Class
