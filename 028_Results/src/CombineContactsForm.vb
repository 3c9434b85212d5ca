Public Class CombineContactsForm

    '-- Allows others after this form to see the results of the merge.
    Public DidCombine As Boolean 
    '-- The selected contact records go here
    Public ListOfContacts As String

    '-- Excel's green color for court actions
    Private Const c_lngMyGreen As Int32 = &H8000&

    Private m_blnGreened As Boolean
    Private m_blnNoEvents As Boolean
    '-- Set when the destination contact update could not be saved
    Private m_blnUpdateFailed As Boolean
    '-- Holds a count of the number of contacts to be combined
    Private m_CountOfContacts As Int32

    Private m_intCols As Int32
    Private m_intCtrlOverGridCol As Int32
    Private m_intCtrlOverGridRow As Int32
    '-- Holds the maximum length for the selected fields.
    Private m_intMaxLength(100) As Int32
    Private m_intRows As Int32
    Private m_strAllowEdits As String
    '-- Holds the tables with contact IDs with the field each table uses
    Private m_strAssocTblsWithID(30, 2) As String
    Private m_strBlankFields As String
    Private m_strConcatenate As String
    '-- Holds the sorted array of contact IDs
    Private m_intContacts() As Long
    Private m_strFields(100) As String
    Private m_strTables As String
    '-- Holds the various tables with contact ID and the appropriate field names.
    Private m_strTablesWithID(30, 2) As String


    Private Sub ChangeAllTheContactIDFields()
        Dim I, J As Integer
        Dim strSQL As String

        For I = 1 To Val(m_strTablesWithID(0, 0))
            For J = 2 To m_intCols - 1 Step 2
                If IDInColumn(J) = CLng(cboIntoID.Text) Then
                Else
                    strSQL = "UPDATE " & m_strTablesWithID(I, 1) & " SET "
                    strSQL = strSQL & m_strTablesWithID(I, 2) & " = " & cboIntoID.Text
                    strSQL = strSQL & " WHERE " & m_strTablesWithID(I, 2) & " = "
                    strSQL = strSQL & IDInColumn(J)
                    CommonDB.ExecuteSQL(strSQL)
                End If
            Next
        Next

    End Sub   '-- ChangeAllTheContactIDFields
    
    Private Sub cmdCancel_Click(sender As Object, e As System.EventArgs) Handles cmdCancel.Click
        ExitForm()
    End Sub

    Private Sub cmdEdit_Click(sender As Object, e As System.EventArgs) Handles cmdEdit.Click
        EditTheCell()
    End Sub

    Private Sub cmdMerge_Click(sender As Object, e As System.EventArgs) Handles cmdMerge.Click
        If MsgBox("Are you sure you want to merge all the information into Contact ID " & cboIntoID.Text, vbYesNo) <> vbYes Then Exit Sub
        SaveAsAssociates()
        m_blnUpdateFailed = False
        UpdateWithCheckedFields()
        If m_blnUpdateFailed Then Exit Sub
        UpdateSoundexFieldsPlus()
        ChangeAllTheContactIDFields()
        RecalcConactInvoiceAmounts()
        DeleteMergedContacts()
        DidCombine = True
        MsgBox("The Merge has completed successfully.", vbOKOnly, "Merge Completed")
        ExitForm()
    End Sub

    ' Descr   : Finds the column index for a given contact ID
    ' V_lngID : The ID we need to find
    Private Function ColWithID(V_lngID As Int32) As Int32
        Dim I As Int32

        '-- Traverse the list of IDs
        I = 2
        Do While IDInColumn(I) <> V_lngID And I < 999
            I = I + 2
        Loop
        ColWithID = I

        '-- If I ran to 999, we have not found the ID
        If I > 998 Then
            MsgBox("The requested contact ID does not exist in the header " & V_lngID)
            End
        End If

    End Function

    '--------------------------------------------------------------
    ' Grabs a string of contacts IDs and splits it into an array
    ' Then sorts the array
    ' Sets m_CountOfContacts with the count of contact IDs
    '--------------------------------------------------------------
    Public Sub GetContactsFromPublic()
        Dim J As Int32
        Dim strArrOfContacts() As String

        '-- Split the string into an array
        strArrOfContacts = Split(ListOfContacts, ",")

        '-- Set the count of contacts
        m_CountOfContacts = UBound(strArrOfContacts) + 1
        ReDim m_intContacts(m_CountOfContacts - 1)

        '-- Get the value of the string and put it in the array
        For J = 0 To m_CountOfContacts - 1
            m_intContacts(J) = Val(strArrOfContacts(J))
        Next

        '-- Sort the array of contacts.
        Array.Sort(Of Long)(m_intContacts)

    End Sub   '-- GetContactsFromPublic

    Private Sub CombineContacts_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        DidCombine = False
        GetContactsFromPublic()

        If m_CountOfContacts > Val(Sys.Configuration.MaxContactsToCombine) Then
            MsgBox("Please select at most " & Sys.Configuration.MaxContactsToCombine & " contact records to combine.")
            ExitForm()
            Exit Sub
        ElseIf m_CountOfContacts < 2 Then
            MsgBox("Please select at least 2 contact records to combine.")
            ExitForm()
            Exit Sub
        End If
        
        cboIntoID.Items.Clear()
        For J As Int32 = 0 To m_CountOfContacts - 1
            cboIntoID.Items.Add(Trim(m_intContacts(J)))
        Next
        LoadGrid()
        cmdEdit.Enabled = False
        cmdMerge.Enabled = False

        txtLineWidths.Visible = fnVELRIVIATesting()
        txtSBWidth.Visible = fnVELRIVIATesting()

    End Sub  '-- CombineContacts_Load
    
    Private Sub CombineContacts_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        '-- The form has been resized so check out the line widths, etc.
        If (Me.Height > 100) And (m_intCols > 0) Then
            If m_CountOfContacts = 0 Then
                GetContactsFromPublic()
            End If
            SizeColumns()
            ug1.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Red
        End If
    End Sub  '-- CombineContacts_Resize

    Private Sub DeleteMergedContacts()
        Dim J As Integer
        Dim strSQL As String

        For J = 2 To m_intCols - 1 Step 2
            If IDInColumn(J) = CLng(cboIntoID.Text) Then
            Else
                strSQL = "DELETE FROM Results_Contacts WHERE ContactID = "
                strSQL = strSQL & IDInColumn(J)
                CommonDB.ExecuteSQL(strSQL)
            End If
        Next

    End Sub   '-- DeleteMergedContacts

    Private Sub EditTheCell()
        Dim lngRow As Int32
        Dim lngCol As Int32
        Dim strTC(2, 4) As String
        Dim intMaxLen As Int32
        lngRow = ug1.ActiveRow.Index
        lngCol = ug1.ActiveCell.Column.Index

        '-- Get the maximum length to be inserted into the current cell.
        If m_intMaxLength(lngRow) > 0 Then

            '-- Via the standard procedural code
            If lngRow > 1 Then
                strTC(1, 1) = m_strFields(lngRow)
                intMaxLen = GetFieldLengths("Results_Contacts", strTC, 1)
            Else
                intMaxLen = 99
            End If

        End If

        If fnVELRIVIATesting() Then
        End If

        If Mid(m_strAllowEdits, lngRow, 1) = "Y" Then
            If ug1.Rows(lngRow).Cells(lngCol - 1).Value <> True Then
                ug1.Rows(lngRow).Cells(lngCol - 1).Value = True  '-- The checkbox in the row above
                TurnCellGreen(False)
            End If
            ug1.DisplayLayout.Bands(0).Columns(lngCol).MaxLength = intMaxLen
            ug1.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.EnterEditMode)

        Else
            MsgBox("The editing of this field is not supported.", vbOKOnly, "This Field Cannot be Edited.")
        End If

    End Sub

    Private Sub EnsureValidCell(v_blnToggleCheckbox As Boolean)
        '-- This routine checks to be sure we are on a valid cell

        Dim lngCol As Int32
        Dim intRow As Integer
        Dim lngResult As Int32
        Dim strCellText As String

        '-- Make sure we have a list of contacts!
        If m_CountOfContacts = 0 Then Exit Sub

        '-- No rows, so get out fast.
        If ug1.Rows.Count = 0 Then
            Exit Sub
        End If

        '-- The active cell may be nothing 
        If (ug1.ActiveCell Is Nothing) Then
            Exit Sub
        End If

        intRow = ug1.ActiveRow.Index
        lngCol = ug1.ActiveCell.Column.Index

        lngResult = 1
        '-- If we are in the zero column, the focus needs to go to the first actionable column
        ' in row zero.  3 Used to be the first actionable column
        If lngCol = 0 Then
            ug1.ActiveCell = ug1.Rows(ug1.ActiveRow.Index).Cells(2)
        End If

        '-- At this moment, row 1 is the only one in which we should test the ID
        '-- The into ID starts with a 0 because the users thought it looked dumb
        '-- to see a long column of checks, and it is easy to make a mistake.
        If (intRow > 0) And ((lngCol And 1) <> 0) Then
            ug1.ActiveCell = ug1.Rows(ug1.ActiveRow.Index).Cells(lngCol + 1)
            strCellText = ug1.Rows(ug1.ActiveRow.Index).Cells(lngCol).Text
            If strCellText = "True" Then
                TurnCellGreen(False)
                If (intRow = 1) AndAlso (NullB(ug1.ActiveCell.Text) = "") Then
                    EditTheCell()
                End If
            Else
                TurnCellGreen(True)
            End If
        End If

        If (intRow = 0) And ((lngCol And 1) <> 0) Then
            NewIntoIDSelected(lngCol)
            ug1.ActiveCell = ug1.Rows(1).Cells(2)
        End If

    End Sub

    Private Sub ExitForm()
        Close()
    End Sub

    Private Sub FromInto()
        Dim I As Int32
        Dim strID As Long
        Dim strText As String
        '-- Put in a From in the first key line
        For I = 2 To m_intCols Step 2
            '-- Get the current ID for the column
            strID = IDInColumn(I)
            '-- If it is the intoID, make it an into, else a from
            strText = IIf(strID = CLng(cboIntoID.Text), "To ", "From ")
            ug1.Rows(0).Cells(I).Value = strText & strID
        Next

    End Sub

    '---------------------------------------------------------------------
    ' Makes sure that the data in column intIntoID is green.  
    ' If there is no data in that column, then the first column
    ' With text gets the checkmark.
    ' To be sure that the first column with text is actually the
    ' best to check, instead of the column checked by the user,
    ' find the user's column, then check to see if it is empty.
    ' start on the column just after the user column, and find
    ' the first column with data.  Set intIntoColumn to that 
    ' column and check it green.
    '---------------------------------------------------------------------
    Private Sub GreenIntoColumn()
        Dim lngIntoCol As Int32
        Dim I, J As Int32
        Dim intIntoCol As Integer

        '-- Turn all black to start
        ug1.DisplayLayout.Override.CellAppearance.ForeColor = Color.Black

        '-- Get the column whereby the column at that ID
        lngIntoCol = ColWithID(cboIntoID.Text)

        '-- For all but the header, make sure the into column is green.
        '-- If the into column is empty, look at subsequent columns.
        '-- If there is text, that is the column to be green.
        For I = 1 To ug1.Rows.Count - 1
            '-- Start by assuming that the user selected cell is better than 
            ' the into cell
            intIntoCol = lngIntoCol
            '-- But if the user was wrong and the into cell is empty, find
            ' the earliest column with text and use that column as the
            ' into column.
            If NullB(ug1.Rows(I).Cells(lngIntoCol).Value) = "" Then
                For J = 2 To m_intCols - 1 Step 2
                    If NullB(ug1.Rows(I).Cells(J).Value) <> "" Then
                        intIntoCol = J
                        GoTo Found
                    End If
                Next
            End If
