' Builds and configures a reference-table editing control, then handles its search, import and
' status-bar work. InitReference runs in a fixed order. It swaps display options with the host
' through a clsSWInit object and the Load event, then reads RefProperties and the table's
' RefParent row. From those it shapes the toolbar, the grid and the form. Next it does the first
' data load and any default search, and it ends with FindFirst. FilterReference and
' AdvancedFindAuto both fill the grid through FillGrid. SetStatusBar keeps the last row counts
' between calls, so later calls can pass only what changed.
Option Strict Off
Option Explicit On

Imports CommonDBLayer
Imports VB = Microsoft.VisualBasic

Partial Public Class ctlReference
    Inherits System.Windows.Forms.UserControl

    Public Function InitReference() As Boolean

        Dim l_strSql As String
        Dim l_rsTemp As Arrayset = Nothing
        Dim l_i As Integer
        Dim l_objInit As clsSWInit
        Dim l_lngItemCount As Integer

        ' 2016.02.12 - FAULT 12542. Initialize Utility.g_intDPIFactor
        Me.AutoScaleMode = AutoScaleMode.Dpi

        Dim l_lngTwipsPerInch As Long = 1440
        ' With AutoScaleMode set to Dpi, the width is the screen DPI, so at 96 DPI the factor is
        ' 1440 \ 96 = 15 twips per pixel, and at 120 DPI it is 12.
        Utility.g_intDPIFactor = l_lngTwipsPerInch \ CLng(Me.CurrentAutoScaleDimensions.Width)

        ' Set up split container
        With spVSet
            .HostPane = Me.ParentForm

            .LeftPane = fraReference
            .RightPane = Frame1
            .SplitBar = picSplitter
            .SplitOn = False
        End With
        'Force a new instance

        l_objInit = New clsSWInit
        l_objInit.FormOnly = FormOnly
        l_objInit.HideAdd = HideAdd
        l_objInit.HideDelete = HideDelete
        l_objInit.HidePrint = HidePrint
        l_objInit.HideReplicate = HideReplicate
        l_objInit.UseImport = UseImport
        l_objInit.UseLetters = UseLetters
        l_objInit.WhereClause = WhereClause
        l_objInit.Top = ParentForm.Top
        l_objInit.Left = ParentForm.Left
        l_objInit.Width = ParentForm.Width
        l_objInit.Height = ParentForm.Height
        l_objInit.ViewOnly = ViewOnly
        RaiseEvent Load(lngTableNumber, objNewDefaults, Title, l_objInit, m_colCustomMergeFields)

        HideAdd = l_objInit.HideAdd
        HideDelete = l_objInit.HideDelete
        HidePrint = l_objInit.HidePrint
        HideReplicate = l_objInit.HideReplicate
        UseImport = l_objInit.UseImport
        UseLetters = l_objInit.UseLetters
        ViewOnly = l_objInit.ViewOnly
        WhereClause = l_objInit.WhereClause
        FormOnly = l_objInit.FormOnly

        ParentForm.Top = l_objInit.Top
        ParentForm.Left = l_objInit.Left
        ParentForm.Width = l_objInit.Width
        ParentForm.Height = l_objInit.Height

        strActivity = "LOAD"

        ' Only when all four connection settings are empty does the reference connection fall back
        ' to the shared objSWCommonDB.
        If Len(objRefCommonDB.MSAccessDBName) = 0 And Len(objRefCommonDB.ODBCDSName) = 0 And Len(objRefCommonDB.OLEDBConnect) = 0 And Len(objRefCommonDB.Connect) = 0 Then
            objRefCommonDB = objSWCommonDB
        End If
        ' UpdateControls is called with True before loading and with False once setup is done, the
        ' same pairing AdvancedFindAuto uses around its grid fill.
        UpdateControls(True)

        InitReference = False

        m_blnAlreadyUnloaded = False
        m_strFlags = Flags
        l_strSql = "SELECT Flags, RedForRequired FROM RefProperties"

        If objRefCommonDB.OpenArraySet(l_strSql, l_rsTemp) Then
            If Not l_rsTemp.IsEmptySet Then
                ' Flags set by the caller take precedence; the RefProperties value is used only
                ' when the caller's Flags is blank.
                If Len(VB.Trim(m_strFlags)) = 0 Then
                    m_strFlags = UCase(CC(l_rsTemp("Flags").Value))
                End If
                m_blnRedForRequired = (CC(l_rsTemp("RedForRequired").Value) = "Y")
            End If
        End If

        ' Fills intDBType, strSysRowID and strSysRowIDType for this table; on failure
        ' InitReference returns False before any RefParent data is read.
        If Not CommonRef.GetDBSpecific(objRefCommonDB, intDBType, TableNumber,
                              strSysRowID, strSysRowIDType) Then

            Return False
        End If

        l_strSql = "SELECT * FROM RefParent WHERE Tab_Linkid = " & TableNumber

        If Not objRefCommonDB.OpenArraySet(l_strSql, l_rsTemp) Then
            Return False
        End If

        strTableName = UCase(l_rsTemp("TableName").Value)
        ' A non-empty Title overrides the table's User_Reference caption, both here and on the
        ' parent form.
        lblTitle.Text = IIf(Len(Title) > 0, Title,
                            l_rsTemp("User_Reference").Value)

        If Not UseAsWizard Then
            ' Any error while setting the parent form's caption is ignored and setup continues.
            On Error Resume Next
            ParentForm.Text = IIf(Len(Title) > 0, Title,
                                  l_rsTemp("User_Reference").Value)
            On Error GoTo 0
        End If

        ViewOnly = (CC(l_rsTemp("ViewOnly").Value) = "Y")
        bolGridOnly = (CC(l_rsTemp("gridonly").Value) = "Y")
        ' Form-only mode applies when either the RefParent row or the caller's FormOnly property
        ' asks for it.
        bolFormOnly = CC(l_rsTemp("FormOnly").Value) = "Y" Or FormOnly
        If FormOnly Or bolFormOnly Then
            ParentForm.MaximizeBox = False
        End If
        lngDefHeight = 0
        lngDefWidth = 0
        ' Unless AutoSize is "Y", the stored default height and width are turned from twips into
        ' pixels; otherwise both stay 0.
        If CC(l_rsTemp("AutoSize").Value) <> "Y" Then
            lngDefHeight = Twips2Pixel(l_rsTemp("DEFHEIGHT").Value)
            lngDefWidth = Twips2Pixel(l_rsTemp("DEFWIDTH").Value)
        End If

        ' A stored color of 0 means the system window color is used instead.
        lngReqColor = IIf(NC(l_rsTemp("ReqColor").Value) = 0, SystemColors.Window,
                          NC(l_rsTemp("ReqColor").Value))
        lngUnReqColor = IIf(NC(l_rsTemp("UnReqColor").Value) = 0, SystemColors.Window,
                            NC(l_rsTemp("UnReqColor").Value))
        lngCursorColor = IIf(NC(l_rsTemp("CursorColor").Value) = 0, SystemColors.Window,
                             NC(l_rsTemp("CursorColor").Value))

        If Len(VB.Trim(HelpFile)) > 0 Then
            strHelpFile = HelpFile
        Else
            strHelpFile = CC(l_rsTemp("HelpFile").Value)
        End If
        lngHelpContextID = NC(l_rsTemp("HelpContextID").Value)

        m_lngLookupContextID = NC(l_rsTemp("LookupContextID").Value)
        m_lngSearchContextID = NC(l_rsTemp("SearchContextID").Value)
        m_lngAdvSearchContextID = NC(l_rsTemp("AdvSearchContextID").Value)
        m_lngQBContextID = NC(l_rsTemp("QBContextID").Value)
        m_lngMergeContextID = NC(l_rsTemp("MergeContextID").Value)
        m_lngDocumentContextID = NC(l_rsTemp("DocumentContextID").Value)
        m_lngEditorContextID = NC(l_rsTemp("EditorContextID").Value)
        m_blnUseDetailStatus = (CC(l_rsTemp("UseDetailStatus").Value) = "Y")
        strDefault2Search = CC(l_rsTemp("Default2Search").Value)
        ' The caller's Default2Search can only turn a stored "N" into "Y"; any other stored value
        ' is kept.
        If strDefault2Search = "N" And Default2Search Then
            strDefault2Search = "Y"
        End If
        strDefWhereClause = CC(l_rsTemp("DefWhereClause").Value)
        bolBusLock = (CC(l_rsTemp("BUSLOCK").Value) = "Y")
        m_blnAuditTable = (CC(l_rsTemp("AuditTable").Value) = "Y")

        If NC(l_rsTemp("LEFTGRIDWIDTH").Value) > 0 Then
            fraReference.Width = Twips2Pixel(l_rsTemp("LEFTGRIDWIDTH").Value)
        End If
        ' The splitter sits 2 pixels right of the left frame and the detail frame 20 pixels right
        ' of it, so both follow any stored LEFTGRIDWIDTH.
        picSplitter.Left = fraReference.Width + 2
        Frame1.Left = fraReference.Width + 20
        If CC(l_rsTemp("UseTitle").Value) = "N" Then
            lblTitle.Visible = False
            tabReference.Top = lblTitle.Top
        End If
        If UseAsWizard Then
            SWToolBar.Visible = False
            lblTitle.Visible = False
            tabReference.Top = 0
        End If

        ' Table settings can only switch these options on; an option the caller already set stays
        ' set.
        If CC(l_rsTemp("HideAdd").Value) = "Y" Then HideAdd = True
        If CC(l_rsTemp("HideDelete").Value) = "Y" Then HideDelete = True

        If CC(l_rsTemp("HidePrint").Value) = "Y" Then HidePrint = True

        If HidePrint Then
            PrintListToolStripMenuItem.Visible = False
        End If

        If CC(l_rsTemp("HideReplicate").Value) = "Y" Then HideReplicate = True
        ' Example: flags containing "DPS" with HideReplicate off show the duplicate button and
        ' replicate menu item, and also swap cmdAdd for cmdAdd2; HideReplicate on hides the
        ' duplicate but still swaps the add buttons; with neither, cmdAdd2 stays hidden.
        cmdAddDup.Visible = False
        ReplicateToolStripMenuItem.Visible = False
        If InStr(m_strFlags, "DPS") > 0 And Not HideReplicate Then
            cmdAddDup.Visible = True
            ReplicateToolStripMenuItem.Visible = True
        End If
        cmdAdd2.Visible = False
        If HideReplicate Or InStr(m_strFlags, "DPS") > 0 Then
            cmdAdd.Visible = False
            cmdAdd2.Visible = True
        End If
        ' ReplaceMerge works as a level: 0 shows none of these, 1 shows field replace, its
        ' separator and replace, and 2 also shows merge.
        cmdFieldReplace.Visible = (NC(l_rsTemp("ReplaceMerge").Value) > 0)
        cmdMergeSep.Visible = cmdFieldReplace.Visible ' always visible when the replace merge button is visible
        cmdReplace.Visible = (NC(l_rsTemp("ReplaceMerge").Value) >= 1)
        cmdMerge.Visible = (NC(l_rsTemp("ReplaceMerge").Value) = 2)
        If Not UseQueryBuilder Then cmdQuery.Visible = False
        If CC(l_rsTemp("ShowLetters").Value) = "Y" Then UseLetters = True
        If CC(l_rsTemp("ShowImport").Value) = "Y" Then UseImport = True
        cmdImport.Visible = UseImport

        ' Grid-only mode hides every editing button and the detail frame, leaving just the grid
        ' and toolbar.
        If bolGridOnly Then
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

        If bolFormOnly Then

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

        ' Both setup calls exit with the False result set earlier, so a failure here leaves the
        ' control partly configured.
        If Not SetupControls() Then Exit Function

        If Not SetupGrid() Then Exit Function
        ' Mono lists a ListView's selected rows only once its window exists, and a form-only screen never shows its grid.
        If bolFormOnly Then grdReference.Handle.ToString()

        ' The initial fill runs only when no default search or advanced search is pending; those
        ' cases fill the grid later.
        If strDefault2Search = "N" And Not Default2AdvSearch Then
            'See if any records already exist for the table, and if so, display the first record.

            If Not FilterReference(True, SysRowID) Then
                ' With no records, a blank record is started when adding is allowed, the control
                ' is not grid-only and edit buttons are on; otherwise the user is told, the detail
                ' frame is hidden and UnloadForm is set.
                If Not HideAdd And Not ViewOnly Then
                    If Not bolGridOnly And bolEditButtons Then
                        AddReference(False)
                    End If
                Else
                    MsgBox("No Records to Retrieve!", MsgBoxStyle.Exclamation, "System Message")
                    Frame1.Visible = False
                    cmdExit.Visible = True
                    UnloadForm = True

                End If
            Else
                If bolGridOnly Or bolUseSysRowID Or Default2New Then
                    If bolUseSysRowID Then
                        If bolUseSysRowID Then
                            ' Rows are matched to SysRowID through their Tag; pintBegRow is kept
                            ' 1-based, one more than the list index.
                            l_lngItemCount = grdReference.Items.Count

                            For l_i = 1 To l_lngItemCount
                                grdReference.Items.Item(l_i - 1).Selected = False
                                If grdReference.Items(l_i - 1).Tag = SysRowID Then
                                    pintBegRow = l_i
                                    grdReference.SelectedItems.Clear()
                                    grdReference.Items(l_i - 1).Selected = True
                                    grdReference.Items(l_i - 1).EnsureVisible()
                                    grdReference.TopItem = grdReference.Items(l_i - 1)
                                    Exit For
                                End If
                            Next l_i

                            ' If the loop ends without a match, the counter has passed the item
                            ' count and the first row is selected instead.
                            If l_i > l_lngItemCount And l_i > 0 Then
                                pintBegRow = 1
                                grdReference.SelectedItems.Clear()
                                grdReference.Items.Item(0).Selected = True
                                grdReference.Items.Item(0).EnsureVisible()
                                grdReference.TopItem = grdReference.Items(0)
                            End If
                        End If
                    ElseIf Default2New Then
                        AddReference(False)
                    End If
                End If
            End If
        End If

        'requires active form so must be done before replicate

        If Default2Replicate Then
            AddReference(True)
        End If

        Dim l_intWidthDiff As Integer
        Dim l_intHeightDiff As Integer

        ' The border sizes are outer size minus client size, e.g. a form 816 wide with a client
        ' area of 800 gives 16.
        l_intWidthDiff = ParentForm.Width - ParentForm.ClientSize.Width
        l_intHeightDiff = ParentForm.Height - ParentForm.ClientSize.Height

        BordersHorizontal = l_intWidthDiff
        BordersVertical = l_intHeightDiff

        'Call custom initreference
        InitCustom()

        UpdateControls(False)

        ' DefaultTab is 1-based and clamped, so 0 or 1 both select the first tab and 3 selects
        ' index 2.
        tabReference.SelectedIndex = Utility.Max(DefaultTab - 1, 0)

        If strDefault2Search = "Y" Then
            If Not SearchReference(True) Then
                UnloadForm = True
            End If
            ' The default search is cleared after one run so later refreshes don't search again;
            ' Default2AdvSearch below is cleared the same way.
            strDefault2Search = "N"
        Else
            If Default2AdvSearch Then
                If Len(VB.Trim(Default2AdvSearchName)) = 0 Then
                    If Not AdvancedFind() Then
                        UnloadForm = True
                    End If
                Else
                    If Not AdvancedFindAuto(Default2AdvSearchName) Then
                        UnloadForm = True
                    End If
                End If
                Default2AdvSearch = False
            End If
        End If

        FindFirst(False)
        ' The result is True even when UnloadForm was set above, so callers must also check
        ' UnloadForm.
        InitReference = True

        If Not UnloadForm Then
            ValidCol("", 14, False, 0, Nothing, False)
        End If
    End Function

    ''' <summary>
    ''' Opens the import dialog modally with this control's connections and table identity,
    ''' refreshes the grid only if data was imported, then disposes the dialog.
    ''' </summary>
    Private Sub ImportData()

        ' Show the Import screen.
        Dim l_ImportData As New frmImportData

        With l_ImportData
            .RefParent = Me
            .objSWCommonDB = objSWCommonDB
            .objRefCommonDB = objRefCommonDB 'Set Reference connection from LMSW
            .MyIcon = Me.ParentForm.Icon
            .DBType = intDBType
            .TableNumber = TableNumber
            .TableName = strTableName
            .ShowDialog()

            If .DataHasBeenImported Then
                RefreshGrid()
            End If

        End With
        l_ImportData.Dispose()

    End Sub

    ''' <summary>
    ''' QBSQLString returns the saved query's FROM part in m_strQBFROM and its where text in
    ''' l_strDummy; the where text is wrapped in parentheses, and the result is True whenever it is
    ''' non-empty, even if no rows match.
    ''' </summary>
    Private Function AdvancedFindAuto(v_strQueryID As String) As Boolean
        Dim l_strDummy As String
        Dim l_objQuery As New ValvoTo.clsCommonQuery

        ' create SQL string
        l_strDummy = ""
        l_objQuery.QBSQLString(pintDBType, objQBCommonDB, objRefCommonDB,
                                TableNumber, v_strQueryID, ValvoTo.CommonQuery.LevelType.lvlWizard,
                                m_strQBFROM, l_strDummy, False, CustomHiddenFlags, UseWhereForJoins)

        m_strQBWhere = IIf(Len(Trim(l_strDummy)) > 0, "(" & l_strDummy & ")", "")
        AdvancedFindAuto = (Len(Trim(m_strQBWhere)) > 0)

        If Len(Trim(m_strQBWhere)) > 0 Then
            QBAdvFindName = v_strQueryID
            m_blnRetrieveAll = False
            UpdateControls(True)

            ' If the query finds no rows, all query state is cleared and every record is loaded;
            ' if even that finds nothing, a new record is started.
            If Not FillGrid("", "", "", False) Then
                MsgBox("No records retrieved based on the current search criteria!", vbExclamation, "Search Error")
                ' Clear the where clause.
                m_strQBWhere = ""
                QBAdvFindName = ""
                m_strQBFROM = ""
                If Not FillGrid("", "", "", False) Then AddReference(False)
            End If
            UpdateControls(False)
        End If
    End Function

    '** add your custom init code here.
    Private Sub InitCustom()
        Dim l_strFlags As String

        l_strFlags = m_strFlags

        '** example to add DPS to detail status.
        If InStr(l_strFlags, "DPS") > 0 Then
            lblDetailStatus.TextAlign = ContentAlignment.MiddleLeft   '*** set justification
            lblDetailStatus.Font = CreateFont(lblDetailStatus.Font.Name, lblDetailStatus.Font.Size, lblDetailStatus.Font.Bold, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Builds a where clause from the quick-search entries with "%" as the wildcard, combined by OR
    ''' when m_blnSearchByOR is set. An empty clause without bolForceSearch shows a message unless
    ''' silent, returns True and sets r_blnNothingToSearch. A forced search that finds nothing
    ''' clears the grid and returns False.
    ''' </summary>
    Private Function FilterReference(bolForceSearch As Boolean, Optional strSaveSysRowID As String = "", Optional ByRef r_blnNothingToSearch As Boolean = False, Optional v_blnSilent As Boolean = False) As Boolean
        Dim l_strWhere As String
        ' This function sets up the Where clause
        ' and populates the grid.
        l_strWhere = ""
        FilterReference = False
        r_blnNothingToSearch = False
        l_strWhere = CommonRef.GetWhereFromQuickSearch(intDBType, arrSearch, m_blnSearchByOR, "%")
        If l_strWhere <> "" Or bolForceSearch Then

            If Not FillGrid(strSaveSysRowID, l_strWhere, "", bolForceSearch) Then
                If bolForceSearch Then grdReference.Items.Clear()
            Else
                FilterReference = True
            End If
        Else
            If Not v_blnSilent Then
                MsgBox("Nothing to Search!", MsgBoxStyle.Exclamation, "Search Error")
            End If
            FilterReference = True
            r_blnNothingToSearch = True
        End If
    End Function

    ''' <summary>
    ''' The maximum and found counts are Static, so they are kept between calls. A value of -1 keeps
    ''' the previous count, and v_intMult is added to both each time. Example: (300, 50, 120, 0, 1)
    ''' shows "1 of 50 Retrieved / 120 Found / 300 Total", and a later (301, , , 1, 51) shows 51 and
    ''' 121.
    ''' </summary>
    Private Sub SetStatusBar(v_lngTotalRecords As Long, Optional v_lngMaxRows As Long = -1, Optional v_lngNumRows As Long = -1, Optional v_intMult As Integer = 0, Optional v_lngCurrentRecord As Long = 0)

        Static lngMaxRows As Long
        Static lngNumRows As Long

        ' Find out how many records were retrieved and how many were
        ' selected (before the 50 record limitation kicks in).
        If v_lngMaxRows >= 0 Then
            lngMaxRows = v_lngMaxRows
        End If
        If v_lngNumRows >= 0 Then
            lngNumRows = v_lngNumRows
        End If
        lngMaxRows = lngMaxRows + v_intMult
        lngNumRows = lngNumRows + v_intMult
        ' Set the status message.
        lblStatus.Text = Format$(v_lngCurrentRecord, "###,###,##0") & " of " & Format$(lngMaxRows, "###,###,##0") & " Retrieved / " & Format$(lngNumRows, "###,###,##0") & " Found / " & Format$(v_lngTotalRecords, "###,###,##0") & " Total"
    End Sub

End Class
