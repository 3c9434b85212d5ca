' Configures and runs a pick form built on an UltraWinTree, used to add products, product groups,
' documents or activities to a record, or to build a multi-group contact search. The load handler
' reads the AddWhat mode and the Search, OnlyOr, OnlyAnd and m_blnGroup flags, then sets captions,
' column sets, column indexes and the _qty, _oneLevelOnly and _leaveZeroQty flags before filling
' and colouring the tree. DoContCatAdd and DoContCatFind later rely on that state: the add path
' passes qualifying nodes to OutputTheNode, and the find path leaves a SQL string or a code list
' in SearchSQL. The load handler must therefore run before either of the other two.
Imports Infragistics.Win.UltraWinTree

Partial Friend Class ContactCategoriesAddForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Setup relies on order: mode-specific settings come first, the m_blnGroup overrides follow,
    ''' then the grid is loaded, and the column index and first-cell adjustments are made last.
    ''' </summary>
    Private Sub ContactCategoriesAddForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        AddTimerHandler()
        'Added for Project 9593

        On Error GoTo L0
        ' Resets the results and counters that this form exposes, so values from an earlier use of
        ' the form do not carry over.
        SearchSQL = ""
        SOIdQty = ""
        BottleProductCount = 0

        If GoCaption <> "" Then
            cmdProcess.Text = GoCaption
        End If

        If OnlyOr Then
            frmOutputOptions.Enabled = False
            opMatchAny.Checked = True
        End If
        ' If OnlyOr and OnlyAnd are both set, this block runs second and leaves Match All checked.
        If OnlyAnd Then
            frmOutputOptions.Enabled = False
            opMatchAll.Checked = True
        End If

        If NoAndOr Then
            frmOutputOptions.Visible = False
        End If
        AddedCount = 0
        ' These are the default cell indexes for code, category and ID; some modes below change
        ' _IDCol.
        _codeCol = 1 : _catCol = 4 : _IDCol = 5

        If AddWhat = "Invoice" Or AddWhat = "PurchaseOrder" Or AddWhat = "ActivityProd" Then
            If AddWhat = "Invoice" Then
                Text = "Rapid Add Products to an Invoice"
            ElseIf AddWhat = "PurchaseOrder" Then
                Text = "Rapid Add Products to a Purchase Order"
            ElseIf AddWhat = "ActivityProd" Then
                Text = "Rapid Add Products to an Activity"
                lblVendorID.Visible = True
                txtVendorID.Visible = True
                cmdToContactSearch.Visible = True
            End If
            cmdProcess.Text = "Add Selected Products"
            lblPick.Text = "Click the + and Enter the Quantity"
            ' Without Search, level 1 uses editable quantity cells; with Search, it uses the
            ' checkbox set, so DoContCatAdd tests intCheckboxCell instead of intQtyCell.
            If Not Search Then
                _qty = True
                utrPick.NodeLevelOverrides(1).ColumnSet = utrPick.ColumnSettings.ColumnSets("InvQtyCodeDescr")
                utrPick.Override.CellClickAction = CellClickAction.EditCell
                SetVisibleInvQtyCodeColumns()
            Else
                Me.Text = "Select Products"
                cmdProcess.Text = "Selected Products"
                lblPick.Text = "Click the + and Check the Products"
                utrPick.NodeLevelOverrides(1).ColumnSet = utrPick.ColumnSettings.ColumnSets("GroupToAdd")
            End If
        ElseIf AddWhat = "SalesOrder" Then
            Text = "Rapid Add Products to a Sales Order"
            cmdProcess.Text = "Add Selected Products"
            lblPick.Text = "Click the + and Enter the Quantities"
            _qty = True
            utrPick.NodeLevelOverrides(1).ColumnSet = utrPick.ColumnSettings.ColumnSets("InvQtyCodeDescr")
            utrPick.Override.CellClickAction = CellClickAction.EditCell
            SetVisibleInvQtyCodeColumns()
        ElseIf AddWhat = "Quote" Then
            Text = "Rapid Add Products to a Quote"
            cmdProcess.Text = "Add Selected Products"
            lblPick.Text = "Click the + and Enter the Quantities"
            _qty = True
            utrPick.NodeLevelOverrides(1).ColumnSet = utrPick.ColumnSettings.ColumnSets("InvQtyCodeDescr")
            utrPick.Override.CellClickAction = CellClickAction.EditCell
            SetVisibleInvQtyCodeColumns()
        ElseIf AddWhat = "SOtoInv" Or AddWhat = "QtoAny" Then 'or Rapid Add a Quote
            Text = "Rapid Add Sales Order Products to an Invoice"
            cmdProcess.Text = "Add Selected Products"
            lblPick.Text = "Enter the Invoice Quantities"
            If AddWhat = "QtoAny" Then
                Text = "Rapid Add, select Products from Quote # " & RecIDIn
                lblPick.Text = "Enter the Quantities to convert"
            End If
            _qty = True
            _oneLevelOnly = True
            _leaveZeroQty = True
            utrPick.ViewStyle = ViewStyle.Grid
            utrPick.NodeLevelOverrides(0).ColumnSet = utrPick.ColumnSettings.ColumnSets("SalesOrdToInv")
            utrPick.Override.CellClickAction = CellClickAction.EditCell

        ElseIf AddWhat = "SOtoPO" Then
            Text = "Rapid Add Sales Order Products to a Purchase Order"
            cmdProcess.Text = "Add Selected Products"
            lblPick.Text = "Enter the Quantities for the Purchase Order"
            _qty = True
            _oneLevelOnly = True
            _leaveZeroQty = True
        ElseIf AddWhat = "StandardGroupSearchFromContactsRENVAREL" Then
            utrPick.NodeLevelOverrides(1).ColumnSet = utrPick.ColumnSettings.ColumnSets("GroupToAdd")
            Text = "Search by Multiple Groups"
            frmOutputOptions.Visible = False
            cmdProcess.Text = "Select && Exit"
            lblPick.Text = "Check each group that you wish to search on and specify any additional criteria below."
            frmContactGroupsSearch.Visible = True
        ElseIf AddWhat = "ContactDoc" Or AddWhat = "ProjectDoc" Or AddWhat = "ActivityDoc" Then
            utrPick.NodeLevelOverrides(0).CellClickAction = CellClickAction.ActivateCell
            utrPick.NodeLevelOverrides(0).ColumnSet = utrPick.ColumnSettings.ColumnSets("DocumentSel")
            Text = "Select Documents"
            If AddWhat = "ProjectDoc" And m_strRecIDIn <> "" Then
                Text = Text & " for Sales Opp/Project: " & m_strRecIDIn
            End If

            If AddWhat = "ActivityDoc" Then
                Text = Text & " for Activity/Service Order: " & RecIDIn
            End If
            cmdProcess.Text = "Select Documents"
            lblPick.Text = "Select the desired documents"
            _qty = False
            _oneLevelOnly = True
            m_blnEnableSort = True
            m_blnNoMsgWhenDone = True
            m_blnListCodes = True 'Project 31130
            ' Documents take their ID from the code column, so _IDCol becomes 1 instead of 5.
            _IDCol = _codeCol
        ElseIf AddWhat = "ActivityPO" Then

            utrPick.NodeLevelOverrides(1).ColumnSet = utrPick.ColumnSettings.ColumnSets("ActivityPO")
            If m_blnL3 Then
                utrPick.NodeLevelOverrides(2).ColumnSet = utrPick.ColumnSettings.ColumnSets("NewOrigQtyCodeDescr")
            End If

            Text = "Select Activity or P.O. whose products are added to activity " & RecIDIn
            cmdProcess.Text = "Import checked Activities and POs"
            ' The width is multiplied and converted back to an integer, so a 100-pixel button
            ' becomes 160 pixels wide.
            cmdProcess.Width = cmdProcess.Width * 1.6
            lblPick.Text = "Select the desired Activities and POs"
        Else
            utrPick.NodeLevelOverrides(1).ColumnSet = utrPick.ColumnSettings.ColumnSets("GroupToAdd")
            ' Other modes append the contact name for RecID to the designer caption.
            Text = Text & " " & SWResults.GetContactNameFromRecID(RecID, "", Nothing)
            If Search Then
                Text = "Search by Multiple Groups"
                frmOutputOptions.Visible = True
                ' This only changes the button text if it contains "Add ", whether that text came
                ' from GoCaption or from the designer.
                cmdProcess.Text = Replace(cmdProcess.Text, "Add ", "Search for ")
            End If
        End If
        ' Group mode runs after all the mode branches and overrides their captions; the Replace
        ' only changes titles that contain "Products to ".
        If m_blnGroup Then
            'Project 12778
            Text = Replace(Text, "Products to ", "Product Groups to ")
            cmdProcess.Text = "Add Selected Groups"
            utrPick.NodeLevelOverrides(0).ColumnSet = utrPick.ColumnSettings.ColumnSets("RootSelectCodeDescr")
            utrPick.NodeLevelOverrides(0).ColumnSet.LabelPosition = NodeLayoutLabelPosition.None
            utrPick.NodeLevelOverrides(1).ColumnSet.Columns(0).AllowCellEdit = AllowCellEdit.Full
            cmdEntryMode.Visible = False
            lblPick.Text = "Check the Groups you want to add.  Click the + to edit quantities in a group."
        End If
        LoadCategoriesIntoGrid()
        ColorNodes()
        If AddWhat = "SOtoInv" Or AddWhat = "QtoAny" Then
            ' The shift happens after the grid has loaded, so anything that runs during loading
            ' sees the unshifted value; for example, 5 becomes 8.
            _IDCol = _IDCol + 3
        End If
        Dim fMsgShown As Boolean = False
        Dim lngCharCount As Integer

        ' If reading the splash setting fails, L1 sets fMsgShown and the form keeps its own icon
        ' instead of copying the main form's icon.
        On Error GoTo L1
        lngCharCount = Len(Trim(Program.Sys.Configuration.SplashImageFile))
        ' After this line, error handling is off for the rest of the procedure, so later errors
        ' are not sent to L0.
        On Error GoTo 0
        If Not fMsgShown Then
            Me.Icon = My.Forms.MainForm.Icon
        End If

        ' The "SOto" prefix covers both SOtoInv and SOtoPO.
        If Strings.Left(AddWhat, 4) = "SOto" Or AddWhat = "QtoAny" Then
            If utrPick.Nodes.Count > 0 Then
                If AddWhat = "QtoAny" Then
                    utrPick.NodeLevelOverrides(0).ColumnSet.Columns("QtyToInv").Text = "Qty to Convrt"
                    utrPick.NodeLevelOverrides(0).ColumnSet.Columns("PrevInv").Visible = False
                End If
                utrPick.NodeLevelOverrides(0).ColumnSet.Columns("OnHand").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                utrPick.NodeLevelOverrides(0).ColumnSet.Columns(6).CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                cmdProcess.Enabled = True
                ' Opens the first row's quantity cell for editing, so the user can start typing
                ' straight away.
                utrPick.Nodes(0).Cells(intQtyCell).BeginEdit()
            End If
        End If
        SetEnterKeyBehavior()    ' Project 45897
        If utrPick.Visible Then
            utrPick.Focus()
            If utrPick.Nodes.Count > 0 Then
                utrPick.ActiveNode = utrPick.Nodes(0)
            End If
        End If
        Exit Sub
