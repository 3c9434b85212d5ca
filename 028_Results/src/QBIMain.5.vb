' Imports QuickBooks list records into the Results contacts database and replaces the stored price
' levels with those read from QuickBooks. ImportOneQBListArray walks a table of already-fetched QB
' rows and adds a contact for each person it cannot match. It fills generated columns in that same
' table (contact ID, type, date, masked card text, note prefix), then passes the whole table to
' QBIXML.InsertAllNotes. ImportPriceLevels first checks whether QB reports changes since the last
' import, deletes every existing price level, and fetches the list of levels. It then loads and
' saves each level by its ListID and writes today's date to the INI file.
Option Compare Binary
Option Explicit On
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports Results.Results_Module
Imports SWUtilities

Partial Module QBIMain

    Public Sub ImportOneQBListArray(ByRef r_tblA As DataTable, r_strDefaultContactType As String, g_strImportWhat As Object, r_strInactiveContactType As String)

        Dim l_strSQLCommand As String = ""
        Dim l_strSQLValues As String = ""

        Dim l_intRow As Short
        Dim l_lngExistingContactID As Integer
        Dim l_strQBListID As String
        Dim l_strQBName As String
        Dim l_strList As String
        Dim l_strInsertText As String
        Dim l_intParentColTag As Short
        Dim l_intFakeColTag As Short = 0
        Dim l_strCC As String
        Dim l_strTemp As String
        Dim l_bUseCType As Boolean
        l_intParentColTag = GetACI("ParentRefColTag")
        l_bUseCType = QBIGlobals.GetIniCheckboxBoolean("QBI_UseContactTypeMatch", False)

        ' Row 0 is not treated as a person; only rows 1 to Count-1 are processed, so a table with
        ' one row or none adds nothing.
        For l_intRow = 1 To r_tblA.Rows.Count - 1
            ' Vendor and employee rows are named from the Name column, all other kinds from
            ' FullName; with Option Compare Binary the kind test is case-sensitive.
            If g_strImportWhat = "OneVendor" Or g_strImportWhat = "OneEmployee" Then
                l_strQBName = QBIDataTable.GetDTValue(r_tblA, "<Name>", l_intRow)
            Else
                l_strQBName = QBIDataTable.GetDTValue(r_tblA, "<FullName>", l_intRow)
            End If
            l_strQBListID = QBIDataTable.GetDTValue(r_tblA, "<ListID>", l_intRow)

            If Program.isNETInc Then
                l_strCC = QBIDataTable.GetDTValue(r_tblA, "<CreditCardNumber>", l_intRow)
                If l_strCC <> "" Then
                    l_strTemp = QBIDataTable.GetDTValue(r_tblA, "<PreferredPaymentMethodRef><FullName>", l_intRow)
                    ' The first letter of the payment method, upper-cased, is looked up in "AVMD",
                    ' and its position plus one picks a character from "x3456". A method starting
                    ' with V gives position 2 and the character "4", so card 1234 becomes
                    ' "4-xxxx-1234 ". An unknown or empty method gives InStr 0 and the character
                    ' "x".
                    l_strCC = Mid("x3456", InStr("AVMD", Left(l_strTemp & " ", 1).ToUpper) + 1, 1) & "-xxxx-" & Right(l_strCC, 4) & " "
                    ' Expiry is appended as MM/yyyy; Val of an empty field is 0, so a missing
                    ' month prints as "00".
                    l_strCC = l_strCC & Format(Val(QBIDataTable.GetDTValue(r_tblA, "<ExpirationMonth>", l_intRow)), "00") & "/"
                    l_strCC = l_strCC & Format(Val(QBIDataTable.GetDTValue(r_tblA, "<ExpirationYear>", l_intRow)), "0000")
                    QBIDataTable.StoreInDT(l_intRow, "<GenCC1>", l_strCC, r_tblA, False)
                End If
            End If

            ' l_intFakeColTag stays 0 in this method, so the lookup runs for every row and both
            ' later tag tests always pass.
            If l_intFakeColTag <> 1 Then l_lngExistingContactID = QBIDAO.IsQBPersonInContacts(l_strQBListID, l_strQBName, 0, "", False, 0, False, False) 'see if QB person is already in Contacts table
            ' A result of zero or below means no existing contact matched the ListID or name.
            If l_lngExistingContactID <= 0 And l_intFakeColTag <> 2 Then   'Not present

                ' The new ID comes from the shared sequence table and is stored as text so the
                ' insert builder can read it like any other column.
                l_lngExistingContactID = SWUtilities.NewSeqID(Program.CommonDB, "Results_Contacts", "ContactID", "SeqNumbers", "Results_Contacts", False)
                QBIDataTable.StoreInDT(l_intRow, "<GenContactID>", l_lngExistingContactID & "", r_tblA, False)

                ' Only the exact text "false" marks a person inactive; an empty or missing value
                ' counts as active.
                If QBIDataTable.GetDTValue(r_tblA, "<IsActive>", l_intRow) <> "false" Then
                    QBIDataTable.StoreInDT(l_intRow, "<GenContactType>", r_strDefaultContactType, r_tblA, False)
                Else
                    QBIDataTable.StoreInDT(l_intRow, "<GenContactType>", r_strInactiveContactType, r_tblA, False)
                End If
                SetMatchingCustomerType(l_bUseCType, r_tblA, l_intRow)
                ' The hh and tt pattern records a 12-hour time with an AM/PM marker.
                QBIDataTable.StoreInDT(l_intRow, "<GenDate>", Format(Now, "yyyy-MM-dd hh:mm:ss tt"), r_tblA, False)

                ' Fills the column list and matching value list by reference from this row's
                ' columns, including the generated ones set above.
                QBIDAO.GetResultsSQLInsertStrings3(r_tblA, l_intRow, l_strSQLCommand, l_strSQLValues, "", 0, False, "")

                'Do actual database insertion of the person's new contact record
                If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then
                    ' Access uses INSERT ... SELECT with literal values; every other database type
                    ' uses the VALUES form.
                    l_strInsertText = "INSERT INTO Results_Contacts (" & l_strSQLCommand & ") SELECT " & l_strSQLValues & ";"
                Else
                    l_strInsertText = "INSERT INTO Results_Contacts (" & l_strSQLCommand & ") VALUES (" & l_strSQLValues & ")"
                End If

                If QBIGlobals.g_blnDbg Then
                    QBIGlobals.LogMe("  Do insert [" & l_strInsertText & "]", 0)
                End If
                Program.CommonDB.ExecuteSQL(l_strInsertText)

                SWUtilities.FixData(l_lngExistingContactID, "Imp")

                QBIGlobals.LogMe("QB Person " & l_strQBName & " was added, at Results contact ID " & l_lngExistingContactID, 7)

                'now add an audit trail that says the contact was imported
                If l_lngExistingContactID > 1 And l_intFakeColTag <> 2 Then
                    ' The note prefix is built only for IDs above 1. It is blanked when the notes
                    ' already contain it, so importing the same person again does not repeat it.
                    l_strInsertText = QBIDataTable.GetDTValue(r_tblA, "<Notes>", l_intRow)
                    l_strList = "(Results Contact ID: " & l_lngExistingContactID & ")  "
                    ' The leading space makes a match at the very start of the notes return 2, so
                    ' any match passes the > 1 test.
                    If InStr(" " & l_strInsertText, Trim(l_strList)) > 1 Then
                        l_strList = ""
                    End If
                    QBIDataTable.StoreInDT(l_intRow, "<GenInsert>", l_strList, r_tblA, False)
                End If
            End If
        Next l_intRow
        ' Notes for all rows are written in one call after the loop, using the GenInsert values
        ' set per row.
        QBIXML.InsertAllNotes(r_tblA, g_strImportWhat)

    End Sub

    Public Function ImportPriceLevels(ByRef r_txtDisplay As TextBox, ByRef r_frmImport As QBIImportCustomersVendorsForm, v_dteLastImport As DateTime)
        Dim l_strLog As String = ""
        Dim l_strAns As String = ""
        Dim l_strLastLevelDone As String = ""
        Dim l_tblA As New DataTable
        Dim l_ans As Short
        Dim l_intColumn As Short
        Dim l_intNameColumn As Short
        Dim l_strTemp As String = ""
        Dim l_tblZ As New DataTable

        ' The same code 17 is passed to UpdateMenuButtonDates on both success paths.
        QBIGlobals.g_intDoingWhat = 17
        l_strLog = "Import " & QBIGlobals.g_strImportWhat & "s started by " & Program.Security.ProperUserID & " with last import date " & v_dteLastImport & " on"

        QBIGlobals.LogMe("", 0)
        QBIGlobals.LogMe(l_strLog, 0) 'now log the import procedure begin time + 2 spaces
        QBIGlobals.LogMe(l_strLog, 1)
        QBIGlobals.LogMe("", 7)
        QBIGlobals.LogMe(l_strLog, 7)

        r_txtDisplay.Text = QBIGlobals.ProcDisplay & "Detecting Price Level modifications in QB..."
        Application.DoEvents()

        l_strLastLevelDone = "!"
        l_strAns = "<PriceLevelPerItemRet><ItemRef><ListID>"
        ' The first fetch uses the last import date only to learn whether anything changed.
        l_ans = QBIDataTable.Get25QBRecs3(QBIGlobals.g_strImportWhat, l_strLastLevelDone, v_dteLastImport, l_tblA, 1, l_strAns, "", "", "", "ZZZY", "ZZZY", "")
        ' A "*LAST*BADS" marker in cell (1,0) means no changes; the date is still stamped and the
        ' function returns True.
        If QBIDataTable.GetDTValue(l_tblA, 1, 0) = "*LAST*BADS" Then  'use delta count to see if we have changes
            ImportPriceLevels = False
            l_strLog = "Not importing -- no changes made since last import"
            QBIGlobals.LogMe(l_strLog, 0)
            QBIGlobals.LogMe(l_strLog, 1)
            QBIGlobals.LogMe(l_strLog, 7)
            l_strTemp = "QBI_Last" & QBIGlobals.g_strImportWhat & "ImportDate"
            QBIIni.WriteIniParam("[QBI]", l_strTemp, Format(Now(), "yyyy/MM/dd"), "")
            QBIDesktopForm.UpdateMenuButtonDates(17)
            l_strLog = "Import " & QBIGlobals.g_strImportWhat & "s started by " & Program.Security.ProperUserID & " with last import date " & v_dteLastImport & " on"
            r_txtDisplay.Text = "Price Level Import Completed (0 levels imported)"
            ImportPriceLevels = True
            Exit Function
        End If

        ' This check comes before the delete, so a version below 4.0, or an empty version string
        ' (Val gives 0), leaves the existing levels untouched.
        If Val(QBIGlobals.g_strMaxXMLVersion) < 4.0 Then
            MsgBox("Quickbooks version too old for Price Levels.  XML version does not support price level imports: " & QBIGlobals.g_strMaxXMLVersion)
            ImportPriceLevels = False
            Exit Function
        End If

        QBIGlobals.LogMe("Removing existing price levels", 7)
        ' All levels are removed before any are fetched, so the table holds only what this run's
        ' loop saves.
        If Not QBIDAO.DeleteAllPriceLevels("PriceLevel", "", "") Then
            QBIGlobals.LogMe("Removal failed", 7)
            MsgBox("Failed to remove existing price levels prior to import")
            ImportPriceLevels = False
            Exit Function
        End If

        QBIGlobals.g_lngImpExpCount = 0
        QBIGlobals.g_lngImpExpProc = 0

        r_txtDisplay.Text = QBIGlobals.ProcDisplay & "Retrieving Price Level data from QB..." : Application.DoEvents()

        ' The kind with "5" appended and a 1980 start date requests the full level list; cell
        ' (0,0) holds the count.
        l_ans = QBIDataTable.Get25QBRecs3(QBIGlobals.g_strImportWhat & "5", l_strLastLevelDone, CDate("01/01/1980"), l_tblZ, 1, l_strAns, "", "", "", "ZZZY", "ZZZY", "") 'This pulled the # of levels
        l_intColumn = QBIDataTable.WhatCol3(l_tblZ, "<ListID>", False)


        Dim l_lngLevelCount As Integer = Val(QBIDataTable.GetDTValue(l_tblZ, 0, 0))
        Dim intLevel As Integer
        Dim strQBListID As String
        ' A count of 0 skips the loop, and the import reports 0 levels.
        For intLevel = 1 To l_lngLevelCount
            strQBListID = QBIDataTable.GetDTValue(l_tblZ, l_intColumn, intLevel)
            r_txtDisplay.Text = intLevel & " Retrieving Price Level data from QB ID " & strQBListID & "..."
            MyDoEvents()
            ' l_tblA is refilled on every pass with the one level whose ListID comes from l_tblZ.
            l_ans = QBIDataTable.Get25QBRecs3("PriceLevelByIDQry.txt", l_strLastLevelDone, v_dteLastImport, l_tblA, 1, l_strAns, strQBListID, "", "", "ZZZY", "ZZZY", "")
            l_intNameColumn = QBIDataTable.WhatCol3(l_tblA, "<Name>", False) 'First name from l_tbla is the price level
            QBIGlobals.g_lngImpExpProc = QBIGlobals.g_lngImpExpProc + 1
            QBIGlobals.g_lngImpExpCount += 1
            r_txtDisplay.Text = QBIGlobals.ProcDisplay & "Saving data for level " & QBIDataTable.GetDTValue(l_tblA, l_intNameColumn, 1)
            QBIGlobals.LogMe((r_txtDisplay.Text), 417)
            QBIDAO.SaveAPriceLevel(l_tblA, r_txtDisplay) 'Now save it
            ' The level name plus "!" is passed to the next fetch as its last-done marker.
            l_strLastLevelDone = QBIDataTable.GetDTValue(l_tblA, l_intNameColumn, 1) & "!"
        Next

        r_txtDisplay.Text = "Price Level Import Completed (" & QBIGlobals.g_lngImpExpCount & " levels imported)" : Application.DoEvents()
        QBIGlobals.LogMe(r_txtDisplay.Text & " - completed on", 0)
        QBIGlobals.LogMe("", 0) 'write out a blank line to the log after carriage return
        ' The INI key is built from the import kind; kind PriceLevel would give
        ' QBI_LastPriceLevelImportDate.
        l_strTemp = "QBI_Last" & QBIGlobals.g_strImportWhat & "ImportDate"
        QBIIni.WriteIniParam("[QBI]", l_strTemp, Format(Now(), "yyyy/MM/dd"), "")

        QBIDesktopForm.UpdateMenuButtonDates(17)
        ImportPriceLevels = True

    End Function 'Public Function ImportPriceLevels
End Module
