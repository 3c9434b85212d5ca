' Lists FENMEDOR product-order rows that have no linked contact, shows them 100 per page in a
' ListView, and lets the user filter, sort and resolve them by double-clicking. Loading, sorting
' and filtering run on background threads that rebuild three shared lists: allItems (every loaded
' row), displayedItems (the filtered and sorted subset) and currentPageItems (the slice on
' screen). Each thread then hands the screen work back to the UI thread with BeginInvoke. After
' sorting, filtering, paging or removing a row, refreshPageDisplay turns displayedItems and
' currentPage into the visible rows, page label and button states. Sort and filter threads take
' listLock so only one of them replaces displayedItems at a time.
Imports System.Threading
Imports LorraTia.Results.Framework
Public Class FENMEDOROrphanResolutionForm

    ''' <summary>
    ''' Kept in step with the filter text box by its TextChanged handler; FilterThreadMethod reads
    ''' this field, not the argument passed to Filter.
    ''' </summary>
    Private filterString As String
    ''' <summary>
    ''' Mirrors the fill-CAN checkbox and starts checked; when False, a double-click match still
    ''' links the detail rows but leaves the contact's CAN and remarks alone.
    ''' </summary>
    Private setCAN As Boolean = True
    Private allItems As List(Of ListViewItem)
    Private displayedItems As List(Of ListViewItem)
    Private currentPageItems As List(Of ListViewItem)
    Private itemsPerPage As Integer
    Private currentPage As Integer
    Private pages As Integer
    ''' <summary>
    ''' Set only after a load runs, so a duplicate instance that closes itself during Load does not
    ''' clear the running form's reference in onClose.
    ''' </summary>
    Public initialized As Boolean = False
    ''' <summary>
    ''' -1 means no column has been sorted yet, so the first click on any column always counts as a
    ''' new column.
    ''' </summary>
    Private currentSortColumn As Integer = -1
    Private previousSortColumn As Integer = -1
    ''' <summary>
    ''' Its parity picks the sort direction: odd clicks sort ascending, even clicks sort descending.
    ''' </summary>
    Private columnClicks As Integer = 0
    ''' <summary>
    ''' Guards displayedItems and the sort state between the sort and filter background threads.
    ''' </summary>
    Private ReadOnly listLock As New Object


    Private Sub onClose(sender As Object, e As System.EventArgs) Handles Me.Closing

        ' Only an instance that completed Load clears the shared reference, leaving a still-open
        ' original registered.
        If initialized Then
            ResultsAPIController.resolutionForm = Nothing
        End If


    End Sub


    Private Sub FENMEDOROrphanResolutionForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' One instance at a time: if another resolution form is already registered, focus it and
        ' close this one before any lists are built.
        If ResultsAPIController.resolutionForm IsNot Nothing Then
            'our form is already running
            Try
                ResultsAPIController.resolutionForm.Focus()
                Me.Close()

            Catch ex As Exception
                'if it fails, we'll assume that was because the form was closed at an unexpected time and therefore there's no conflict
            End Try

        Else
            allItems = New List(Of ListViewItem)
            displayedItems = New List(Of ListViewItem)
            currentPageItems = New List(Of ListViewItem)
            currentPage = 1
            itemsPerPage = 100

            ' The lists must exist before InitialPopulate, because its background thread fills
            ' them right away.
            InitialPopulate()
            initialized = True
        End If


    End Sub

    Private Sub InitialPopulate()
        ProgressBarFilterOrLoad.Visible = True

        ' A background thread does the database read so the form stays responsive; IsBackground
        ' lets the process exit even if the read is still running.
        Dim poThread = New Thread(AddressOf AsyncInitialLoad)

        poThread.IsBackground = True

        poThread.Start()

    End Sub


    Private Sub AsyncInitialLoad()
        ' Orphans are orders whose contactid is either NULL or 0; both count as unlinked.
        Dim orderedRecs = DatabaseHelper.Read("SELECT * FROM results_fenmedor_productsordered WHERE contactid IS NULL OR contactid = 0", Nothing, True)
        Dim numPagesDouble = Convert.ToDouble(orderedRecs.Count) / itemsPerPage
        Dim recCount = orderedRecs.Count

        ' For a positive count this is true only when the page ratio rounds down. For example, 230
        ' rows give 2.3, which rounds to 2, so pages = 2 + 1 = 3. With 270 rows the ratio is 2.7,
        ' which rounds to 3, so the else branch yields 3. With 200 rows the result is 2, and with
        ' 0 rows it is 0.
        If (recCount * numPagesDouble) - (recCount * Math.Round(numPagesDouble, 0)) > 0 Then
            pages = Convert.ToInt32(numPagesDouble) + 1
        Else
            pages = Convert.ToInt32(numPagesDouble)
        End If

        Dim recordNum = 0
        ' Index of the first row on the current page. After a reload triggered by a match,
        ' currentPage keeps its old value, so the same page number is sliced again.
        Dim cpMin = itemsPerPage * (currentPage - 1)


        For Each rec In orderedRecs


            Dim dateSold = ""
            If rec.ContainsKey("datesold") And rec("datesold") <> Nothing Then
                ' The yyyy/MM/dd form makes the plain text sort used for the date columns come out
                ' in date order.
                dateSold = CDate(rec("datesold")).ToString("yyyy/MM/dd")
            End If

            Dim shipDate = ""
            If rec.ContainsKey("shipdate") And rec("shipdate") <> Nothing Then
                shipDate = CDate(rec("shipdate")).ToString("yyyy/MM/dd")
            End If

            ' Column order matters elsewhere: column 1 holds the CAN, and column 7 holds
            ' productsorderedid, which the double-click handler reads as the record key.
            Dim item = New ListViewItem({rec("originalordernumber"), rec("endusercan"), rec("irpproduct"), rec("irpproducttype"), rec("users"), dateSold, shipDate, rec("productsorderedid")})

            ' Only rows with cpMin <= recordNum < cpMin + itemsPerPage go to the visible slice;
            ' every row goes to both full lists.
            If recordNum < itemsPerPage + cpMin And recordNum >= cpMin Then
                'if it's on the current page add it to the updated item list
                currentPageItems.Add(item)
            End If
            allItems.Add(item)
            displayedItems.Add(item)
            recordNum += 1

        Next

        'since form controls are not thread-safe, anything that acts on the form should be invoked.
        Me.BeginInvoke(Sub()


                           ' BeginUpdate/EndUpdate let the whole page be added with a single
                           ' redraw.
                           ListViewOrphanedRecords.BeginUpdate()

                           ListViewOrphanedRecords.Items.AddRange(currentPageItems.ToArray)

                           ListViewOrphanedRecords.EndUpdate()

                           ProgressBarFilterOrLoad.Visible = False

                           PageLabel.Text = "Page " & currentPage.ToString & " of " & pages.ToString

                           ' Next is only ever switched on here, never off, so its designer state
                           ' covers the single-page case.
                           If pages > 1 Then
                               ButtonNextPage.Enabled = True
                           End If

                       End Sub)

    End Sub

    Private Sub ListViewSort(sender As System.Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles ListViewOrphanedRecords.ColumnClick
        ' Clear Filter stays hidden while a sort runs and reappears when the sort finishes, so no
        ' clear can start mid-sort.
        ProgressBarFilterOrLoad.Visible = True
        ButtonClearFilter.Visible = False
        ' The column index is copied out before the thread starts so the lambda uses this click's
        ' value.
        Dim clickedColumn = e.Column
        Dim poThread = New Thread(Sub()
                                      ' Setting the column and sorting happen under one lock so a
                                      ' filter cannot swap displayedItems midway.
                                      SyncLock listLock
                                          currentSortColumn = clickedColumn
                                          AsyncSort()
                                      End SyncLock
                                  End Sub)

        poThread.IsBackground = True

        poThread.Start()
    End Sub

    Private Sub AsyncSort()

        'keep track of the user clicking on the same column multiple times so that we can alternate between sorting directions
        If currentSortColumn <> previousSortColumn Then
            'if it's a new column click then we know it's the first time on this column sort
            columnClicks = 1
        Else
            'if they're clicking the same column again then we increment columnClicks to alternate sort directions
            columnClicks += 1
        End If

        'Sort all of the items by how we want them
        If {0, 1, 4, 7}.Contains(currentSortColumn) Then
            'This section handles the columns that are left aligned and therefore require alphabetical sorting using number values instead if they contain numbers
            If columnClicks Mod 2 = 0 Then
                ' For columns 0, 1, 4 and 7, any text that fails Integer.Parse sorts as 0. LINQ
                ' ordering is stable, so such rows keep their previous relative order among the
                ' zeros.
                displayedItems = displayedItems.OrderByDescending(Function(item)
                                                                      Try
                                                                          Return Integer.Parse(item.SubItems(currentSortColumn).Text)
                                                                      Catch ex As Exception
                                                                          Return 0
                                                                      End Try
                                                                  End Function).ToList
            Else
                displayedItems = displayedItems.OrderBy(Function(item)
                                                            Try
                                                                Return Integer.Parse(item.SubItems(currentSortColumn).Text)
                                                            Catch ex As Exception
                                                                Return 0
                                                            End Try
                                                        End Function).ToList
            End If
        Else
            If columnClicks Mod 2 = 0 Then
                ' Other columns sort by plain ordinal-free string comparison of the cell text; a
                ' missing subitem sorts as an empty string.
                displayedItems = displayedItems.OrderByDescending(Function(item)
                                                                      Try
                                                                          Return item.SubItems(currentSortColumn).Text
                                                                      Catch ex As Exception
                                                                          Return ""
                                                                      End Try
                                                                  End Function).ToList
            Else
                displayedItems = displayedItems.OrderBy(Function(item)
                                                            Try
                                                                Return item.SubItems(currentSortColumn).Text
                                                            Catch ex As Exception
                                                                Return ""
                                                            End Try
                                                        End Function).ToList
            End If
        End If


        ' Remembered so the next click can tell whether it repeats this column and should reverse
        ' direction.
        previousSortColumn = currentSortColumn

        Me.BeginInvoke(Sub()
                           ButtonClearFilter.Visible = True
                           ProgressBarFilterOrLoad.Visible = False
                           ' Sorting keeps currentPage, so the user stays on the same page number
                           ' of the newly ordered list.
                           refreshPageDisplay()

                       End Sub)
    End Sub

    Private Sub Filter(ByVal f As String)

        ' The argument is passed along, but the thread works from the filterString field.
        AsyncFilter(f)

    End Sub

    Private Sub AsyncFilter(ByVal f As String)
        ' These controls are set on the UI thread before the worker starts, because the worker
        ' must not touch them.
        ProgressBarFilterOrLoad.Visible = True
        ButtonClearFilter.Visible = False
        Dim poThread = New Thread(AddressOf FilterThreadMethod)

        poThread.IsBackground = True

        poThread.Start()

    End Sub

    'This runs in the filtering thread

    Private Sub FilterThreadMethod()


        SyncLock listLock
            Dim filtered = New List(Of ListViewItem)

            ' A blank or whitespace filter restores every loaded row, which is how Clear Filter
            ' undoes a filter.
            If String.IsNullOrWhiteSpace(filterString) Then
                'if filter string is empty then we show all items
                For Each i In allItems
                    filtered.Add(i)
                Next
            Else
                'if there is a filter then we iterate through the items to check the subitems to see if they match
                For Each i In allItems
                    If itemMatches(i, filterString) Then

                        filtered.Add(i)
                    End If
                Next
            End If

            ' A new list is built and assigned in one step, so a sort waiting on the lock sees
            ' either the old list or the finished filtered one.
            displayedItems = filtered
        End SyncLock


        'Get the form to update what is shown to the user rather than just the contents of the listview.
        Me.BeginInvoke(Sub()
                           ' Page count is the ceiling of count / 100; for example, 101 matches
                           ' give 1.01, which becomes 2 pages, and 0 matches give 0 pages.
                           Dim numPagesDouble = Convert.ToDouble(displayedItems.Count) / itemsPerPage

                           If numPagesDouble = Math.Ceiling(numPagesDouble) Then

                               pages = Convert.ToInt32(numPagesDouble)
                           Else
                               pages = Convert.ToInt32(Math.Ceiling(numPagesDouble))
                           End If

                           ' A filter always returns to page 1, since the old page may lie past
                           ' the end of the smaller result.
                           currentPage = 1

                           refreshPageDisplay()
                           ProgressBarFilterOrLoad.Visible = False
                           ButtonClearFilter.Visible = True
                       End Sub)

    End Sub

    'Checks to see if a ListViewItem matches the filter set by the user
    Private Function itemMatches(ByVal i As ListViewItem, ByVal f As String) As Boolean

        ' Every column is searched, including the hidden productsorderedid column 7, and the
        ' comparison ignores case because both sides are lowercased.
        For Each s As ListViewItem.ListViewSubItem In i.SubItems
            If s.Text.ToLower.Contains(f.ToLower) Then
                'if one of the subitems contains f (case-insensitive) then it matches the filter and it should be in the filtered list.
                Return True
            End If
        Next

        Return False
    End Function


    'Open to edit an unmatched record
    Private Sub ListViewOrphanedRecords_DoubleClick(sender As Object, e As EventArgs) Handles ListViewOrphanedRecords.DoubleClick
        Try

            ' Column 7 holds the productsorderedid that keys the order row being resolved.
            Dim productID = ListViewOrphanedRecords.SelectedItems.Item(0).SubItems(7).Text
            SWResults.OpenDataEntryForm(Me, 206, "FENMEDOR Products", "", "", False, True, False, False, productID, True, Nothing)

            Dim idParams As New Dictionary(Of String, Object)
            idParams.Add("@ID", productID)

            ' After the data entry form, the order row is read back to see whether a contact was
            ' linked; ISNULL maps NULL to 0 so both unlinked states look alike.
            Dim cID As Integer = DatabaseHelper.ReadScalar("SELECT ISNULL(contactid, 0) FROM results_fenmedor_productsordered where productsorderedid = @ID", idParams)

            ' Returning here skips the reload below, so the list stays exactly as it was.
            If cID = 0 Then
                'If no corresponding contact record was found then skip everything else
                Exit Sub
            Else
                ' Copies the newly linked contact onto every detail row of the same order so they
                ' agree with the header row.
                DatabaseHelper.Command("UPDATE results_fenmedor_productsordereddetail SET contactid = " & cID.ToString & " WHERE productsorderedid = @ID", idParams)

                If setCAN = True Then

                    'get the selected item's CAN number
                    Dim canString = ListViewOrphanedRecords.SelectedItems.Item(0).SubItems(1).Text
                    Dim canNumber As Integer
                    Dim canIsInt As Boolean = Integer.TryParse(canString, canNumber)

                    ' A blank CAN cell leaves the contact untouched; numeric and non-numeric CANs
                    ' are handled differently below.
                    If Not String.IsNullOrWhiteSpace(canString) Then
                        Dim canCount As Integer = DatabaseHelper.ReadScalar("SELECT COUNT(*) FROM results_fenmedor_productsordered where contactid IS NOT NULL AND productsorderedid = @ID", idParams)

                        If canCount > 0 Then
                            Try
                                If canIsInt Then

                                    'get the contact's existing CAN number
                                    Dim contactCAN As Integer = DatabaseHelper.ReadScalar("SELECT ISNULL(irpcan, 0) from Results_Contacts where contactid = " & cID.ToString, Nothing)

                                    ' Asks the user only when the contact already has a non-zero
                                    ' CAN that differs from this one; a zero (none) or identical
                                    ' CAN is written without asking.
                                    If contactCAN <> Integer.Parse(canString) And contactCAN > 0 Then
                                        ' If the CAN numbers don't match then let the user decide which CAN# is correct
                                        Dim mb As DialogResult = MessageBox.Show(Me, "The selected record already has a CAN number of " & contactCAN.ToString & ". Would you like to overwrite it?", "Overwrite CAN Number?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

                                        If mb = Windows.Forms.DialogResult.Yes Then
                                            Dim plac As New Dictionary(Of String, Object)
                                            plac.Add("@CAN", Integer.Parse(canString))

                                            DatabaseHelper.Command("UPDATE results_contacts SET irpcan = @CAN where contactid = " & cID.ToString, plac)
                                        End If
                                    Else
                                        Dim plac As New Dictionary(Of String, Object)
                                        plac.Add("@CAN", Integer.Parse(canString))

                                        DatabaseHelper.Command("UPDATE results_contacts SET irpcan = @CAN where contactid = " & cID.ToString, plac)
                                    End If

                                Else
                                    'if it's a PO Box then just put a note in the remarks.
                                    Dim plac As New Dictionary(Of String, Object)
                                    ' A non-numeric CAN cannot go in the integer irpcan column, so
                                    ' it is appended to the contact's remarks with a leading
                                    ' space, and NULL remarks are treated as empty.
                                    plac.Add("@CAN", " CAN#: " & canString)
                                    DatabaseHelper.Command("UPDATE results_contacts SET remarks = (ISNULL(remarks, '') + @CAN) where contactid = " & cID.ToString, plac)

                                End If

                                'Fetch the actual listviewitem that may need to be deleted
                            Catch ex As Exception
                                'do nothing
                            End Try

                            ' Removes the resolved row from both lists and redraws at once. First
                            ' throws if no row has that id, and the outer handler then reports an
                            ' error and skips the reload.
                            Dim selectedItem = allItems.Where(Function(item) item.SubItems(7).Text = productID).First

                            allItems.Remove(selectedItem)
                            displayedItems.Remove(selectedItem)

                            refreshPageDisplay()
                        End If

                    End If


                End If

            End If

            ' Every path that reaches here discards the in-memory lists and rereads the orphans
            ' from the database, so the view matches the new links.
            allItems = New List(Of ListViewItem)
            displayedItems = New List(Of ListViewItem)
            currentPageItems = New List(Of ListViewItem)

            ListViewOrphanedRecords.Items.Clear()
            InitialPopulate()


        Catch ex As Exception
            MessageBox.Show(Me, "An error occured while attempting to match the record. Please close the unmatched record form and try again.", "Resolution Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub TextBoxFilterString_TextChanged(sender As Object, e As EventArgs) Handles TextBoxFilterString.TextChanged
        filterString = TextBoxFilterString.Text
    End Sub

    Private Sub TextBocFilterFocused(sender As Object, e As EventArgs) Handles TextBoxFilterString.GotFocus

        ' Clears the placeholder prompt the first time the box gains focus, so the prompt is not
        ' used as a filter.
        If TextBoxFilterString.Text = "Search for records here . . ." Then
            TextBoxFilterString.Text = ""
        End If

    End Sub

    Private Sub ButtonFilter_Click(sender As Object, e As EventArgs) Handles ButtonFilter.Click
        Filter(filterString)
    End Sub


    Private Sub FilterKeyDown(ByVal sender As Object, ByVal args As KeyEventArgs) Handles TextBoxFilterString.KeyDown
        ' Enter in the filter box starts the same filter as the button.
        If args.KeyCode = Keys.Return Then

            Filter(filterString)
        End If
    End Sub

    Private Sub CheckBoxFillCANNumber_CheckedChanged(sender As Object, e As EventArgs) Handles CHeckBoxFillCANNumber.CheckedChanged
        setCAN = CHeckBoxFillCANNumber.Checked
    End Sub


    Private Sub ButtonNextPage_Click(sender As Object, e As EventArgs) Handles ButtonNextPage.Click
        ' Buttons are enabled or disabled by ChangeButtonAvailability, which stops paging past the
        ' first or last page.
        currentPage += 1
        refreshPageDisplay()
    End Sub

    Private Sub ButtonPreviousPage_Click(sender As Object, e As EventArgs) Handles ButtonPreviousPage.Click
        currentPage -= 1
        refreshPageDisplay()
    End Sub

    Private Sub LinkWhatsThis_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkWhatsThis.LinkClicked
        MessageBox.Show(Me, "If you select this option and fix an unlinked record, the CAN number of the contact record will be set to match the order record.", "What's This?", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        MessageBox.Show(Me, "This window allows you to match FENMEDOR order records to contact records. To match a record, double click on it. The record will open and near the top of the window, you will be able to select the contact record to link to.", "Instructions", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub ButtonClearFilter_Click(sender As Object, e As EventArgs) Handles ButtonClearFilter.Click
        ' Clearing the box fires TextChanged, which empties filterString before the filter thread
        ' reads it.
        TextBoxFilterString.Text = ""
        Filter("")
    End Sub

    Private Sub ChangeButtonAvailability()

        ' Each check only switches a button one way, so together they cover page 1, middle and
        ' last pages. For example, page 1 of 3 gives Previous off and Next on.
        If currentPage = 1 Then
            ButtonPreviousPage.Enabled = False
        End If

        If currentPage <= pages - 1 Then
            ButtonNextPage.Enabled = True
        End If

        ' With 0 pages after an empty filter, page 1 counts as the last page and Next is turned
        ' off.
        If currentPage >= pages Then
            ButtonNextPage.Enabled = False
        End If

        If currentPage >= 2 Then
            ButtonPreviousPage.Enabled = True
        End If

    End Sub

    Private Sub refreshPageDisplay()
        ChangeButtonAvailability()
        PageLabel.Text = "Page " & currentPage.ToString & " of " & pages.ToString
        currentPageItems = New List(Of ListViewItem)
        ' The slice starts at index (currentPage - 1) * 100; on page 3 that covers indices 200 to
        ' 299, with any index past the list's end skipped.
        Dim k = itemsPerPage * (currentPage - 1)
        For j = k To itemsPerPage + k - 1
            If j < displayedItems.Count Then
                currentPageItems.Add(displayedItems(j))
            End If
        Next

        ListViewOrphanedRecords.BeginUpdate()
        ListViewOrphanedRecords.Items.Clear()
        ListViewOrphanedRecords.Items.AddRange(currentPageItems.ToArray)
        ListViewOrphanedRecords.EndUpdate()

    End Sub

End Class
