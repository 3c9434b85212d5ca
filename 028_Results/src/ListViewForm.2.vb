' Drives a multi-purpose list window: the Load handler reads m_strDoWhat and runs exactly one Init
' routine, which selects a tab of tbcMain, rebuilds that tab's ListView columns, sizes the form to
' the columns and fills the rows. The Setup routines store column indexes in shared fields such as
' m_TSFirstNameCol, and the Load routines read them back, so a grid must be set up before it is
' loaded. PositionTabControl pushes the tab control past the form edges so that only the selected
' page shows. Layout relies on an order of steps: controls are anchored top-left while widths are
' computed, then anchored on all sides so they stretch when the user resizes.
Imports Legacy.CommonDBLayer
Imports Legacy.Controls
Imports pinEditNet
Imports VB = Microsoft.VisualBasic

Partial Public Class ListViewForm
    Inherits System.Windows.Forms.Form

    Public WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton1 As System.Windows.Forms.RadioButton

    Private Sub ListViewForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The path must end in a backslash because the load routines append "XML\qry_..." directly
        ' to it.
        If String.IsNullOrWhiteSpace(QBIGlobals.g_strThisPath) Then
            QBIGlobals.g_strThisPath = If(Program.Sys.Configuration.DataDirectory.EndsWith("\"),
                                           Program.Sys.Configuration.DataDirectory,
                                           Program.Sys.Configuration.DataDirectory & "\")
        End If 'g_strThisPath empty

        ' Runs before any width is set, so that lists anchored on all sides are not stretched
        ' while the Init routines resize the form.
        UnAnchorListViews(Me)

        tbcMain.TabPages(0).BackColor = Me.BackColor

        PositionTabControl()
        'launch the needed grid
        If m_strDoWhat.ToUpper = "PRICELEVEL" Then
            m_strContactName = ""
            InitPriceLevel()

        ElseIf m_strDoWhat.ToUpper = "PRODUCTHISTORY" Then
            ' When no history loads, the form is moved off-screen and shrunk before closing so it
            ' never shows empty; the code after this block still runs.
            If InitHistory() = False Then
                Me.Top = -19999
                Me.Left = -19999
                Me.Width = 0
                Me.Close()
            End If

        ElseIf m_strDoWhat.ToUpper = "SPLITVIEW" Then
            InitSplitView()

        ElseIf m_strDoWhat.ToUpper = "PCGREMIT" Then
            InitDORLEDEXRemit()
        ElseIf m_strDoWhat.ToUpper = "TSNOTIFY" Then
            InitTSheetsNotify()
        ElseIf m_strDoWhat.ToUpper = "TSSYNCH" Then
            InitTSheetsSynch()
        ElseIf m_strDoWhat.ToUpper = "TMPLTDATE" Then
            InitTemplateDate()
        ElseIf m_strDoWhat.ToUpper = "ACTIVITYSEARCH" Then
            InitActivitySearch()
        Else
            MsgBox("Unknown DoWhat in ListView form: " & m_strDoWhat)
            Me.Close()
        End If
        ' Records the tab chosen by whichever Init routine ran.
        m_intOnlyTab = tbcMain.SelectedIndex

    End Sub

    Public Sub PositionTabControl()

        ' Sizes taken while minimized are not the restored sizes, so layout is skipped.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        ' Anchored top-left first so that resizing tbcMain below does not stretch the panel; it is
        ' re-anchored on all sides afterwards.
        pnlPriceLevel.Anchor = AnchorStyles.Top Or AnchorStyles.Left

        ' A top of -24 puts the tab headers above the form's client area, where they are clipped,
        ' and the extra width pushes the right border out of view.
        tbcMain.Top = -24
        tbcMain.Left = -4
        tbcMain.Height = Me.Height - 30
        tbcMain.Width = Me.Width + 30
        ' Shrinks the form by the 24 pixels the tab control was raised.
        Me.Height = Me.Height + tbcMain.Top

        tbcMain.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        pnlPriceLevel.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        cmdPLOK.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        pnlPriceLevel.BorderStyle = BorderStyle.None

    End Sub

    Public Sub SetupGridPL(ByRef lvwA As ListView)

        lvwA.Tag = " "  'in design it is yes, so we can set cols
        ' The design-time width of the first column must be read before Columns.Clear removes it;
        ' it is the base width passed to every NextColInfNet call.
        Dim intColWidth As Single = lvwA.Columns(0).Width
        lvwARow = 0
        lvwACol = 0
        lvwA.Items.Clear()
        lvwA.Columns.Clear()

        NextColInfNet(lvwA, -intColWidth, 5, "Price Level Name", "C", "", "LevelName")
        NextColInfNet(lvwA, intColWidth, 1.4F, "Price", "R", "$", "CustomPrice")

        lvwA.HeaderStyle = ColumnHeaderStyle.Clickable
        ' Saved column widths are applied before the list width is computed, so the form fits the
        ' user's last layout.
        GetLastGridWidthsNet(lvwA, "GridWidthsPriceLevelDisplay", Nothing, "!!*!!", "", 1)

        lvwPriceLevels.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        ' The list is as wide as both columns plus 15 for borders; with columns of 200 and 80 and
        ' a Left of 10, the list becomes 295 and the form 345.
        lvwPriceLevels.Width = lvwPriceLevels.Columns(0).Width + lvwPriceLevels.Columns(1).Width + 15
        Me.Width = lvwPriceLevels.Left + lvwPriceLevels.Width + 40
        lvwPriceLevels.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or
                                AnchorStyles.Left Or AnchorStyles.Right

    End Sub

    Public Sub SetupGridSplitView(ByRef lvwA As ListView)

        lvwA.Tag = " "  'in design it is yes, so we can set cols
        ' This grid bases its widths on the second design column, not the first.
        Dim intColWidth As Single = lvwA.Columns(1).Width
        Dim i As Integer
        lvwARow = 0
        lvwACol = 0
        lvwA.Items.Clear()
        lvwA.Columns.Clear()

        NextColInfNet(lvwA, -intColWidth, 1.5F, "Item / Product", "L", "", "ProductCode")
        NextColInfNet(lvwA, intColWidth, 2.5F, "Product Description", "L", "", "ProductDescription")
        ' The returned column indexes are kept in svClassCol and svBankCol for other code in the
        ' class.
        svClassCol = NextColInfNet(lvwA, intColWidth, 2.5F, "Class", "L", "", "ClassDescription")
        NextColInfNet(lvwA, intColWidth, 1F, "Percentage", "R", "$", "Percentage")
        NextColInfNet(lvwA, intColWidth, 1F, "Amount", "R", "$", "DollarAmount")
        svBankCol = NextColInfNet(lvwA, intColWidth, 1.9F, "Bank Account", "R", "", "FullName")

        lvwA.HeaderStyle = ColumnHeaderStyle.Clickable
        GetLastGridWidthsNet(lvwA, "GridWidthsDORLEDEXSplitDisplay", Nothing, "!!*!!", "", 1)

        lvwA.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        ' The width sums every column: the first minus 1 and each later one plus 2 for grid lines,
        ' so six columns of 100 give a 609-pixel list.
        lvwA.Width = lvwA.Columns(0).Width - 1
        For i = 1 To lvwA.Columns.Count - 1
            lvwA.Width = lvwA.Width + lvwA.Columns(i).Width + 2
        Next i
        Me.Width = lvwA.Left + lvwA.Width + 40
        lvwA.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or
                                AnchorStyles.Left Or AnchorStyles.Right

    End Sub
    Public Sub SetupGridHistory(ByRef lvwA As ListView)
        '================================ H I S T O R Y ======================================================

        lvwA.Tag = " "  'in design it is yes, so we can set cols
        ' Unlike the other grids, no saved widths are restored here, so the fourteen columns keep
        ' the widths NextColInfNet gives them.
        Dim intColWidth As Single = lvwA.Columns(0).Width
        Dim i As Integer
        lvwARow = 0
        lvwACol = 0
        lvwA.Items.Clear()
        lvwA.Columns.Clear()

        NextColInfNet(lvwA, -intColWidth, 1.4F, "Prod Code", "L", "s", "ProductCode")
        NextColInfNet(lvwA, intColWidth, 2.8F, "Description", "L", "s", "Description")
        NextColInfNet(lvwA, intColWidth, 1.2F, "Contact", "L", "n", "ContactID")
        NextColInfNet(lvwA, intColWidth, 2.8F, "Display Name", "L", "s", "DisplayName")
        NextColInfNet(lvwA, intColWidth, 1F, "Inv #", "L", "n", "InvoiceID")
        NextColInfNet(lvwA, intColWidth, 1.1F, "Ordered", "R", "d", "OrderedDate")
        NextColInfNet(lvwA, intColWidth, 1.7F, "Sales Rep", "L", "s", "SalesRep")
        NextColInfNet(lvwA, intColWidth, 1F, "Qty", "R", "n", "QtyOrdered")
        NextColInfNet(lvwA, intColWidth, 1.1F, "Unit Price", "R", "$", "UnitPrice")
        NextColInfNet(lvwA, intColWidth, 1.1F, "Total", "R", "$", "TotalPrice")
        NextColInfNet(lvwA, intColWidth, 1.2F, "Cost At Pos", "R", "$", "CostAtPOS")
        NextColInfNet(lvwA, intColWidth, 1.1F, "Shipped", "R", "n", "QtyShipped")
        NextColInfNet(lvwA, intColWidth, 1.3F, "Back-Ordered", "R", "n", "QtyBackOrdered")
        NextColInfNet(lvwA, intColWidth, 1.8F, "Project", "L", "s", "CategoryCode")

        lvwA.HeaderStyle = ColumnHeaderStyle.Clickable
        lvwA.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        lvwA.Width = lvwA.Columns(0).Width + 2   'for the grid line
        For i = 1 To lvwA.Columns.Count - 1
            lvwA.Width = lvwA.Width + lvwA.Columns(i).Width + 1 'for the grid line
        Next i
        ' The form is given 50 pixels of margin here, 10 more than the other grids.
        Me.Width = lvwA.Left + lvwA.Width + 50
        QBIMain.MyDoEvents()
        lvwA.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or
                                AnchorStyles.Left Or AnchorStyles.Right
        QBIMain.MyDoEvents()

    End Sub

    Public Function InitPriceLevel() As Boolean
        ' A sentinel text: a price-level row whose first cell equals it is the one highlighted
        ' below.
        Dim strNeeded As String = "*need*"
        tbcMain.SelectedIndex = 0
        SetupGridPL(lvwPriceLevels)
        cmdPLOK.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        Me.Text = "Price Level Display"
        SetProductLabel(lblPLProduct)
        SetContactLabel(lblPLContact, strNeeded)
        Dim ret As Boolean = LoadPriceLevel()
        ' Highlighting only happens when a contact is set. The first row is highlighted only when
        ' no row matches.
        If m_intContactID <> 0 Then
            Dim i As Integer
            For i = 0 To lvwPriceLevels.Items.Count - 1
                If lvwPriceLevels.Items(i).SubItems(0).Text = strNeeded Then
                    lvwPriceLevels.Items(i).SubItems(0).BackColor = Color.GreenYellow
                    ' Setting the loop variable before Exit For leaves i at -9999; a loop that
                    ' ends normally leaves i equal to the item count, so the check below tells the
                    ' two apart.
                    i = -9999
                    Exit For
                End If
            Next i
            If i <> -9999 AndAlso lvwPriceLevels.Items.Count > 0 Then
                ' Colors the whole first row, while a matched row only has its first cell colored.
                lvwPriceLevels.Items(0).BackColor = Color.GreenYellow
            End If
        End If
        Return ret
    End Function

    Public Function InitHistory() As Boolean
        Dim blnToolOK As Boolean
        Dim blnShrank As Boolean = False

        If m_strProductCode = "" Then
            ' m_blnNoEvents is raised only around this programmatic check so code watching the
            ' flag can tell it apart from a user click; with no product, all history for the
            ' contact is shown.
            m_blnNoEvents = True
            chkHistAllThisContact.Checked = True
            m_blnNoEvents = False
        End If
        tbcMain.SelectedIndex = 1
        SetupGridHistory(lvwHistory)
        CenterControl(lblProdHist, lvwHistory)
        CenterControl(cmdHistOK, lvwHistory)

        QBIMain.MyDoEvents()

        cmdHistOK.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        Me.Text = "Product Sales History Display"
        SetProductLabel(lblHistProd)
        SetContactLabel(lblHistContact, "")
        ' The two filter boxes only make sense when both a contact and a product are known, so
        ' they show only when the contact label is visible and a product code is set.
        chkHistOnlyThisContact.Visible = (lblHistContact.Visible = True) And (m_strProductCode <> "")
        chkHistAllThisContact.Visible = (lblHistContact.Visible = True) And (m_strProductCode <> "")
        If chkHistOnlyThisContact.Visible = True Then
            chkHistOnlyThisContact.Left = lblHistContact.Left + lblHistContact.Width + 20
            chkHistAllThisContact.Left = chkHistOnlyThisContact.Left + chkHistOnlyThisContact.Width + 20
        End If
        ' An empty Then branch: a failed load leaves blnToolOK False, which makes the Load handler
        ' close the form.
        If LoadHistory(chkHistOnlyThisContact.Checked, chkHistAllThisContact.Checked) = False Then
        Else
            blnToolOK = True
            ' Drops one trailing character per pass until the label is no wider than the grid,
            ' then marks the cut with "...".
            Do While lblHistProd.Width > lvwHistory.Width
                lblHistProd.Text = Mid(lblHistProd.Text, 1, Len(lblHistProd.Text) - 1)
                blnShrank = True
            Loop
            If blnShrank = True Then
                lblHistProd.Text &= "..."
            End If
        End If 'LoadHistory

        Return blnToolOK
    End Function


    Public Function InitSplitView() As Boolean
        Dim blnToolOK As Boolean = False

        tbcMain.SelectedIndex = 2
        SetupGridSplitView(lvwSV)
        CenterControl(cmdSVOK, lvwSV)

        QBIMain.MyDoEvents()

        cmdSVOK.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        Me.Text = "Split Viewer"

        ' The amount is shown with thousands separators and two decimals, so 1234.5 reads "Amount
        ' To Split: 1,234.50".
        lblSVAmount.Text = "Amount To Split: " & Format(m_dblSVAmount, "#,##0.00")
        lblSVSubType.Text = "Sub Type: " & m_strSVSubType
        lblSVType.Text = "Type: " & m_strSVType

        ' The result of the split load is returned as the Init result, though the Load handler
        ' does not check it.
        Return LoadSplitView()

    End Function

    Public Function InitDORLEDEXRemit() As Boolean
        Dim blnToolOK As Boolean = False

        tbcMain.SelectedIndex = 3

        QBIMain.MyDoEvents()

        cmdPRSelect.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        cmdPRCancel.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        Me.Text = "Remittance Selection"

        ' The default range is the last month up to now; DateAdd clamps to the last day of a
        ' shorter month when the day does not exist.
        dtmPRStart.Value = DateAdd("M", -1, Now)
        dtmPREnd.Value = Now

        Return LoadDORLEDEXRemit()

    End Function

    Public Function InitTSheetsNotify() As Boolean
        Dim blnToolOK As Boolean = False

        rbTSNWhenNow.Checked = True
        ' Set during Load, before the form is first shown, so the window opens centered.
        StartPosition = FormStartPosition.CenterScreen
        tbcMain.SelectedIndex = 4

        Text = "Notify Users via TSheets"

        QBIMain.MyDoEvents()

        ' Must run before LoadUsersForTSNotify, which reads the name column indexes this setup
        ' stores.
        SetupGridTSheetNotify(lvwPickTSNotify)

        LoadUsersForTSNotify()
        ' Calls the "select none" handler directly so every user starts unselected; its arguments
        ' are unused, so Nothing is passed.
        cmdTSNotifyNoneSelect_Click(Nothing, Nothing)

        ' Always reports success, whether or not any users were found.
        Return True

    End Function

    Public Function InitTSheetsSynch() As Boolean
        Dim blnToolOK As Boolean

        tbcMain.SelectedIndex = 5
        Me.Text = "Export data to TSheets"
        QBIMain.MyDoEvents()
        ' Must run before LoadUsers, which decrypts the name columns by the indexes this setup
        ' stores.
        SetupGridTSheetSynch(lvwPickTSSynch)
        LoadUsers()
        lvwPickTSSynch.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or
            AnchorStyles.Right
        blnToolOK = True
        chkTSExportServiceItems.Enabled = True

        Return blnToolOK

    End Function
    Private Sub cmdTSSynchAllSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTSSynchAllSelect.Click
        ' Marks every row with "y" in the list's check column; the "n" handlers below clear every
        ' mark.
        QBIExportProductsForm.SelectAll(lvwPickTSSynch, "y")
    End Sub
    Private Sub cmdTSNotifyAllSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTSNotifyAllSelect.Click
        QBIExportProductsForm.SelectAll(lvwPickTSNotify, "y")
    End Sub

    Private Sub cmdTSSynchNoneSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTSSynchNoneSelect.Click
        QBIExportProductsForm.SelectAll(lvwPickTSSynch, "n")
    End Sub
    Private Sub cmdTSNotifyNoneSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTSNotifyNoneSelect.Click
        QBIExportProductsForm.SelectAll(lvwPickTSNotify, "n")
    End Sub
    Private Sub LoadUsers()
        Dim v_t(10, 1) As String
        Dim rs As DataSet = Nothing
        Dim intI As Integer
        Dim uc As String ' used in crypt and uncrypt of user table data
        Dim uaa As String
        ' Caps how many rows the query returns, passed in slot 7 as a "Top" clause.
        Dim intMaxRecs As Integer = 29999

        lvwAny_ColumnClick(lvwPickTSSynch, Nothing)

        ' Slot 2 of the parameter array gets the far-future date when the exclude box is
        ' unchecked, so that cutoff leaves no row out.
        v_t(2, 1) = IIf(CInt(chkExclude.CheckState) <> 0, v_t(1, 1), "01/01/3000")
        v_t(6, 1) = ""
        v_t(4, 1) = g_strAutoAddProductCode
        v_t(7, 1) = "Top " & intMaxRecs
        HourGlassCursor(Me)

        ' The query is read from a file under the data path, with v_t supplying its parameters by
        ' slot number.
        GetRecordsToSelectDS(g_strThisPath & "XML\qry_TSUserSelect", v_t, rs)

        ' The cursor is restored in both branches; the select buttons are enabled only when rows
        ' were loaded.
        If rs.Tables(0).Rows.Count = 0 Then
            lvwPickTSSynch.Items.Clear()
            NormalCursor(Me)
            LogMe("No Products to export based on date and selections.", 0)
        Else
            FillListViewFromRecordset(rs, lvwPickTSSynch, True, False)

            'crypt switch
            For intI = 0 To lvwPickTSSynch.Items.Count - 1
                ' Names come back encrypted from the query and are decrypted in place, one column
                ' at a time, using the indexes stored by SetupGridTSheetSynch.
                lvwPickTSSynch.Items(intI).SubItems(m_TSFirstNameCol).Text = xx_uncrypt(lvwPickTSSynch.Items(intI).SubItems(m_TSFirstNameCol).Text)
                lvwPickTSSynch.Items(intI).SubItems(m_TSLastNameCol).Text = xx_uncrypt(lvwPickTSSynch.Items(intI).SubItems(m_TSLastNameCol).Text)
            Next

            cmdTSSynchAllSelect.Enabled = True
            cmdTSSynchNoneSelect.Enabled = True
            NormalCursor(Me)
        End If
    End Sub

    Private Sub LoadUsersForTSNotify()
        Dim v_t(10, 1) As String
        Dim rs As DataSet = Nothing

        Dim intI As Integer
        Dim uc As String ' used in crypt and uncrypt of user table data
        Dim uaa As String
        Dim intL As Integer

        lvwAny_ColumnClick(lvwPickTSNotify, Nothing)

        HourGlassCursor(Me)

        ' Unlike LoadUsers, no parameter slot is filled, so the query runs with an all-empty
        ' array.
        GetRecordsToSelectDS(g_strThisPath & "XML\qry_TSNotifySelect", v_t, rs)

        If rs.Tables(0).Rows.Count = 0 Then
            lvwPickTSNotify.Items.Clear()
            NormalCursor(Me)
            LogMe("No Users to Notify -- nobody exported to TSheets yet.", 0)
        Else
            FillListViewFromRecordset(rs, lvwPickTSNotify, True, False)

            'crypt switch
            For intI = 0 To lvwPickTSNotify.Items.Count - 1
                ' Uses the same shared index fields as the synch grid; they hold the notify grid's
                ' positions only because SetupGridTSheetNotify ran last.
                lvwPickTSNotify.Items(intI).SubItems(m_TSFirstNameCol).Text = xx_uncrypt(lvwPickTSNotify.Items(intI).SubItems(m_TSFirstNameCol).Text)
                lvwPickTSNotify.Items(intI).SubItems(m_TSLastNameCol).Text = xx_uncrypt(lvwPickTSNotify.Items(intI).SubItems(m_TSLastNameCol).Text)
            Next

            cmdTSNotifyAllSelect.Enabled = True
            cmdTSNotifyNoneSelect.Enabled = True
            NormalCursor(Me)
        End If
    End Sub
    Private Sub lvwPick_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwPickTSNotify.ColumnClick
        ' Static locals keep the sort state between clicks for this form, so a repeated click on a
        ' column can reverse its order.
        Static sort() As Integer  'to save locally; flip from ascending and descending on repeated clicks
        Static order As Object = Nothing 'reverse every time the column is clicked
        ' On the first click the sort state is seeded with -1 and the user ID column index as it
        ' stands at that moment.
        If sort Is Nothing Then sort = New Integer() {-1, m_TSUserIDcol}
        SortListView(sender, e, sort, order)
    End Sub
    Public Sub SetupGridTSheetSynch(ByRef lvwA As ListView)

        lvwA.Tag = " "  'in design it is yes, so we can set cols
        Dim intColWidth As Single = lvwA.Columns(0).Width
        lvwARow = 0
        lvwACol = 0
        lvwA.Items.Clear()
        lvwA.Columns.Clear()

        ' The first column is the y/n check column marked "K", which the select-all and
        ' select-none buttons set.
        NextColInfNet(lvwA, -intColWidth, 0.6F, "y/n", "C", "K", "")
        m_TSUserIDcol = NextColInfNet(lvwA, intColWidth, 1.1F, "User ID", "L", "", "#")
        m_TSFirstNameCol = NextColInfNet(lvwA, intColWidth, 1.5F, "First Name", "L", "", "#")
        m_TSLastNameCol = NextColInfNet(lvwA, intColWidth, 1.5F, "Last Name", "L", "", "#")
        NextColInfNet(lvwA, intColWidth, 1.5F, "EMail", "L", "", "#")
        NextColInfNet(lvwA, intColWidth, 1.7F, "Mobile Phone", "L", "", "#")
        m_TSheetsIDCol = NextColInfNet(lvwA, intColWidth, 1.1F, "TSheets ID", "R", "n", "#")
        NextColInfNet(lvwA, intColWidth, 1.5F, "Exported On", "L", "dt", "#")
        NextColInfNet(lvwA, intColWidth, 1.5F, "Exported By", "L", "", "#")

        ' Saved widths are keyed separately from the notify grid, so each grid keeps its own
        ' layout.
        GetLastGridWidthsNet(lvwA, "GridWidthsTSExpUser", Nothing, "!!*!!", "", 1)

        lvwPickTSSynch.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or
            AnchorStyles.Right

    End Sub
    Public Sub SetupGridTSheetNotify(ByRef lvwA As ListView)

        lvwA.Tag = " "  'in design it is yes, so we can set cols
        Dim intColWidth As Single = lvwA.Columns(0).Width
        lvwARow = 0
        lvwACol = 0
        lvwA.Items.Clear()
        lvwA.Columns.Clear()

        NextColInfNet(lvwA, -intColWidth, 0.5F, "y/n", "C", "K", "")
        m_TSUserIDcol = NextColInfNet(lvwA, intColWidth, 1.1F, "User ID", "L", "", "#")
        m_TSFirstNameCol = NextColInfNet(lvwA, intColWidth, 1.3F, "First Name", "L", "", "#")
        m_TSLastNameCol = NextColInfNet(lvwA, intColWidth, 1.3F, "Last Name", "L", "", "#")
        NextColInfNet(lvwA, intColWidth, 2.7F, "EMail", "L", "", "#")
        m_TSheetsDeptCol = NextColInfNet(lvwA, intColWidth, 1.6F, "Deptartment", "L", "", "#")
        ' The TSheets ID column is given a width factor of 0, unlike every other column.
        m_TSheetsIDCol = NextColInfNet(lvwA, intColWidth, 0, "TSheets ID", "R", "n", "#")

        GetLastGridWidthsNet(lvwA, "GridWidthsTSNotify", Nothing, "!!*!!", "", 1)

    End Sub
    Public Sub ColorContactRows(ByVal lvwA As ListView, ByVal v_intSubColumn As Integer)
        Dim intI As Integer

        For intI = 0 To lvwA.Items.Count - 1
            ' Val reads only a leading number, so "123abc" compares as 123 and text with no
            ' leading digits compares as 0; rows that do not match keep their color.
            If Val(lvwA.Items(intI).SubItems(v_intSubColumn).Text) = m_intContactID Then
                lvwA.Items(intI).BackColor = Color.DarkSeaGreen
            End If
        Next
    End Sub
    Public Sub UnAnchorListViews(ByVal ctlA As Control)
        Dim ctlControl As Control
        Dim intCCount As Integer = 0
        ' Containers are walked recursively, and their panels lose their borders; leaf ListViews
        ' are anchored top-left so later form resizing does not stretch them.
        For Each ctlControl In ctlA.Controls  'this is recursive
            On Error Resume Next
            ' Errors here are ignored, and intCCount is not reset between controls.
            intCCount = ctlControl.Controls.Count
            On Error GoTo 0
            If intCCount > 0 Then
                Call UnAnchorListViews(ctlControl)
                If TypeOf ctlControl Is Panel Then
                    Dim pnlA As Panel = ctlControl
                    pnlA.BorderStyle = BorderStyle.None
                End If
            Else
                If TypeOf ctlControl Is ListView Then
                    ctlControl.Anchor = AnchorStyles.Left Or AnchorStyles.Top
                End If
            End If
        Next ctlControl
    End Sub
    Public Sub CenterControl(ByVal ctlA As Control, ByVal ctlCenterTo As Control)

        If ctlCenterTo Is Nothing Then
            ' With no reference control, centering is against the parent's width; the division is
            ' floating point and is rounded when stored in Left.
            ctlA.Left = ctlA.Parent.Width / 2 - ctlA.Width / 2
        Else
            ' Centers on the reference control: a list at 10 with width 600 and a button of width
            ' 80 gives a Left of 270.
            ctlA.Left = ctlCenterTo.Left + ctlCenterTo.Width / 2 - ctlA.Width / 2
        End If
    End Sub

    Public Sub SetProductLabel(lblA As Label)
        If m_strProductCode <> "" Then
            Dim strT As String = "Product: " & m_strProductCode & " - "
            'it is not supposed to be null because we removed items from grid that were not in the Prod Maint table (others are orphaned)
            If m_strProductDescr <> "" Then
                strT = strT & m_strProductDescr
            Else
                ' When the description is empty it is fetched by product code.
                strT = strT & GetProductDescrFromCode(m_strProductCode, "", Nothing)
            End If
            ' Line breaks are replaced before truncation to 150 characters; lone carriage returns
            ' or line feeds are then made spaces so the label stays on one line.
            strT = Replace(strT, vbCrLf, "  -- ")
            strT = Strings.Left(strT, 150)
            strT = Replace(strT, vbCr, " ")
            strT = Replace(strT, vbLf, " ")
            lblA.Text = strT
        Else
            ' With no product the label is hidden, and InitHistory relies on label visibility when
            ' deciding which filter boxes to show.
            lblA.Visible = False
        End If

    End Sub

End Class