Found:
            '-- All the data not in the intoCol needs to be black
            For J = 2 To m_intCols - 1 Step 2
                ug1.DisplayLayout.Rows(I).Cells(J).Appearance.ForeColor = Color.Black
                ug1.DisplayLayout.Rows(I).Cells(J).Appearance.FontData.Underline = Infragistics.Win.DefaultableBoolean.False
                '-- The intoCol needs to be green
                If J = intIntoCol Then
                    ug1.DisplayLayout.Rows(I).Cells(J).Appearance.ForeColor = ColorTranslator.FromOle(c_lngMyGreen)
                End If
            Next
            ug1.Rows(I).Cells(intIntoCol - 1).Value = True
        Next

    End Sub   '-- GreenIntoColumn

    ' FUNCTION: IDInColumn
    ' DESCRIPTION: Given a column, returns the ID for that group of columns.
    Private Function IDInColumn(v_intCol As Int32) As Int64
        Dim x As String
        Dim y As Int32

        '-- If the column is odd, just jump to the column to the right
        If (v_intCol And 1) <> 0 Then
            v_intCol = v_intCol + 1
        End If

        x = Trim(ug1.Rows(0).Cells(v_intCol).Value)
        y = InStrRev(x, " ")
        IDInColumn = Val(Mid(x, y))
    End Function

    Private Sub NewIntoIDSelected(ByRef v_intIntoColumn As Integer)
        Dim J, K As Int32

        '-- First, reset the check columns
        For J = 1 To ug1.Rows.Count - 1
            '-- Show and un-check all the check columns
            For K = 1 To m_intCols - 1 Step 2
                ug1.DisplayLayout.Rows(J).Cells(K).Hidden = False
                ug1.Rows(J).Cells(K).Value = False
            Next
        Next

        '-- At this point,v_intIntoColumn is the column ID selected.
        cboIntoID.Text = IDInColumn(v_intIntoColumn)

        '-- Eliminate the row 0's check mark in the selected column.
        For J = 1 To m_intCols - 1 Step 2
            If J <> v_intIntoColumn Then
                ug1.Rows(0).Cells(J).Value = False
            End If
        Next

        '-- Greening the column with the text is done separately by GreenIntoColumn()
        FromInto()
        GreenIntoColumn()

        '-- Buttons can now be enabled.
        cmdMerge.Enabled = True
        cmdEdit.Enabled = True

        '-- Help instructions on how to go about this.
        lblInstructions.Text = _
                    "The text to go into the destination record is checked.  " & _
                    "Click a cell to check or un-check it.  Click the Edit Text button as needed."


        '-- Set the focus on the first actionable column, but not to be editable
        ug1.ActiveCell = ug1.Rows(1).Cells(3)

        '-- Set things so as we move forward, we aren't showing the choosing column, only its check mark
        ug1.DisplayLayout.Rows(1).Cells(v_intIntoColumn).Value = False
        ug1.DisplayLayout.Rows(1).Cells(v_intIntoColumn).Hidden = True

    End Sub  '-- NewIntoIDSelected

    Private Sub RecalcConactInvoiceAmounts()
        Dim lngCID As Int32
        Dim strSQL As String
        Dim strCurrentYear As String
        Dim cInvYTDBilled As Decimal
        Dim cInvYTDPayments As Decimal
        Dim cInvHTDBilled As Decimal
        Dim cInvHTDPayments As Decimal
        Dim cInvBalanceDue As Decimal
        Dim V As Object = Nothing

        lngCID = Val(cboIntoID.Text)

        strSQL = "SELECT (SUM(TAXAMOUNT) + SUM(TOTALPRICE)) AS InvHTDBilled " & _
            "FROM Results_OrdersDetail WHERE ContactID = " & lngCID

        If CommonDB.OpenSQL(strSQL, V, Nothing) Then
            cInvHTDBilled = V(0, 0)
        End If

        strSQL = "SELECT SUM(PaymentAmount) AS TotPay FROM Results_Payments " & _
            "WHERE ContactID = " & lngCID

        If CommonDB.OpenSQL(strSQL, V, Nothing) Then
            cInvHTDPayments = V(0, 0)
        End If

        '-- Get Current Year as string for SQL Statement and update the database with actual amount
        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            strCurrentYear = " YEAR(NOW) "
        Else
            strCurrentYear = " YEAR({ fn NOW() }) "
        End If
        strSQL = "SELECT (Sum(TAXAMOUNT) + Sum(TOTALPRICE)) AS InvHTDBilled " & _
        "From Results_OrdersDetail WHERE Year(OrderedDate)= " & strCurrentYear & " " & _
        " AND ContactID = " & lngCID

        If CommonDB.OpenSQL(strSQL, V, Nothing) Then
            cInvYTDBilled = V(0, 0)
        End If

        strSQL = "SELECT Sum(PaymentAmount) AS TotPay FROM " & _
            "Results_Payments WHERE Year(PaymentDate) = " & strCurrentYear & " AND " & _
            "ContactID = " & lngCID


        If CommonDB.OpenSQL(strSQL, V, Nothing) Then
            cInvYTDPayments = V(0, 0)
        End If
        cInvBalanceDue = cInvHTDBilled - cInvHTDPayments

        ' Put it in to SQL Statement
        strSQL = "UPDATE Results_Contacts SET " & _
        "InvYTDBilled = " & cInvYTDBilled & " , " & _
        "InvYTDPaid   = " & cInvYTDPayments & " , " & _
        "InvHTDBilled = " & cInvHTDBilled & " , " & _
        "InvHTDPaid   = " & cInvHTDPayments & " , " & _
        "InvBalanceDue= " & cInvBalanceDue & _
        " WHERE ContactID = " & lngCID

        CommonDB.ExecuteSQL(strSQL)

    End Sub

    '-- Saves the existing IDs as associates of the contact after combining them into the ID of the 
    '-- into column, and modifies the appropriate tables (no deleting yet)
    ' Descr : Saves a single contactID as an associate
    ' Date  : March of 2008
    ' V_lngContactID : The contact to be converted into an associate of the destination ContactID
    Private Sub SaveAsAssociate(v_lngContactID As Object)
        Dim lngID As Long, lngCol As Int32
        Dim I, J As Int32
        Dim strInsert As String
        Dim strSQL As String
        Dim strField As String
        Dim strValue As String
        Dim strName As String = ""

        '-- Get a sequential ID for the associate.
        lngID = SWUtilities.NewSeqID(CommonDB, "Results_ContactAssociates", _
                                        "AssociateID", "SeqNumbers", "Results_ContactAssociates", False)

        '-- Add the ID into the associates table
        strField = "AssociateID, ContactID"
        strValue = lngID & "," & cboIntoID.Text
        If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
            strInsert = "INSERT INTO Results_ContactAssociates (" & strField & ") " & _
                        "SELECT " & strValue & ";"
        Else
            strInsert = "INSERT INTO Results_ContactAssociates (" & strField & ") " & _
                        "VALUES (" & strValue & ")"
        End If

        CommonDB.ExecuteSQL(strInsert)

        '-- Now, update the name fields in the associates file
        lngCol = ColWithID(v_lngContactID)
        For I = 1 To ug1.Rows.Count - 1
            If InStr("AB", Mid(m_strTables, I, 1)) > 0 Then
                strValue = Trim(ug1.Rows(I).Cells(lngCol).Text)
                Select Case m_intMaxLength(I)
                    Case -2
                        If strValue <> "" Then
                            strName = strName & m_strFields(I) & "="
                            strName = strName & SQLDate(Sys.DB_Type, strValue, strValue) & ","
                        End If
                    Case -1
                        strName = strName & m_strFields(I) & "="
                        strValue = Val(strValue)
                        strName = strName & strValue & ","
                    Case Else
                        strName = strName & m_strFields(I) & "="
                        strName = strName & WinAPIUtilities.SQLString(Trim(strValue)) & ","
                End Select
            End If
        Next
        
        strName = Strings.Left(strName, Len(strName) - 1)
        strSQL = "UPDATE Results_ContactAssociates SET " & strName
        strSQL = strSQL & " WHERE AssociateID = " & lngID
        CommonDB.ExecuteSQL(strSQL)

        '-- Now, update the tables with contact IDs to have the associate ID
        For I = 1 To Val(m_strAssocTblsWithID(0, 0))
            strSQL = "UPDATE " & m_strAssocTblsWithID(I, 1) & " SET "
            strSQL = strSQL & m_strAssocTblsWithID(I, 2) & " = " & lngID
            strSQL = strSQL & " WHERE ContactID = " & v_lngContactID
            CommonDB.ExecuteSQL(strSQL)
        Next

        '-- Do the backup to the backup files
        FENSAROGlobals.FixDataAssociate(lngID)


    End Sub   '-- SaveAsAssociate

    '-- Saves the existing IDs as associates of the contact before combining them into the ID of the 
    '-- into column, and modifies the appropriate tables (no deleting yet)
    ' Date    : sometime in 2007
    ' Updated : March 8, 2008
    ' Descr   : Goes through all the checked items in row 1 of the grid and converts each checked 
    '         : contact into an associate of the to-be-final contactid
    Private Sub SaveAsAssociates()
        Dim I, J As Int32

        '-- Step through all the columns and save any ID not the same as the final ID
        '-- as an associate of that ID
        For I = 1 To m_intCols - 1 Step 2
            If CBool(ug1.Rows(1).Cells(I).Value) Then
                J = IDInColumn(I)
                '-- No sense in adding the final ID as its own associate
                If J <> CLng(cboIntoID.Text) Then
                    SaveAsAssociate(J)
                End If
            End If
        Next

    End Sub '-- SaveAsAssociates

    Private Sub SizeColumns()
        Dim lngA, lngC, lngI As Int32
        Static intWidthCol0 As Int32
        Static intNewWidthCol0 As Int32
        Dim intWidthCol1 As Int32
        Dim intWidthCol As Int32

        '-- On a first pass, get the total width of col 0
        If intWidthCol0 = 0 Then
            intWidthCol0 = ug1.DisplayLayout.Bands(0).Columns(0).Width
            intWidthCol1 = ug1.DisplayLayout.Bands(0).Columns(1).Width / 2

            '-- Set the column widths automatically for the first two columns.
            ug1.DisplayLayout.Bands(0).Columns(0).Width = intWidthCol0 * 1.75
            intNewWidthCol0 = ug1.DisplayLayout.Bands(0).Columns(0).Width
            lngC = 1
            For lngA = 1 To m_CountOfContacts
                ug1.DisplayLayout.Bands(0).Columns(lngC).Width = intWidthCol1
                lngC = lngC + 2
            Next
        End If

        '-- Each remaining column is the same width
        intWidthCol = (ug1.Width - CInt(txtSBWidth.Text) - CInt(txtLineWidths.Text) * m_CountOfContacts - intNewWidthCol0) / m_CountOfContacts
        '-- If the width is less than 90, make it 90
        If intWidthCol < 90 Then
            intWidthCol = 90
        End If
        lngC = 2
        For lngA = 1 To m_CountOfContacts
            ug1.DisplayLayout.Bands(0).Columns(lngC).Width = intWidthCol
            lngC = lngC + 2
        Next

    End Sub   '-- SizeColumns

    Private Sub SwapColumns(v_intCol1 As Int32, v_intCol2 As Int32)

    End Sub

    Private Sub tmrLVEvent_Tick(sender As System.Object, e As System.EventArgs) Handles tmrLVEvent.Tick
        '-- This event permits the DLLs to not have a loop in their event loop.
        On Error GoTo Err_Trap

        tmrLVEvent.Enabled = False     '-- We only want to check this every so often
        If m_blnNoEvents Then Exit Sub
        '-- Don't check if the form is loaded or visible
        If FENSAROGlobals.FormLoadedNotVis(Me.Name) Then Exit Sub

        '-- Make sure we have a list of contacts!
        If m_CountOfContacts = 0 Then Exit Sub

        '-- No rows, so get out fast.
        If ug1.Rows.Count = 0 Then
            Exit Sub
        End If

        '-- The active cell may be nothing 
        If (ug1.ActiveCell Is Nothing) Then
            Exit Sub
        End If

        Dim intRow As Integer
        Dim lngCol As Int32
        intRow = ug1.ActiveRow.Index
        lngCol = ug1.ActiveCell.Column.Index

        If (lngCol And 1) <> 0 Then
        End If

        TextBox1.Text = TextBox1.Text & "E" & ug1.Rows(intRow).Cells(lngCol).Text
        EnsureValidCell(False)

        Exit Sub