' In test mode, Stop breaks into the debugger first; in either case, execution continues after the
' failing statement.
L0:
        MsgBox("Error in Rapid Add Load: " & Err.Description)
        If fnDMATesting() Then
            Stop
            Resume Next
        End If
        Resume Next
L1:
        ' Only sets the flag that suppresses the icon copy.
        fMsgShown = True
        Resume Next
    End Sub

    ''' <summary>
    ''' Walks the tree and sends each qualifying node to OutputTheNode, together with a shared
    ''' suffix and the current group ID (0 unless group mode is on).
    ''' </summary>
    Private Sub DoContCatAdd()
        ' 31130
        Dim nodeGroup As UltraTreeNode
        Dim nodeProduct As UltraTreeNode
        Dim blnOkToAdd As Boolean
        Dim dblQty As Double
        Dim strToAdd As String
        Dim lngAttribCategoryID As Integer
        lngAttribCategoryID = 0
        'high level go thru the groups or codes

        strToAdd = ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID)
        ' The suffix holds the user ID twice and the current time twice, and it is built once, so
        ' every output row gets the same values.
        strToAdd = strToAdd & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now(), Nothing) & ", " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now(), Nothing)

        On Error GoTo L0
        For Each nodeGroup In utrPick.Nodes 'Project 12778
            'if group level checkbox is checked or on line level
            If Not m_blnGroup OrElse nodeGroup.Cells(0).Value Then
                If m_blnGroup Then 'Project 12778
                    'gets the id of the current group.
                    lngAttribCategoryID = GetProductGroupID(nodeGroup.Cells(1).Value)
                End If

                'print member/children of the groups
                'which is within loop over each group node.
                For Each nodeProduct In nodeGroup.Nodes
                    'if this product has a quantity and a non zero quantity then output the contact to the group.
                    If _qty Then
                        ' An empty quantity counts as 0.
                        dblQty = NullZ(nodeProduct.Cells(intQtyCell).Value)
                        ' In group mode, every child of a checked group is output even when its
                        ' quantity is zero; otherwise a quantity of 0 skips the row.
                        blnOkToAdd = (dblQty <> 0) Or m_blnGroup 'Project 12778
                        'else the is not qty so a check box is the limiting field
                        '    if this line is checked it is output
                    Else
                        blnOkToAdd = (nodeProduct.Cells(intCheckboxCell).Value = True)
                    End If

                    If blnOkToAdd Then 'Project 12778
                        OutputTheNode(nodeProduct, strToAdd, lngAttribCategoryID)
                    End If
                Next 'product level go around

            End If 'group level only
            ' This check sits outside the group-checkbox test, so in flat modes every top-level
            ' row is considered on its own quantity or checkbox.
            If _oneLevelOnly Then
                'not just lowest level, the parent node is output as well
                If _qty Then
                    ' Val reads the leading number of the cell text, so "3 ea" gives 3 and empty
                    ' text gives 0.
                    dblQty = Val(nodeGroup.Cells(intQtyCell).Value)
                Else
                    ' A checked box counts as quantity 1, and an unchecked box as 0.
                    dblQty = IIf(nodeGroup.Cells(intCheckboxCell).Value = True, 1, 0)
                End If
                If dblQty <> 0 Then
                    OutputTheNode(nodeGroup, strToAdd, lngAttribCategoryID)
                End If
            End If

        Next

        Exit Sub
