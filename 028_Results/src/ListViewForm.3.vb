' Backs the tabs of a list-view form: invoice history, split view, price levels, a remittance
' search, and an export of selected users, contacts, projects and service items through
' clsTSheets. Each Load routine clears its list, resets sorting through lvwAny_ColumnClick, builds
' SQL from form fields such as m_intContactID and m_strProductCode, and fills the list with
' FillListViewFromRecordset. On a trapped query error it shows a message box and copies the SQL to
' the clipboard. Checkbox, tab and button handlers rerun those loads or close the form, leaving
' the remittance choice in m_intContactID. The export handler checks admin permission first, then
' runs each checked section in a fixed order, sending rows in batches.
Option Explicit On


Partial Public Class ListViewForm
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Fills lblA with "Contact: id - name" when m_intContactID is nonzero, for example "Contact:
    ''' 42 - Smith". The price level is looked up only when the name is not already cached in
    ''' m_strContactName and the caller passes the sentinel "*need*" in the ByRef argument. The
    ''' level name found is written back through that argument. With no contact the label is hidden
    ''' and the argument is cleared to "".
    ''' </summary>
    Public Sub SetContactLabel(ByVal lblA As Label, Optional ByRef r_strContactPriceLevel As String = "")
        'Make sure it is showing correctly as needed.
        Dim l_strSql As String, l_blnOK As Boolean, l_lngContactPriceLevel As Integer
        Dim l_rsA As CommonDBLayer.Arrayset
        Dim l_strSave As String
        If m_intContactID <> 0 Then
            l_strSave = "Contact: " & m_intContactID & " - "
            If m_strContactName <> "" Then
                l_strSave = l_strSave & m_strContactName
            Else
                ' With no cached name, the name is fetched from the database by record ID on every
                ' call.
                l_strSave = l_strSave & GetContactNameFromRecID(m_intContactID, "")
                If r_strContactPriceLevel = "*need*" Then
                    'Find out the contacts price level.
                    l_strSql = "Select Results_PriceLevels.LevelName "
                    ' The LEFT JOIN keeps the contact row even when its PriceLevelID matches no
                    ' level; the level name then comes back null and NullB converts it.
                    l_strSql = l_strSql & " FROM Results_Contacts LEFT JOIN Results_PriceLevels ON "
                    l_strSql = l_strSql & "Results_Contacts.PriceLevelID = Results_PriceLevels.LevelQBID"
                    l_strSql = l_strSql & " WHERE ContactID = " & m_intContactID
                    l_blnOK = Program.CommonDB.OpenArraySet(l_strSql, l_rsA)
                    If l_blnOK = True Then
                        r_strContactPriceLevel = NullB(l_rsA.Fields(1).Value)
                    End If
                    l_strSave = l_strSave & "   Price Level: " & r_strContactPriceLevel
                End If
            End If
            lblA.Text = l_strSave
        Else
            ' Only visibility changes here, so the label keeps whatever text it had before.
            lblA.Visible = False
            r_strContactPriceLevel = ""
        End If
    End Sub


    ''' <summary>
    ''' Reloads lvwHistory with order lines, newest first, and returns True only when at least one
    ''' row was loaded. v_blnAllThisContact takes precedence: it shows every product for the
    ''' contact. Otherwise v_blnJustThisContact limits the current product to this contact. With
    ''' both False, the current product is shown for all contacts.
    ''' </summary>
    Public Function LoadHistory(ByVal v_blnJustThisContact As Boolean, ByVal v_blnAllThisContact As Boolean) As Boolean
        'Set it up to show the history OR Split View.
        Dim l_strSql As String, l_blnOK As Boolean
        Dim l_rsA As DataSet
        lvwHistory.Items.Clear()


        ' Passing Nothing as the event args routes the list through the shared sort routine before
        ' new rows arrive.
        lvwAny_ColumnClick(lvwHistory, Nothing)


        'Now find the history for this product.
        l_strSql = "SELECT "
        l_strSql = l_strSql & "Results_OrdersDetail.ProductCode, Results_OrdersDetail.Description, "
        l_strSql = l_strSql & "Results_OrdersDetail.ContactID, Results_Contacts.DISPLAYNAME, Results_OrdersDetail.InvoiceID, "
        l_strSql = l_strSql & "Results_OrdersDetail.OrderedDate, Results_OrdersDetail.SalesRep, Results_OrdersDetail.QTYORDERED, "
        l_strSql = l_strSql & "Results_OrdersDetail.UNITPRICE, Results_OrdersDetail.TOTALPRICE, Results_OrdersDetail.COSTATPOS, "
        l_strSql = l_strSql & "Results_OrdersDetail.QTYSHIPPED, Results_OrdersDetail.QTYBACKORDERED, Results_OrdersDetail.CategoryCode "
        l_strSql = l_strSql & "FROM Results_OrdersDetail "
        l_strSql = l_strSql & "INNER JOIN Results_Contacts ON Results_OrdersDetail.ContactID = Results_Contacts.CONTACTID "
        l_strSql = l_strSql & "WHERE "
        If v_blnAllThisContact = True Then
            l_strSql = l_strSql & " Results_OrdersDetail.ContactID = " & Me.m_intContactID
        Else
            If v_blnJustThisContact = True Then
                l_strSql = l_strSql & " Results_OrdersDetail.PRODUCTCODE = " & SQLString(m_strProductCode)
                l_strSql = l_strSql & " AND Results_OrdersDetail.ContactID = " & Me.m_intContactID
            Else
                l_strSql = l_strSql & " Results_OrdersDetail.PRODUCTCODE = " & SQLString(m_strProductCode)
            End If
        End If
        l_strSql = l_strSql & " ORDER BY Results_OrdersDetail.OrderedDate DESC "
        ' The error trap covers only the query. After the message and copying the SQL to the
        ' clipboard, the function returns False.
        On Error GoTo LoadHistory_ErrorHandler
        ' If OpenDataSet returns False without raising an error, no message is shown and the
        ' function returns its default False. The label visibility below is still updated.
        If Program.CommonDB.OpenDataSet(l_strSql, l_rsA, "ProductHistory") = True Then
            On Error GoTo 0
            FillListViewFromRecordset(l_rsA, lvwHistory, False, False)

            If lvwHistory.Items.Count > 0 Then
                LoadHistory = True
                ' Contact rows are coloured only in the product-wide view, where other contacts'
                ' rows are mixed in. The two filtered views already contain only this contact.
                If m_intContactID > 0 And chkHistOnlyThisContact.Checked = False And chkHistAllThisContact.Checked = False Then ColorContactRows(lvwHistory, 0)
            Else
                MsgBox("Product " & m_strProductCode & " has not been sold before.  There is no 'Invoice History' to be displayed.")
                LoadHistory = False
            End If
        End If
        ' The product label is hidden when the list spans all of the contact's products.
        lblHistProd.Visible = Not (chkHistAllThisContact.Checked)
        Exit Function

LoadHistory_ErrorHandler:
        MsgBox("Sql error " & Err.Description)
        Clipboard.SetText(l_strSql)
        LoadHistory = False
        Exit Function
    End Function
    ''' <summary>
    ''' Loads lvwSV with the breakdown of m_dblSVAmount into product, class and bank lines, and
    ''' returns True when at least one line exists. With no remittance (m_intRemitID = 0), the
    ''' percentages come from the split template for the type and subtype. Otherwise they come from
    ''' the stored detail lines of that remittance line.
    ''' </summary>
    Public Function LoadSplitView() As Boolean
        'Find its split view - put that in the listview.
        Dim l_rs As DataSet, l_strSql As String, l_strT2 As String, l_strSTUse As String, l_intinstr As Short
        Dim l_strSvTypeUse As String
        l_strSvTypeUse = m_strSVType
        l_strSTUse = m_strSVSubType
        ' Anything from character 183 onward is cut off, together with the one character before
        ' it. For example, if "ABC" is followed by a space and then character 183 at position 5,
        ' Left(..., 3) keeps "ABC".
        l_intinstr = InStr(m_strSVType, Chr(183))
        If l_intinstr > 0 Then
            l_strSvTypeUse = Strings.Left(m_strSVType, l_intinstr - 2)
        End If
        l_intinstr = InStr(m_strSVSubType, Chr(183))
        If l_intinstr > 0 Then
            l_strSTUse = Strings.Left(m_strSVSubType, l_intinstr - 2)
        End If

        lvwSV.Items.Clear()
        ' lvwSV is not in the handler's Handles list, but calling the routine directly still runs
        ' the shared sort and colouring.
        lvwAny_ColumnClick(lvwSV, Nothing)

        If m_intRemitID = 0 Then
            l_strSql = "SELECT DORLEDEX_SubTypesSplits.ProductCode, ProductDescription, ClassDescription, Percentage, "
            ' The dollar amount is computed in SQL: a 25 percent split of an amount of 200 gives
            ' 25 * 200 / 100 = 50.
            l_strSql = l_strSql & " (Percentage * " & m_dblSVAmount & " / 100) as DollarAmount, Lookup_BankAccounts.FullName "
            l_strSql = l_strSql & " FROM ((DORLEDEX_SubTypesSplits "
            l_strSql = l_strSql & " LEFT JOIN LOOKUP_CLASS ON DORLEDEX_SubTypesSplits.ClassQBI_ListID = LOOKUP_CLASS.QBI_ListID) "
            l_strSql = l_strSql & " LEFT JOIN Results_Products ON DORLEDEX_SubTypesSplits.ProductCode = Results_Products.PRODUCTCODE) "
            l_strSql = l_strSql & " LEFT JOIN Lookup_BankAccounts ON Lookup_Class.BankListID = Lookup_BankAccounts.QBI_ListID "
            l_strSql = l_strSql & " WHERE SplitType = " & SQLString(l_strSvTypeUse) & " AND SubType = " & SQLString(l_strSTUse)
            l_strSql = l_strSql & " Order By Percentage DESC "
        Else
            l_strSql = "SELECT DORLEDEX_PaymentsDetail.ProductCode, ProductDescription, ClassDescription, Percentage, "
            l_strSql = l_strSql & " DORLEDEX_PaymentsDetail.PaymentAmount as DollarAmount, Lookup_BankAccounts.FullName "
            l_strSql = l_strSql & " FROM ((DORLEDEX_PaymentsDetail "
            l_strSql = l_strSql & " LEFT JOIN LOOKUP_CLASS ON DORLEDEX_PaymentsDetail.QBI_ClassListID = LOOKUP_CLASS.QBI_ListID) "
            l_strSql = l_strSql & " LEFT JOIN Results_Products ON DORLEDEX_PaymentsDetail.ProductCode = Results_Products.PRODUCTCODE) "
            l_strSql = l_strSql & " LEFT JOIN Lookup_BankAccounts ON DORLEDEX_PaymentsDetail.BankListID = Lookup_BankAccounts.QBI_ListID "
            l_strSql = l_strSql & " WHERE DORLEDEX_PaymentsDetail.PaymentID = " & m_intRemitID & " AND EntryLineNo = " & m_intRemitLine + 1
            ' Only lines not tied to an invoice and not marked unapplied ('Y') belong to the
            ' split. A null flag counts as applied.
            l_strSql = l_strSql & " AND DORLEDEX_PaymentsDetail.InvoiceID = 0 AND (IsUnapplied <> 'Y' or IsUnapplied is null)"
            l_strSql = l_strSql & " Order By Percentage DESC "
        End If
        On Error GoTo LoadSplitView_ErrorHandler
        Program.CommonDB.OpenDataSet(l_strSql, l_rs, "ProductHistory")
        On Error GoTo 0
        ' The DollarAmount column and the target total m_dblSVAmount go to FixDataSetRounding on
        ' the remittance form before display, so the list shows the values as that routine leaves
        ' them.
        My.Forms.DORLEDEX_Remittance.FixDataSetRounding(l_rs, "ProductHistory", "DollarAmount", m_dblSVAmount)
        FillListViewFromRecordset(l_rs, lvwSV, False, False)

        If lvwSV.Items.Count > 0 Then
            ' The first row's class is replaced with m_strSVFirstClass. Its bank is then looked up
            ' through that class's BankListID.
            lvwSV.Items(0).SubItems(svClassCol).Text = m_strSVFirstClass
            LoadSplitView = True

            'Find bank name.
            l_strSql = "Select FullName from Lookup_BankAccounts where QBI_ListID = "
            l_strSql = l_strSql & "(Select BankListID from Lookup_Class where ClassCode = " & SQLString(m_strSVFirstClass) & ")"
            ' This second query runs after On Error GoTo 0, so an error here is not caught by the
            ' handler below and reaches the caller.
            Program.CommonDB.OpenDataSet(l_strSql, l_rs, "Bank")
            If l_rs.Tables("Bank").Rows.Count > 0 Then
                lvwSV.Items(0).SubItems(svBankCol).Text = l_rs.Tables("Bank").Rows(0).Item("Fullname")
            End If
        Else
            MsgBox("Split has not been defined")
            LoadSplitView = False
        End If


        Exit Function

LoadSplitView_ErrorHandler:
        MsgBox("Sql error " & Err.Description)
        Clipboard.SetText(l_strSql)
        LoadSplitView = False
        Exit Function

    End Function
    ''' <summary>
    ''' Lists the product's standard price, labelled "-Standard Price-", alongside its custom price
    ''' in every price level, sorted by level name. The RIGHT JOIN keeps detail rows whose level is
    ''' missing, showing a null name. The UNION drops exact duplicate rows. True is returned even
    ''' when nothing matches; only a trapped query error returns False.
    ''' </summary>
    Public Function LoadPriceLevel() As Boolean
        Dim l_strSql As String, l_rsA As DataSet, l_strExtra As String

        lvwPriceLevels.Items.Clear()
        lvwAny_ColumnClick(lvwPriceLevels, Nothing)

        l_strSql = ""
        l_strSql = l_strSql & "SELECT '-Standard Price-' AS LevelName, Price as CustomPrice FROM Results_Products "
        l_strSql = l_strSql & " WHERE ProductCode = " & SQLString(m_strProductCode)
        l_strSql = l_strSql & " UNION SELECT Results_PriceLevels.LevelName, Results_PricelevelsDetail.CustomPrice"
        l_strSql = l_strSql & " FROM Results_PriceLevels right JOIN Results_PriceLevelsDetail ON "
        l_strSql = l_strSql & "    Results_PriceLevelsDetail.LevelQBID = Results_PriceLevels.LevelQBID  "
        l_strSql = l_strSql & " WHERE ProductCode = " & SQLString(m_strProductCode)
        l_strSql = l_strSql & " Order By LevelName "


        On Error GoTo LoadPriceLevel_ErrorHandler
        Program.CommonDB.OpenDataSet(l_strSql, l_rsA, "PriceLevels")
        On Error GoTo 0
        FillListViewFromRecordset(l_rsA, lvwPriceLevels, False, False)
        LoadPriceLevel = True

        Exit Function
LoadPriceLevel_ErrorHandler:
        MsgBox("PL Sql error " & Err.Description)
        Clipboard.SetText(l_strSql)
        LoadPriceLevel = False
        Exit Function
    End Function
    ''' <summary>
    ''' Searches remittances using the filter controls on the payment tab and lists one row per
    ''' payment, newest first. Returns False, with a message, when nothing matches.
    ''' </summary>
    Public Function LoadDORLEDEXRemit() As Boolean
        Dim l_strSql As String, l_rs As DataSet, l_lngContactID As Integer, l_lngReceiptID As Integer

        lvwRemit.Items.Clear()
        lvwAny_ColumnClick(lvwRemit, Nothing)

        Dim l_strExtra As String
        ' NullZ turns a blank box into 0, and 0 disables the contact and receipt filters below.
        l_lngContactID = NullZ(txtPRContactID.Text)
        l_lngReceiptID = NullZ(txtPRReceiptID.Text)

        l_strSql = "SELECT Distinct DORLEDEX_Payments.PaymentID, DORLEDEX_Payments.DonorID, Results_Contacts.DisplayName, "
        l_strSql = l_strSql & "DORLEDEX_Payments.PaymentDate, DORLEDEX_Payments.PaymentReference, DORLEDEX_Payments.PaymentTotalAmount  "
        l_strSql = l_strSql & " FROM DORLEDEX_Payments "
        l_strSql = l_strSql & " LEFT JOIN Results_Contacts ON DORLEDEX_Payments.DonorID = Results_Contacts.ContactID "
        ' The detail join can yield one row per detail line. DISTINCT, over columns taken only
        ' from the payment and contact tables, folds those back into one row per payment.
        l_strSql = l_strSql & " LEFT JOIN DORLEDEX_PaymentsDetail ON DORLEDEX_PaymentsDetail.PaymentID = DORLEDEX_Payments.PaymentID "
        ' Both date bounds are inclusive, and SQLDate formats them for the database type in
        ' Program.Sys.DB_Type.
        l_strSql = l_strSql & " WHERE DORLEDEX_Payments.PaymentDate >= " & SQLDate(Program.Sys.DB_Type, dtmPRStart.Value, Nothing) & " AND DORLEDEX_Payments.PaymentDate <= " & SQLDate(Program.Sys.DB_Type, dtmPREnd.Value, Nothing)
        ' The check-number range is compared as text and the amount range as numbers; an empty
        ' start box adds no condition.
        l_strSql = l_strSql & GenBetween(txtPRCheckNoStart.Text, txtPRCheckNoEnd.Text, "PaymentReference", False)
        l_strSql = l_strSql & GenBetween(txtPRAmountStart.Text, txtPRAmountEnd.Text, "PaymentTotalAmount", True)

        If l_lngContactID > 0 Then
            ' A contact matches as the donor or as the contact on any detail line, which is why
            ' the detail table is joined.
            l_strSql = l_strSql & " AND (DORLEDEX_Payments.DonorID = " & l_lngContactID & " OR DORLEDEX_PaymentsDetail.ContactID = " & l_lngContactID & ")"
        End If
        If l_lngReceiptID > 0 Then
            l_strSql = l_strSql & " AND DORLEDEX_Payments.PaymentID = " & l_lngReceiptID
        End If

        l_strSql = l_strSql & " Order By PaymentDate DESC "

        On Error GoTo LoadDORLEDEXRemit_ErrorHandler

        Program.CommonDB.OpenDataSet(l_strSql, l_rs, "Remit")

        On Error GoTo 0
        FillListViewFromRecordset(l_rs, lvwRemit, False, False)

        If lvwRemit.Items.Count > 0 Then
            LoadDORLEDEXRemit = True
        Else
            MsgBox("No remittances in that range")
            LoadDORLEDEXRemit = False
        End If

        Exit Function
LoadDORLEDEXRemit_ErrorHandler:
        MsgBox("Sql error " & Err.Description)
        Clipboard.SetText(l_strSql)
        LoadDORLEDEXRemit = False
        Exit Function
    End Function
    ''' <summary>
    ''' Sorts whichever list raised the click, or was passed in directly, through SortListView. The
    ''' Static arrays live for the life of the class and are shared by every list routed here, so
    ''' sort direction and last column carry over between lists. Afterwards, when a contact is set,
    ''' both the history and the price-level lists are recoloured whichever list was clicked.
    ''' </summary>
    Private Sub lvwAny_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwHistory.ColumnClick, lvwPriceLevels.ColumnClick, lvwRemit.ColumnClick
        Static sm_intSortOrder() As Integer = {-1} ' True for each column if ascending.
        Static sm_intLastColumnClick() As Integer  'Which column #.
        SortListView(sender, e, sm_intSortOrder, sm_intLastColumnClick)

        If Me.m_intContactID > 0 Then
            ColorContactRows(lvwHistory, 0)
            ColorContactRows(lvwPriceLevels, 0)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the all-contact box below, this reload is not suppressed by m_blnNoEvents.
    ''' </summary>
    Private Sub chkHistOnlyThisContact_CheckedChanged(sender As Object, e As EventArgs) Handles chkHistOnlyThisContact.CheckedChanged
        'Redo the query so just see this contact.
        LoadHistory(chkHistOnlyThisContact.Checked, chkHistAllThisContact.Checked)
    End Sub

    Private Sub chkHistAllThisContact_CheckedChanged(sender As Object, e As EventArgs) Handles chkHistAllThisContact.CheckedChanged
        'Redo the query so just see this contact.
        If m_blnNoEvents = False Then LoadHistory(chkHistOnlyThisContact.Checked, chkHistAllThisContact.Checked)
    End Sub

    Private Sub cmdTest_Click(sender As Object, e As EventArgs) Handles cmdTest.Click
    End Sub

    Private Sub tbcMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tbcMain.SelectedIndexChanged
        ' A non-negative m_intOnlyTab pins the control to that tab. Setting SelectedIndex raises
        ' this event again, and the second pass then takes the Else branch.
        If m_intOnlyTab >= 0 And m_intOnlyTab <> tbcMain.SelectedIndex Then
            tbcMain.SelectedIndex = m_intOnlyTab
        Else
            lvwHistory.Focus()
            ' Focus ends on cmdHistOK; the list is focused first.
            cmdHistOK.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Shared by four buttons; on the payment tab m_intContactID keeps the value set by the last
    ''' selection change.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdHistOK.Click, cmdPLOK.Click, cmdSVOK.Click, cmdPRSelect.Click
        Me.Close()
    End Sub

    Private Sub cmdPRRefresh_Click(sender As Object, e As EventArgs) Handles cmdPRRefresh.Click
        LoadDORLEDEXRemit()
    End Sub
    Private Sub lvwRemit_DoubleClick(sender As Object, e As EventArgs) Handles lvwRemit.DoubleClick
        ' Stores the first column of the chosen row in m_intContactID, which the caller can read
        ' after Close.
        Me.m_intContactID = MyVal(lvwRemit.SelectedItems(0).SubItems(0).Text)
        Me.Close()
    End Sub

    Private Sub lvwRemit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwRemit.SelectedIndexChanged
        If lvwRemit.SelectedItems.Count > 0 Then
            Me.m_intContactID = MyVal(lvwRemit.SelectedItems(0).SubItems(0).Text)
        End If
    End Sub
    Private Sub cmdPRCancel_Click(sender As Object, e As EventArgs) Handles cmdPRCancel.Click
        ' Zeroing m_intContactID tells the caller that nothing was chosen.
        m_intContactID = 0
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds an SQL fragment starting with " AND ", or an empty string when the start box is
    ''' blank, whatever the end box holds. A start alone gives an equality test; start and end give
    ''' an inclusive range. For example, start "100", end "250" with v_blnNumeric gives " AND
    ''' PaymentTotalAmount&gt;=100 AND PaymentTotalAmount&lt;=250", after any quotes added by
    ''' SQLString are stripped.
    ''' </summary>
    Public Function GenBetween(ByVal v_strStart As String, v_strEnd As String, v_strField As String, v_blnNumeric As Boolean) As String
        If v_strStart = "" Then
            GenBetween = ""
        Else
            ' MyVal normalises numeric input before quoting. The quotes are then removed for the
            ' whole fragment, including anything inside v_strField.
            If v_blnNumeric = True Then v_strStart = MyVal(v_strStart)
            If v_strEnd = "" Then
                GenBetween = " AND " & v_strField & "=" & SQLString(v_strStart)
            Else
                If v_blnNumeric = True Then v_strEnd = MyVal(v_strEnd)
                GenBetween = " AND " & v_strField & ">=" & SQLString(v_strStart) & " AND " & v_strField & "<=" & SQLString(v_strEnd)
            End If
        End If
        If v_blnNumeric = True Then
            'Numbers need no quotes.
            GenBetween = Replace(GenBetween, """", "")
            GenBetween = Replace(GenBetween, "'", "")
        End If
    End Function

    Private Sub cmdPRAnyDate_Click(sender As Object, e As EventArgs) Handles cmdPRAnyDate.Click
        ' Widens the pickers to a very broad range so the date filter admits practically every
        ' payment. The list is not reloaded until Refresh is pressed.
        dtmPRStart.Text = "01/01/1980"
        dtmPREnd.Text = "12/31/2199"
    End Sub

    ''' <summary>
    ''' Checks first that clsTSheets reports an admin permission, then exports each checked section
    ''' in the order users, contacts, projects, service items. l_blnAction records whether any
    ''' section was checked. Only the user export collects errors into l_strAllErrors.
    ''' QBIMain.MyDoEvents follows each label change, before the next long step.
    ''' </summary>
    Private Sub cmdTSExportData_Click(sender As Object, e As EventArgs) Handles cmdTSExportData.Click
        Dim l_blnAction As Boolean, l_strAllErrors As String

        l_strAllErrors = ""

        Me.lblTSExportProcessing.Visible = True
        Me.lblTSExportProcessing.Text = ""
        QBIMain.MyDoEvents()

        Me.lblTSExportProcessing.Text = "Verifying communication..."
        QBIMain.MyDoEvents()
        Dim l_clsTSheets As New clsTSheets
        If l_clsTSheets.VerfiyPermissionSlip(True, Me, "") <> clsTSheets.TSHeetsPermissionType.ValidAdmin Then
            Me.lblTSExportProcessing.Text = "Communication failed (or not an admin account).  Exit and use Configuration, Integration to get a new TSheets permission slip."
            Exit Sub
        End If

        If Me.chkTSExportUsers.Checked = True Then
            l_blnAction = True
            Me.lblTSExportProcessing.Text = "Exporting Users..."
            QBIMain.MyDoEvents()
            TSExportUsers(l_strAllErrors)
        End If

        If Me.chkTSExportContacts.Checked = True Then
            l_blnAction = True
            Me.lblTSExportProcessing.Text = "Exporting Contacts..."
            QBIMain.MyDoEvents()
            ' Each section runs the edit pass (False) before the add pass (True).
            TSExportContactsAddOrEdit(False)
            TSExportContactsAddOrEdit(True)
        End If

        If Me.chkTSExportProjects.Checked = True Then
            l_blnAction = True
            Me.lblTSExportProcessing.Text = "Exporting Projects..."
            QBIMain.MyDoEvents()
            TSExportProjectsAddOrEdit(False)
            TSExportProjectsAddOrEdit(True)
        End If

        If Me.chkTSExportServiceItems.Checked = True Then
            l_blnAction = True
            Me.lblTSExportProcessing.Text = "Exporting Service Items..."
            QBIMain.MyDoEvents()

            Dim l_clsTSheets1 As New clsTSheets
            ' Custom fields are imported and activity types exported before the service items
            ' themselves are sent.
            l_clsTSheets1.ImportTSheetCustomFields()
            TSExportActivityTypes()
            TSExportServiceItemsAddOrEdit(False)
            TSExportServiceItemsAddOrEdit(True)

        End If
        If l_blnAction = False Then
            MsgBox("Plesae check at least one of the above options")
        Else
            If l_strAllErrors <> "" Then
                ' The password hint is prepended when any collected error mentions "Password",
                ' compared case-insensitively.
                If InStr(l_strAllErrors, "Password", vbTextCompare) <> 0 Then l_strAllErrors = "Passwords must be at least 7 characters and contain at least two of lower-case, numbers, or special characters." & vbCrLf & l_strAllErrors
                MsgBox(l_strAllErrors, vbOKOnly, "Export Issues")
            End If
            Me.lblTSExportProcessing.Text = "Completed..."
            QBIMain.MyDoEvents()
            MsgBox("Export completed")
            Me.lblTSExportProcessing.Text = ""
            QBIMain.MyDoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Runs edit, add, then edit again. Add writes the new IDs back into the list, so the second
    ''' edit pass treats the newly added users as existing and sends them again. Always returns
    ''' True.
    ''' </summary>
    Public Function TSExportUsers(ByRef r_strErrors As String) As Boolean
        Dim l_clsTSheets As New clsTSheets
        TSExportUsersEdit(l_clsTSheets, r_strErrors)
        TSExportUsersAdd(l_clsTSheets, r_strErrors)
        TSExportUsersEdit(l_clsTSheets, r_strErrors)
        TSExportUsers = True
    End Function

    ''' <summary>
    ''' Sends the checked rows that already have an ID in m_TSheetsIDCol, in batches. Array rows 1
    ''' to l_intCount are used and row 0 is not. Column 1 holds the user ID and column 2 the
    ''' list-row index. CreateOrUpdateUsers fills column 3, which is read back as the ID.
    ''' </summary>
    Public Sub TSExportUsersEdit(ByRef clsTSheetsA As clsTSheets, ByRef r_strErrors As String)
        Dim l_intRow As Integer
        Dim l_strUserID As String
        Dim l_strUsers(51, 3) As String
        Dim l_intCount As Integer
        Dim l_intIndex As Integer
        On Error GoTo TSExportUsersEdit_ErrorHandler
        l_intCount = 0
        For l_intRow = 0 To lvwPickTSSynch.Items.Count - 1
            If lvwPickTSSynch.Items(l_intRow).Checked And NullZ(lvwPickTSSynch.Items(l_intRow).SubItems(m_TSheetsIDCol).Text) > 0 Then
                l_strUserID = lvwPickTSSynch.Items(l_intRow).SubItems(m_TSUserIDcol).Text
                lblTSExportProcessing.Text = "Updating User: " & l_strUserID
                l_intCount = l_intCount + 1
                l_strUsers(l_intCount, 1) = l_strUserID
                l_strUsers(l_intCount, 2) = l_intRow
            End If
            ' And binds tighter than Or: a batch is sent when it is full, or at the last list row
            ' when it holds anything.
            If l_intCount = m_TSheetsMaxBatch Or l_intRow = lvwPickTSSynch.Items.Count - 1 And l_intCount > 0 Then
                clsTSheetsA.CreateOrUpdateUsers(l_strUsers, r_strErrors)
                For l_intIndex = 1 To l_intCount
                    ' The inner loop reuses l_intRow, so the outer loop resumes after the last
                    ' batched row. Unchecked rows between that row and the current one are scanned
                    ' again and skipped again.
                    l_intRow = l_strUsers(l_intIndex, 2)
                    ' Val turns an empty or non-numeric reply into 0.
                    lvwPickTSSynch.Items(l_intRow).SubItems(m_TSheetsIDCol).Text = Val(l_strUsers(l_intIndex, 3))
                Next
                l_intCount = 0
                ReDim l_strUsers(51, 3)
            End If
        Next
        Exit Sub
TSExportUsersEdit_ErrorHandler:
        MsgBox("Error in TS Export Users Edit: " & Err.Description)
        ' Resume Next shows a message for each failing statement and carries on, so one failure
        ' does not stop the pass.
        Resume Next
    End Sub

    ''' <summary>
    ''' The add pass mirrors the edit pass, but picks checked rows whose ID is blank or 0. The array
    ''' is sized from m_TSheetsMaxBatch. The IDs written back let the following edit pass pick these
    ''' users up.
    ''' </summary>
    Public Sub TSExportUsersAdd(ByRef clsTSheetsA As clsTSheets, ByRef r_strErrors As String)
        Dim l_intRow As Integer
        Dim l_strUserID As String
        Dim l_strUsers(m_TSheetsMaxBatch + 1, 3) As String
        Dim l_intCount As Integer
        Dim l_intIndex As Integer
        On Error GoTo TSExportUsersAdd_ErrorHandler
        l_intCount = 0
        For l_intRow = 0 To lvwPickTSSynch.Items.Count - 1
            If lvwPickTSSynch.Items(l_intRow).Checked And NullZ(lvwPickTSSynch.Items(l_intRow).SubItems(m_TSheetsIDCol).Text) = 0 Then
                l_strUserID = lvwPickTSSynch.Items(l_intRow).SubItems(m_TSUserIDcol).Text
                lblTSExportProcessing.Text = "Adding User: " & l_strUserID
                l_intCount = l_intCount + 1
                l_strUsers(l_intCount, 1) = l_strUserID
                l_strUsers(l_intCount, 2) = l_intRow
            End If
            If l_intCount = m_TSheetsMaxBatch Or l_intRow = lvwPickTSSynch.Items.Count - 1 And l_intCount > 0 Then
                clsTSheetsA.CreateOrUpdateUsers(l_strUsers, r_strErrors)
                For l_intIndex = 1 To l_intCount
                    l_intRow = l_strUsers(l_intIndex, 2)
                    lvwPickTSSynch.Items(l_intRow).SubItems(m_TSheetsIDCol).Text = Val(l_strUsers(l_intIndex, 3))
                Next
                l_intCount = 0
                ReDim l_strUsers(m_TSheetsMaxBatch + 1, 3)
            End If
        Next
        Exit Sub
TSExportUsersAdd_ErrorHandler:
        MsgBox("Error in TS Export Users Add: " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Sends contacts never exported, or updated since their last export, whose contact type has
    ''' QBI_ListToUpdate = 'C'. The add pass takes TSheetsID 0 or null and the edit pass takes
    ''' TSheetsID above 0. Each row sends ContactID, TSheetsID and DisplayName, in batches of
    ''' m_TSheetsMaxBatch.
    ''' </summary>
    Public Function TSExportContactsAddOrEdit(ByVal v_blnAdd As Boolean) As Boolean
        Dim l_strContacts(m_TSheetsMaxBatch + 1, 3) As String
        Dim l_intTotal As Integer
        Dim l_rsA As CommonDBLayer.Arrayset
        Dim l_strSql As String
        Dim l_intCurrent As Integer = 0
        l_strSql = "Select Results_Contacts.ContactID, Results_Contacts.FullName, TSheetsID, DisplayName from Results_Contacts  "
        l_strSql = l_strSql & "INNER JOIN Lookup_ContactTypes ON Results_Contacts.ContactType = Lookup_ContactTypes.Code "
        l_strSql = l_strSql & " Where (Results_Contacts.TSheetsLastExportedOn is null or Results_Contacts.UpdatedOn > Results_Contacts.TSheetsLastExportedOn) AND "
        l_strSql &= "(TSheetsID" & IIf(v_blnAdd, "=0 or TSheetsID is Null)", ">0)") & " AND "
        l_strSql = l_strSql & " Lookup_ContactTypes.QBI_ListToUpdate='C' Order by FullName"
        Dim l_strAction As String = IIf(v_blnAdd, "Add", "Edit")
        Program.CommonDB.OpenArraySet(l_strSql, l_rsA)
        l_rsA.MoveLast()
        ' The total count for the progress text comes from moving to the last record and reading
        ' its zero-based position, then returning to the first.
        l_intTotal = l_rsA.AbsolutePosition + 1
        l_rsA.MoveFirst()
        Dim l_intBatch As Integer
        Dim l_clsTSheets As New clsTSheets
        l_intBatch = 0
        Do While Not l_rsA.EOF
            l_intCurrent = l_intCurrent + 1
            l_intBatch = l_intBatch + 1
            l_strContacts(l_intBatch, 1) = l_rsA.Fields("ContactID").value
            l_strContacts(l_intBatch, 2) = l_rsA.Fields("TSheetsID").value
            l_strContacts(l_intBatch, 3) = l_rsA.Fields("DisplayName").value
            lblTSExportProcessing.Text = l_strAction & " Contact:  " & l_intCurrent & " of " & l_intTotal & "  " & l_strContacts(l_intBatch, 1) & ", " & l_strContacts(l_intBatch, 3)
            QBIMain.MyDoEvents()
            ' MoveNext runs before the batch check so that EOF already shows whether this was the
            ' last record. For example, with 120 contacts and a batch size of 50, batches of 50,
            ' 50 and 20 are sent.
            l_rsA.MoveNext()
            If l_intBatch = m_TSheetsMaxBatch Or l_rsA.EOF And l_intBatch > 0 Then
                l_clsTSheets.CreateOrUpdateJobFromContact(l_strContacts)
                l_intBatch = 0
                ' ReDim empties the array so that a shorter final batch carries no rows from the
                ' previous one.
                ReDim l_strContacts(m_TSheetsMaxBatch + 1, 3)
            End If
        Loop
    End Function
End Class