Err_Trap:
        MsgBox("Got error in timer: " & Err.Description)
        Exit Sub

    End Sub

    Private Sub TurnCellGreen(ByVal v_blnUnCheck As Boolean)
        Dim intRow As Integer
        Dim lngCol As Int32
        Dim intOldCol As Int32

        intRow = ug1.ActiveRow.Index
        lngCol = ug1.ActiveCell.Column.Index

        '-- If we are not in a text column, then get out.
        If (lngCol And 1) > 0 Then Exit Sub

        '-- The cell changed, so turn the text green.
        On Error GoTo Err_Trap
        intOldCol = lngCol

        '-- If we are unselecting the current cell...
        If v_blnUnCheck Then
            ug1.DisplayLayout.Rows(intRow).Cells(lngCol).Appearance.ForeColor = Color.Black
            ug1.DisplayLayout.Rows(intRow).Cells(lngCol).Appearance.FontData.Underline = Infragistics.Win.DefaultableBoolean.Default
            If NullB(ug1.Rows(intRow).Cells(lngCol).Value) = " " Then
                ug1.Rows(intRow).Cells(lngCol).Value = ""
            End If

            '-- Remove the check from the previous cell
            ug1.Rows(intRow).Cells(lngCol - 1).Value = False
        Else
            '-- Only do this for cells not in row 0
            If (intRow > 0) AndAlso (intOldCol > 0) Then
                For lngCol = 2 To m_intCols - 1 Step 2
                    If lngCol = intOldCol Then
                        ug1.DisplayLayout.Rows(intRow).Cells(lngCol).Appearance.ForeColor = _
                            ColorTranslator.FromOle(c_lngMyGreen)
                        If NullB(ug1.Rows(intRow).Cells(lngCol).Value) = "" Then
                        End If
                    Else
                        '-- (Forget trying to turn it off if it never was on
                        '(Don't make it green if it is part of the concatenate_
                        '...otherwise if it is on and it is black, turn it off
                        If (ug1.DisplayLayout.Rows(intRow).Cells(lngCol).Appearance.ForeColor <> Color.Black) _
                         AndAlso (Mid(m_strConcatenate, intRow, 1) <> "Y") Then
                            ug1.DisplayLayout.Rows(intRow).Cells(lngCol).Appearance.ForeColor = Color.Black
                            ug1.DisplayLayout.Rows(intRow).Cells(lngCol).Appearance.FontData.Underline = Infragistics.Win.DefaultableBoolean.Default
                            If NullB(ug1.Rows(intRow).Cells(lngCol).Value) = " " Then
                                ug1.Rows(intRow).Cells(lngCol).Value = ""
                            End If
                            '-- Exclude the final checkbox to the left in nth column
                            ug1.Rows(intRow).Cells(lngCol - 1).Value = False
                        End If
                    End If
                Next
            End If
        End If

        Exit Sub