L0:
        MsgBox("Error exporting rapid add: " & Err.Number & " " & Erl() & vbCr & ErrorToString())
        ' Resume Next skips the failing statement and continues with the remaining nodes.
        Resume Next
    End Sub

    ''' <summary>
    ''' Collects the codes of checked child nodes and turns them into either a count-based contact
    ''' query or a code list, leaving the result in SearchSQL.
    ''' </summary>
    Private Sub DoContCatFind()
        Dim strCodes, strSql, strTemp As String
        strCodes = ""

        ' The two starred placeholders are replaced below; DISTINCT makes each contact/code pair
        ' count once.
        strSql = "SELECT ContactID, COUNT(CategoryCode) AS CountOfCategoryCode FROM (SELECT DISTINCT ContactID, CategoryCode FROM Results_ContactCategories " &
            "WHERE CategoryCode In ('*string of categories*')) as xxmmxx GROUP BY ContactID HAVING Count(CategoryCode) *needed count* "
        _chkCount = 0

        'start os project 9891
        For Each nodeGroup As UltraTreeNode In utrPick.Nodes

            For Each nodeProduct As UltraTreeNode In nodeGroup.Nodes

                ' Only second-level nodes are read here; checked top-level nodes are ignored.
                If nodeProduct.Cells(intCheckboxCell).Value = True Then
                    ' Each code is quoted and followed by a comma; for example, codes A and B give
                    ' 'A','B',
                    strCodes = strCodes & "'" & ApostropheConvert(nodeProduct.Cells(_codeCol).Value) & "',"
                    _chkCount += 1

                End If
            Next 'product level go around

        Next

        'end os project 9891
        If _chkCount = 0 Then
            MsgBox("Please Select at least one Entry prior to clicking the Select button")
            ' "none" tells the caller that nothing was selected.
            SearchSQL = "none"
        Else
            ' Removes the trailing comma, so 'A','B', becomes 'A','B'.
            strCodes = Strings.Left(strCodes, Len(strCodes) - 1)
            strSql = Replace(strSql, "'*string of categories*'", strCodes)
            ' With two codes, Match All gives HAVING count = 2, which requires a contact to be in
            ' both groups; Match Any gives > 0.
            If opMatchAll.Checked Then
                strSql = Replace(strSql, "*needed count*", " = " & _chkCount)
            Else
                strSql = Replace(strSql, "*needed count*", " > 0 ")
            End If
            ' This mode returns the code list rather than the query, so strSql is discarded.
            If AddWhat = "StandardGroupSearchFromContactsRENVAREL" Then 'Project 9891
                ' Exclude mode puts "<> " in front of the list.
                If Me.optGrpSrchExclude.Checked Then strCodes = "<> " & strCodes
                strTemp = ""
                strTemp = SWResults.BuildDateCondition(strTemp, Me.dtmExpiresAfter.Value, Me.dtmExpiresBefore.Value, "Results_ContactCategories.ExpirationDate")
                strTemp = SWResults.BuildDateCondition(strTemp, Me.dtmEffectiveAfter.Value, Me.dtmEffectiveBefore.Value, "Results_ContactCategories.EffectiveDate")
                If Len(Trim(txtGroupRemarks.Text)) > 0 Then
                    ' The remarks text is wrapped in the database's wildcard on both sides, so it
                    ' matches anywhere in the remarks.
                    strTemp = SWResults.AddAnd(strTemp) & "(Results_ContactCategories.Remarks LIKE '" & SWUtilities.SQLWildCard(Program.Sys.DB_Type, False) & SWUtilities.ApostropheConvert(txtGroupRemarks.Text) & SWUtilities.SQLWildCard(Program.Sys.DB_Type, False) & "')"
                End If
                If Len(Trim(strTemp)) > 0 Then
                    ' The extra date and remarks conditions follow a marker token in the same
                    ' string.
                    strCodes = strCodes & "[ADDL_GROUP_WHERE_CRITERIA] AND " & strTemp
                End If
                SearchSQL = strCodes
            Else
                SearchSQL = strSql
            End If
        End If

    End Sub

End Class