Err_Trap:
        MsgBox("TCG Error " & Err.Description)
        Exit Sub

    End Sub   '-- TurnCellGreen

   
    Private Sub ug1_AfterCellActivate(sender As Object, e As System.EventArgs) Handles ug1.AfterSelectChange, _
        ug1.AfterCellUpdate, ug1.Click, ug1.ClickCell, ug1.CellChange
        If m_blnNoEvents Then Exit Sub

        TextBox1.Text = "c" & Format(Now(), "mm:ss ")

        If Val(TextBox2.Text) > 100 Then
            tmrLVEvent.Interval = TextBox2.Text
            tmrLVEvent.Enabled = True
        Else
            '-- Just do it, leave out the more costly timer code.
            EnsureValidCell(False)
        End If

    End Sub


    Private Sub UpdateSoundexFieldsPlus()
        '-- Updates all the records in Results_Contact with soundex values from the passed ID values.
        Dim pvlngContactID As Int64
        Dim strWhoAmI As String
        pvlngContactID = Val(cboIntoID.Text)
        strWhoAmI = "Nada"
        Call FixData(pvlngContactID, strWhoAmI)

    End Sub   '-- UpdateSoundexFieldsPlus

    ' Descr   : Updates the Results_Contact table to all the info checked in the grid
    ' Date    : Summer of 2007
    ' Updated : March 8, 2008
    '-- Update the Results_Contact table to have all the checked fields with real information
    Private Sub UpdateWithCheckedFields()
        Dim strFields As String
        Dim intRowA As Int32
        Dim intRowB As Int32
        Dim strRecordValue As String
        Dim strUpdate As String
        Dim intNumberFile As Integer
        Dim strFileName As String

        '-- Start with the beginning of the update SQL
        strFields = ""

        '-- Step through every field looking for checks
        For intRowA = 1 To ug1.Rows.Count - 1
            '-- Only do this for cells of the table being updated.
            If InStr("CB", Mid(m_strTables, intRowA, 1)) > 0 Then
                '-- Set strRecordValue to the null string to start
                strRecordValue = ""

                '-- Step across the columns looking for checks in the table being updated.
                For intRowB = 1 To m_intCols - 1 Step 2

                    '-- If there is a check in the columneth row, add the now-going-in 
                    '-- text to the strRecordValue string
                    If CBool(ug1.Rows(intRowA).Cells(intRowB).Value) Then
                        strRecordValue = strRecordValue & Trim(NullB(ug1.Rows(intRowA).Cells(intRowB + 1).Value)) & "  "
                    End If
                Next

                '-- After adding all the fields in the given row, if there is text put
                '-- it into the update statement
                strRecordValue = Trim(strRecordValue)
                Select Case m_intMaxLength(intRowA)
                    Case -2
                        If strRecordValue <> "" Then
                            strFields = strFields & m_strFields(intRowA) & "="
                            strFields = strFields & SQLDate(Sys.DB_Type, strRecordValue, strRecordValue) & ","
                        End If
                    Case -1
                        strFields = strFields & m_strFields(intRowA) & "="
                        strRecordValue = Val(strRecordValue)
                        strFields = strFields & strRecordValue & ","
                    Case Else
                        strFields = strFields & m_strFields(intRowA) & "="
                        strFields = strFields & WinAPIUtilities.SQLString(Trim(strRecordValue)) & ","
                End Select
            End If
        Next

        strFields = strFields & m_strBlankFields

        '-- All fields from above were accumulated into strFields and m_strBlankFields
        strUpdate = "UPDATE Results_Contacts SET " & strFields
        strUpdate = strUpdate & " WHERE contactid = " & cboIntoID.Text
        On Error GoTo Err_Trap
        CommonDB.ExecuteSQL(strUpdate)
        On Error GoTo 0
        Exit Sub
Err_Trap:
        '-- Once there is a message that something bad went on, report the SQL and the error
        strFileName = Sys.Configuration.DataDirectory & "XML\UpdateErr.txt"
        intNumberFile = FreeFile()
        FileOpen(intNumberFile, strFileName, OpenMode.Output)
        PrintLine(intNumberFile, strUpdate)
        FileClose(intNumberFile)
        intNumberFile = Val(InputBox("Update error. " & ErrorToString() & " SQL store in ", "Results Error", strFileName))
        m_blnUpdateFailed = True
        Resume Next

    End Sub    '-- UpdateWithCheckedFields

    Private Sub ug1_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ug1.InitializeLayout
        sender.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.Black
    End Sub


End Class
