' Lets the user manage a contact category (a "list") and its Constant Contact counterpart, and
' browse Constant Contact campaigns. FillResultsList loads the category picked in cboList into the
' lvwResList grid. Grid columns 0 and 1 hold the ContactID and AssociateID. The export and remove
' handlers read those two columns back, so the grid is the hand-off between display, deletion and
' upload. txtCodeInGrid records which category the grid currently holds, so a tab switch refills
' the grid only when the category has changed. The export path recreates the remote list and then
' sends each grid row through ContactExportGridSlow, OutputIDSlow and CC_ExportAContact. The
' campaign tab fills cboCampaign once, from the campaign list fetched from Constant Contact.
Option Strict Off
Option Explicit On

Imports CommonDBLayer

Partial Friend Class ConstantContactForm
    Inherits System.Windows.Forms.Form

#Region "CC List Handling"

    ''' <summary>
    ''' Switches the list area into edit mode: the read-only combo is replaced by the editable name
    ''' text box, and Save takes the place of Edit.
    ''' </summary>
    Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click
        txtList.ReadOnly = False
        txtDescription.ReadOnly = False
        cmdSave.Visible = True
        cmdEdit.Visible = False
        txtList.Visible = True
        cboList.Visible = False
        ' Events are pumped before and after the focus change so the newly shown controls are laid
        ' out before the description box takes focus.
        MyDoEvents()
        txtDescription.Focus()
        MyDoEvents()
    End Sub

    ''' <summary>
    ''' Returns a caret-delimited string such as "^101^103^" of the contacts in a window of
    ''' l_arsContacts that are already in category txtCode.Text. The delimiters let a whole ID be
    ''' matched by searching for "^id^". As side effects it fills l_strContactIn with the SQL IN
    ''' clause it built and, when v_blnDoAssoc is set, fills l_strAssocInGroup with the associate
    ''' IDs in the same form.
    ''' </summary>
    Public Function GetRecordsInGroup(ByRef l_arsContacts As Arrayset, l_intCnt As Integer, l_intNumToDo As Integer, v_blnDoAssoc As Boolean, ByRef l_strContactIn As String, ByRef l_strAssocInGroup As String) As String

        Dim l_Answer As String = "^"
        Dim l_strSQL As String
        Dim l_rsRecords As System.Data.DataSet = Nothing
        Dim l_InGroup As String = "^"
        Dim l_ID As Integer
        Dim l_intFlagField As Integer
        Dim l_intInGroupID As Integer
        Dim l_intHoldPos As Integer
        Dim i As Integer

        ' The cursor of the caller's Arrayset is moved while the IDs are gathered, so its position
        ' is saved here and restored afterwards.
        l_intHoldPos = l_arsContacts.AbsolutePosition
        l_strContactIn = " IN("

        ' Takes up to l_intNumToDo records starting at l_intCnt. For example, l_intCnt=5 and
        ' l_intNumToDo=3 with IDs 101, 102 and 103 give " IN(101, 102, 103, " before trimming.
        ' Indexes past ArrayCount are skipped, so the last window may be shorter.
        For i = l_intCnt To l_intCnt + l_intNumToDo - 1
            If (i <= l_arsContacts.ArrayCount) Then
                l_strContactIn = l_strContactIn & l_arsContacts.Fields("ContactID").Value & ", "
                l_arsContacts.MoveNext()
            End If
        Next i
        l_arsContacts.AbsolutePosition = l_intHoldPos

        ' A trailing ", " means at least one ID was added; it is swapped for ")". With no IDs, the
        ' function returns "^" with l_strContactIn left as " IN(".
        If Strings.Right(l_strContactIn, 2) = ", " Then
            l_strContactIn = Strings.Left(l_strContactIn, Len(l_strContactIn) - 2) & ")"
        Else
            Return l_Answer
        End If

        ' Find who's already in this group
        l_strSQL = "Select ContactID from Results_ContactCategories Where " _
                & "CategoryCode = " & SQLString(txtCode.Text) & " AND ContactID " & l_strContactIn
        ' If the query fails or finds nothing, the result stays "^", meaning no contact is in the
        ' group.
        If Program.CommonDB.OpenDataSet(l_strSQL, l_rsRecords, "AlreadyInGroup") = True Then
            For i = 0 To l_rsRecords.Tables(0).Rows.Count - 1
                l_InGroup = l_InGroup & l_rsRecords.Tables(0).Rows(i)(0) & "^"
            Next i
        End If
        GetRecordsInGroup = l_InGroup

        ' Reset to "^" even when associates are not requested, so callers always receive a
        ' well-formed, possibly empty, list.
        l_strAssocInGroup = "^"
        If v_blnDoAssoc = True Then
            ' Find which associates are already in this group
            l_strSQL = "Select AssociateID from Results_ContactCategories Where " _
                    & "CategoryCode = " & SQLString(txtCode.Text) & " AND ContactID " & l_strContactIn
            ' Rows with AssociateID 0 stand for the contact itself rather than an associate, so
            ' they are excluded here.
            l_strSQL = l_strSQL & " AND AssociateID > 0 "
            If Program.CommonDB.OpenDataSet(l_strSQL, l_rsRecords, "AlreadyInGroup") = True Then
                For i = 0 To l_rsRecords.Tables(0).Rows.Count - 1
                    l_strAssocInGroup = l_strAssocInGroup & l_rsRecords.Tables(0).Rows(i)(0) & "^"
                Next i
            End If
        End If

    End Function

    ''' <summary>
    ''' Refills the grid only when tab 1 is shown and the category it holds differs from the one
    ''' selected. This avoids reloading on every tab switch.
    ''' </summary>
    Private Sub tbcCCListMgmt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tbcListMgmt.SelectedIndexChanged
        If tbcListMgmt.SelectedIndex = 1 Then
            If txtCodeInGrid.Text <> cboList.Value Then
                FillResultsList()
                txtCodeInGrid.Text = cboList.Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads every member of the cboList category into lvwResList, one row per category entry. It
    ''' also counts blank and repeated e-mail addresses for the summary label.
    ''' </summary>
    Public Sub FillResultsList()

        Dim l_strSQL As String = ""
        Dim l_rsRecords As Arrayset = Nothing
        Dim l_Item As ListViewItem
        Dim p As Integer
        Dim l_strPrefix As String
        ' Seeded with lowercase "xxx" while every compared address is uppercased, so the first row
        ' can never count as a duplicate.
        Dim l_strLastEMail As String = "xxx"
        Dim l_strThisEMail As String
        Dim l_intDups As Integer, l_intBlanks As Integer
        Dim myColor, myAlternatingColor As Color

        myAlternatingColor = ColorTranslator.FromOle(Val(Program.Sys.Configuration.GridAlternatingColor))
        myColor = System.Drawing.Color.White

        l_strSQL = l_strSQL & " SELECT Results_ContactCategories.CategoryCode, Results_ContactCategories.ContactID, Results_ContactCategories.AssociateID, "
        l_strSQL = l_strSQL & " Results_Contacts.DISPLAYNAME AS C_DisplayName, Results_Contacts.EMail as C_EMail, Results_Contacts.ContactType AS C_Type, Results_Contacts.FIRSTNAME AS C_First, Results_Contacts.LASTNAME AS C_Last, Results_Contacts.COMPANYNAME AS C_Company, "
        l_strSQL = l_strSQL & " Results_ContactAssociates.DISPLAYNAME AS A_DisplayName, Results_ContactAssociates.EMail as A_EMail, Results_ContactAssociates.AssociateType AS A_Type, Results_ContactAssociates.FIRSTNAME AS A_First, Results_ContactAssociates.LASTNAME AS A_Last, Results_ContactAssociates.COMPANYNAME AS A_Company "
        ' Each category row joins to its contact by ContactID. It joins to an associate only when
        ' both ContactID and AssociateID match, so rows with AssociateID 0 bring back contact
        ' fields alone.
        l_strSQL = l_strSQL & " FROM (Results_ContactCategories LEFT JOIN Results_Contacts ON Results_ContactCategories.ContactID = Results_Contacts.CONTACTID) LEFT JOIN Results_ContactAssociates ON (Results_ContactCategories.ContactID = Results_ContactAssociates.ContactID) AND (Results_ContactCategories.AssociateID = Results_ContactAssociates.AssociateID)"
        l_strSQL = l_strSQL & " WHERE Results_ContactCategories.CategoryCode = " & SQLString(cboList.Value)
        ' Duplicate detection below compares each address only with the one in the row before it,
        ' so it depends on this ordering to bring equal addresses together.
        l_strSQL = l_strSQL & " ORDER BY Results_Contacts.EMail;"

        lvwAny_ColumnClick(lvwResList, Nothing)
        lvwResList.Items.Clear()
        If Program.CommonDB.OpenArraySet(l_strSQL, l_rsRecords) Then
            While l_rsRecords.EOF = False
                ' The placeholder text is overwritten with the ContactID straight away; the row is
                ' added first so its sub-items can be filled by index.
                lvwResList.Items.Add("hi")
                p = lvwResList.Items.Count - 1
                l_Item = lvwResList.Items(p)
                l_Item.Text = l_rsRecords.Fields("ContactID").value
                l_Item.SubItems.Add("")
                ' A row with a positive AssociateID shows the associate's fields (A_ columns) and
                ' keeps the AssociateID in column 1. Otherwise column 1 stays blank and the
                ' contact's C_ columns are shown. Export and removal rely on this rule.
                If Val(l_rsRecords.Fields("AssociateID").value) > 0 Then
                    l_Item.SubItems(1).Text = l_rsRecords.Fields("AssociateID").value
                    l_strPrefix = "A_"
                Else
                    l_strPrefix = "C_"
                End If
                l_Item.SubItems.Add("")
                l_Item.SubItems(2).Text = l_rsRecords.Fields(l_strPrefix & "Type").value
                l_Item.SubItems.Add("")
                l_Item.SubItems(3).Text = l_rsRecords.Fields(l_strPrefix & "DisplayName").value
                l_Item.SubItems.Add("")
                l_Item.SubItems(4).Text = l_rsRecords.Fields(l_strPrefix & "EMail").value
                l_Item.SubItems.Add("")
                l_Item.SubItems(5).Text = l_rsRecords.Fields(l_strPrefix & "First").value
                l_Item.SubItems.Add("")
                l_Item.SubItems(6).Text = l_rsRecords.Fields(l_strPrefix & "Last").value
                l_Item.SubItems.Add("")
                l_Item.SubItems(7).Text = l_rsRecords.Fields(l_strPrefix & "Company").value

                ' Check for blanks and duplicates
                l_strThisEMail = UCase(l_rsRecords.Fields(l_strPrefix & "EMail").value)
                ' Blank addresses are counted as blanks and never as duplicates. A run of blanks
                ' therefore adds to the blank count only.
                If l_strThisEMail = "" Then
                    l_intBlanks = l_intBlanks + 1
                ElseIf l_strThisEMail = l_strLastEMail Then
                    l_intDups = l_intDups + 1
                    l_Item.ForeColor = System.Drawing.Color.Red
                End If
                ' A blank address also becomes the comparison value, so a real address that
                ' follows a blank is not taken for a duplicate.
                l_strLastEMail = l_strThisEMail

                l_Item = Nothing
                ' Even row indexes (0, 2, 4…) get the configured alternating color and odd ones
                ' stay white.
                lvwResList.Items(p).BackColor = IIf((p And 1) = 0, myAlternatingColor, System.Drawing.Color.White)
                l_rsRecords.MoveNext()
            End While
        End If

        ' Produces text such as "12 names, 1 blank emails, 2 red duplicates"; the word "red"
        ' appears only when duplicates were found and coloured.
        lblDupsAndBlanks.Text = lvwResList.Items.Count & " names, " & l_intBlanks & " blank emails, " & l_intDups
        lblDupsAndBlanks.Text &= IIf(l_intDups > 0, " red", "") & " duplicates"
    End Sub

    ''' <summary>
    ''' Replaces the Constant Contact list of the same name with the current grid contents, after
    ''' the user confirms. The button is disabled during the run because ContactExportGridSlow
    ''' writes progress into its caption.
    ''' </summary>
    Private Sub cmdExpListToCC_Click(sender As Object, e As EventArgs) Handles cmdExpListToCC.Click

        Dim l_strPrompt As String, l_strListName As String
        Dim l_lngListID As Integer
        Dim l_strSaveButtonText As String = cmdExpListToCC.Text

        cmdExpListToCC.Enabled = False

        HourGlassCursor(Me)
        l_strListName = cboList.Text
        ' The remote list is looked up by the text box name, while the prompt and the new list use
        ' the combo text. A value of 0 or below means no list with that name exists.
        l_lngListID = CC_GetListIDFromName(txtList.Text)
        NormalCursor(Me)

        If l_lngListID <= 0 Then
            l_strPrompt = "The List '" & l_strListName & "' will be automatically created in Constant Contact and the Contacts & Associates in the Grid will be added to this List." & vbCrLf & vbCrLf
        Else
            l_strPrompt = "The List '" & l_strListName & "' already exists in Constant Contact." & vbCrLf & vbCrLf
            l_strPrompt = l_strPrompt & "Warning: Any record(s) that are in the existing Constant Contact List will be replaced with the Contacts & Associates in the Grid." & vbCrLf & vbCrLf
            If fnDMATesting() = True Then
                l_strPrompt = l_strPrompt & "(" & l_lngListID & ") "
            End If
        End If

        If MsgBox(l_strPrompt & "Do you want to continue?", vbYesNo) = vbYes Then
            If (fnDMATesting() = False) Or True Then
                ' An existing list is deleted and then created again under the same name, which is
                ' how its old members get replaced by the grid.
                If l_lngListID > 0 Then
                    CC_DeleteAList(l_lngListID)
                End If
                l_lngListID = CC_CreateNewList(l_strListName)
            Else
                MsgBox("Create has been skipped.")
            End If
            ' The upload runs only for a non-negative list ID from the create call.
            If l_lngListID >= 0 Then
                ContactExportGridSlow(l_lngListID)
            End If
        End If
        ' Restores the caption saved at the start, which the per-row progress text has
        ' overwritten.
        cmdExpListToCC.Text = l_strSaveButtonText
        cmdExpListToCC.Enabled = True

    End Sub

    ''' <summary>
    ''' Exports grid rows of one type: "A" takes rows with a positive AssociateID and "C" takes rows
    ''' with none. IDs are batched as a comma-separated string for CC_ContactExpIDs.
    ''' </summary>
    Public Sub CC_ContactExport(v_strTypeToDo As String, v_intListID As Integer)
        Dim i As Integer
        Dim l_strContactID As String, l_strAssociateID As String, l_strIDs As String = ""
        Dim l_intNumIDs As Integer
        Dim l_bln As Boolean

        LogMe("Now exporting contacts or associates: " & v_strTypeToDo, 558)

        For i = 0 To lvwResList.Items.Count - 1
            l_strContactID = lvwResList.Items(i).SubItems(0).Text
            l_strAssociateID = lvwResList.Items(i).SubItems(1).Text
            If (v_strTypeToDo = "A" And Val(l_strAssociateID) > 0) Then
                l_strIDs = l_strIDs & l_strAssociateID & ","
                l_intNumIDs = l_intNumIDs + 1
            ElseIf (v_strTypeToDo = "C" And Val(l_strAssociateID) = 0) Then
                l_strIDs = l_strIDs & l_strContactID & ","
                l_intNumIDs = l_intNumIDs + 1
            End If
            ' The batch size is 1, so each matching ID is sent as soon as it is collected, and the
            ' first failed send stops the loop.
            If l_intNumIDs = 1 Then
                ' The Left call removes the trailing comma, so "42," is sent as "42".
                l_bln = CC_ContactExpIDs(Strings.Left(l_strIDs, Len(l_strIDs) - 1), v_strTypeToDo, v_intListID)
                If l_bln = False Then Exit For
                l_strIDs = ""
                l_intNumIDs = 0
            End If
        Next i
        ' Sends whatever IDs remain below the batch size once the loop ends.
        If l_intNumIDs > 0 Then
            l_bln = CC_ContactExpIDs(Strings.Left(l_strIDs, Len(l_strIDs) - 1), v_strTypeToDo, v_intListID)
        End If

    End Sub


    ''' <summary>
    ''' Fetches the records for a comma-separated ID list and packs them into the array s, one
    ''' column per record starting at 1. It fills the CC_ContactAdd.txt template into
    ''' g_strXmlRequest and returns the result of posting that request.
    ''' </summary>
    Public Function CC_ContactExpIDs(v_strIDs As String, v_strTypeToDo As String, v_intListID As Integer) As Boolean

        Dim l_strSQL As String
        Dim l_rs As Arrayset = Nothing
        Dim l_strXMLFile As String
        ' The second dimension caps how many records one call can hold, so the ID list passed in
        ' must not exceed GetQBMaxRecRead.
        Dim s(49, QBIMain.GetQBMaxRecRead()) As String
        Dim i, j As Integer
        Dim l_intCnt As Integer
        Dim l_intOffset As Integer

        CC_ContactExpIDs = True

        If v_strTypeToDo = "C" Then
            ' Contacts are selected with a literal 0 AssociateID so both queries return the same
            ' 13 columns in the same order. The slot numbers below depend on that order.
            l_strSQL = "Select ContactID,0 as AssociateID, DisplayName, EMail, FirstName, LastName, CompanyName, " _
                    & "PhoneWork, PhoneWorkExt, PhoneHome, PhoneHomeExt, PhoneFax, PhoneFaxExt" _
                    & " From Results_Contacts where ContactID in ("
        Else
            l_strSQL = "Select ContactID, AssociateID, DisplayName, EMail, FirstName, LastName, CompanyName, " _
                    & "PhoneWork, PhoneWorkExt, PhoneHome, PhoneHomeExt, PhoneFax, PhoneFaxExt" _
                    & " From Results_ContactAssociates where AssociateID in ("
        End If
        l_strSQL = l_strSQL & v_strIDs & ")"

        Program.CommonDB.OpenArraySet(l_strSQL, l_rs)

        l_intCnt = 0
        l_rs.MoveFirst()
        While l_rs.EOF = False
            l_intCnt = l_intCnt + 1

            ' Slot i holds query column i: 1 ContactID, 2 AssociateID, 3 DisplayName, 4 EMail, 5
            ' FirstName, 6 LastName, 7 CompanyName, then 8 to 13 the three phone/extension pairs.
            For i = 1 To l_rs.Fields.Count
                s(i, l_intCnt) = l_rs.Fields(i).value
            Next i
            ' Slots 41 to 43 carry the export date, user name and target list ID for the template.
            s(41, l_intCnt) = Format(Now, "yyyy-MM-dd") ' today
            s(42, l_intCnt) = CC_GetUserName() ' current logged in user
            s(43, l_intCnt) = v_intListID

            ' Both record types use offset 8, because both queries put PhoneWork in column 8.
            ' Slots 45, 46 and 47 therefore get work, home and fax numbers with their extensions
            ' merged.
            l_intOffset = IIf(v_strTypeToDo = "C", 8, 8)
            s(45, l_intCnt) = QBIExportCustomersVendorsForm.FixExportPhoneExt(s(l_intOffset + 0, l_intCnt), s(l_intOffset + 1, l_intCnt))
            s(46, l_intCnt) = QBIExportCustomersVendorsForm.FixExportPhoneExt(s(l_intOffset + 2, l_intCnt), s(l_intOffset + 3, l_intCnt))
            s(47, l_intCnt) = QBIExportCustomersVendorsForm.FixExportPhoneExt(s(l_intOffset + 4, l_intCnt), s(l_intOffset + 5, l_intCnt))

            l_rs.MoveNext()
        End While

        ' Slot (0,0) carries the record count.
        s(0, 0) = l_intCnt
        l_strXMLFile = Program.Sys.Configuration.DataDirectory & "XML\CC_ContactAdd.txt"

        Call LoadFileIntoRequest(l_strXMLFile, s)
        CC_ContactExpIDs = CC_ExportContactXML(g_strXmlRequest)

        Exit Function
ShowErr:
        MsgBox("Error exporting contacts: " & Err.Number & " " & Erl() & vbCr & ErrorToString())
        CloseQBIForm(Nothing)
        Resume LeaveFast
LeaveFast:
    End Function


    ''' <summary>
    ''' Uploads every grid row to list v_intListID one record at a time. The caption of the export
    ''' button shows the progress, for example "Uploading 3 of 40". After the last row,
    ''' CC_ExportAContact is called once more with no data and the list ID negated.
    ''' </summary>
    Public Sub ContactExportGridSlow(v_intListID As Integer)
        Dim i As Integer
        Dim l_strContactID As String, l_strAssociateID As String, l_strIDs As String = ""
        Dim l_intNumIDs As Integer
        Dim l_lngCount As Integer

        LogMe("Now exporting contacts and associates to CC List ", -558)

        For i = 0 To lvwResList.Items.Count - 1
            l_lngCount = l_lngCount + 1
            cmdExpListToCC.Text = "Uploading " & l_lngCount & " of " & lvwResList.Items.Count
            ' Events are pumped so the new caption is painted during the long loop.
            MyDoEvents()
            l_strContactID = lvwResList.Items(i).SubItems(0).Text
            l_strAssociateID = lvwResList.Items(i).SubItems(1).Text
            ' Column 1 decides the type: a positive AssociateID sends the associate, and otherwise
            ' the contact itself is sent.
            If Val(l_strAssociateID) > 0 Then
                LogMe("Associate ID " & l_strAssociateID & " for Contact " & l_strContactID, 558)
                OutputIDSlow(l_strAssociateID, "A", v_intListID)
            Else
                LogMe("Contact ID " & l_strContactID, 558)
                OutputIDSlow(l_strContactID, "C", v_intListID)
            End If
        Next i
        CC_ExportAContact(Nothing, -v_intListID)

    End Sub

    ''' <summary>
    ''' Exports a single contact ("C") or associate (otherwise) by ID. It fills the same slot layout
    ''' as CC_ContactExpIDs for one record at index 1, then repacks the fields CC_ExportAContact
    ''' needs.
    ''' </summary>
    Public Sub OutputIDSlow(v_strID As String, v_strTypeToDo As String, v_intListID As Integer)

        Dim l_strSQL As String
        Dim l_rs As Arrayset = Nothing
        Dim s(50, 2) As String
        Dim l_intCnt As Integer
        Dim i As Integer
        Dim l_intOffset As Integer

        If v_strTypeToDo = "C" Then
            l_strSQL = "Select ContactID,0 as AssociateID, DisplayName, EMail, FirstName, LastName, CompanyName, " _
                    & "PhoneWork, PhoneWorkExt, PhoneHome, PhoneHomeExt, PhoneFax, PhoneFaxExt" _
                    & " From Results_Contacts where ContactID = "
        Else
            l_strSQL = "Select ContactID, AssociateID, DisplayName, EMail, FirstName, LastName, CompanyName, " _
                    & "PhoneWork, PhoneWorkExt, PhoneHome, PhoneHomeExt, PhoneFax, PhoneFaxExt" _
                    & " From Results_ContactAssociates where AssociateID = "
        End If
        ' The ID is appended as a bare number, so it must be numeric text such as that held in
        ' grid columns 0 and 1.
        l_strSQL = l_strSQL & v_strID

        Program.CommonDB.OpenArraySet(l_strSQL, l_rs)

        l_intCnt = 1
        For i = 1 To l_rs.Fields.Count
            s(i, l_intCnt) = l_rs.Fields(i).value
        Next i
        s(41, l_intCnt) = Format(Now, "yyyy-MM-dd") ' today
        s(42, l_intCnt) = CC_GetUserName() ' current logged in user
        s(43, l_intCnt) = v_intListID

        l_intOffset = IIf(v_strTypeToDo = "C", 8, 8)
        s(45, l_intCnt) = QBIExportCustomersVendorsForm.FixExportPhoneExt(s(l_intOffset + 0, l_intCnt), s(l_intOffset + 1, l_intCnt))
        s(46, l_intCnt) = QBIExportCustomersVendorsForm.FixExportPhoneExt(s(l_intOffset + 2, l_intCnt), s(l_intOffset + 3, l_intCnt))
        s(47, l_intCnt) = QBIExportCustomersVendorsForm.FixExportPhoneExt(s(l_intOffset + 4, l_intCnt), s(l_intOffset + 5, l_intCnt))

        ' CC_ExportAContact takes the name, e-mail, work and home phones in slots 1 to 4, the first and last names in 45 and 46.
        Dim c(50, 1) As String
        ' Maps display name, e-mail, the merged work and home phones, and the first and last names
        ' into the slots CC_ExportAContact reads.
        c(1, 1) = s(3, 1) : c(2, 1) = s(4, 1) : c(3, 1) = s(45, 1) : c(4, 1) = s(46, 1) : c(45, 1) = s(5, 1) : c(46, 1) = s(6, 1)
        CC_ExportAContact(c, v_intListID)

        Exit Sub
ShowErr:
        MsgBox("Error exporting contacts: " & Err.Number & " " & Erl() & vbCr & ErrorToString())
        CloseQBIForm(Nothing)
        Resume LeaveFast
LeaveFast:
        Exit Sub
        Resume Next

    End Sub

    ''' <summary>
    ''' Removes the selected grid rows from the category in the database after confirmation, then
    ''' reloads the grid so it matches the table.
    ''' </summary>
    Private Sub cmdRemoveSelected_Click(sender As Object, e As EventArgs) Handles cmdRemoveSelected.Click
        Dim l_strSQL As String
        Dim l_Item As ListViewItem
        Dim l_intResultsID As Integer, l_intAssociateID As Integer
        Dim l_strWarning As String
        Dim lvwItem As System.Windows.Forms.ListViewItem

        If lvwResList.SelectedItems.Count = 0 Then
            MsgBox("Nothing is selected to remove.  Please select one or more records and try again.")
            GoTo LeaveFast
        End If

        l_strWarning = "Are you sure that you want to remove the " & lvwResList.SelectedItems.Count & " selected item(s)?"

        If MsgBox(l_strWarning, vbYesNo) <> vbYes Then
            GoTo LeaveFast
        End If

        For Each lvwItem In lvwResList.SelectedItems

            l_intResultsID = Val(lvwItem.SubItems(0).Text)
            l_intAssociateID = Val(lvwItem.SubItems(1).Text)

            l_strSQL = "Delete from Results_ContactCategories where CategoryCode = " & SQLString(cboList.Value)
            ' An associate row is deleted by AssociateID alone. A contact row is deleted only
            ' where AssociateID is 0, so that contact's associate entries stay in the category.
            If l_intAssociateID > 0 Then
                l_strSQL = l_strSQL & " and AssociateID = " & l_intAssociateID
            Else
                l_strSQL = l_strSQL & " and ContactID = " & l_intResultsID & " and AssociateID = 0 "
            End If

            Program.CommonDB.ExecuteSQL(l_strSQL)
        Next

        ' Clearing the cached code makes the next switch to the grid tab reload it as well.
        txtCodeInGrid.Text = ""
        FillResultsList()
        MyDoEvents()
        MsgBox("Selected items were removed.")
LeaveFast:
    End Sub

    Private Sub tbcTopLevel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tbcTopLevel.SelectedIndexChanged


        ' The width is grown and shrunk by one pixel, with events pumped in between, to force the
        ' form to lay out the newly shown tab again.
        If tbcTopLevel.SelectedIndex = 1 Then    ' When the National Campaign tab is selected.
            MyDoEvents()
            Width = Width + 1
            MyDoEvents()
            Width = Width - 1
            ' Campaigns are fetched only while the combo is empty, so the remote call happens once
            ' per form session.
            If cboCampaign.Rows.Count = 0 Then
                GetCampaigns()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Converts the campaign list from Constant Contact into a local table with Name, ID, Status
    ''' and Date columns, and binds it to cboCampaign. The ID column is hidden but remains
    ''' available.
    ''' </summary>
    Private Sub GetCampaigns()
        Dim l_dtCCCampaign As System.Data.DataTable
        Dim lngRecord As Integer, strTitle As String, L_strID As String, strStatus As String, l_pos As Integer
        Dim l_dtLocal As New DataTable
        Dim l_datSent As Date
        Dim l_datrow As System.Data.DataRow

        l_dtLocal.Columns.Add("Name")
        l_dtLocal.Columns.Add("ID")
        l_dtLocal.Columns.Add("Status")
        l_dtLocal.Columns.Add("Date")
        HourGlassCursor(Me)

        ' Get a list of campaigns from Constant Contact
        l_dtCCCampaign = CC_GetCampaignList()
        If l_dtCCCampaign IsNot Nothing Then
            For lngRecord = 1 To l_dtCCCampaign.Rows.Count
                ' Add this record to the local table.
                strTitle = QBIDataTable.GetDTValue(l_dtCCCampaign, "<entry><title", lngRecord - 1)
                ' Entries without a title are skipped.
                If strTitle <> "" Then
                    l_datrow = l_dtLocal.NewRow
                    l_datrow("Name") = strTitle
                    L_strID = QBIDataTable.GetDTValue(l_dtCCCampaign, "<entry><id>", lngRecord - 1)
                    ' Keeps only the text after the last "/", so ".../campaigns/12345" gives
                    ' "12345". With no slash, InStrRev returns 0 and the whole value is kept.
                    l_pos = InStrRev(L_strID, "/")
                    L_strID = Mid(L_strID, l_pos + 1)
                    l_datrow("ID") = L_strID

                    strStatus = QBIDataTable.GetDTValue(l_dtCCCampaign, "<Status>", lngRecord - 1)
                    l_datrow("Status") = strStatus
                    ' The first 10 characters are converted to a Date (Option Strict Off allows
                    ' it) and then shown in the short date format of the current culture.
                    l_datSent = Strings.Left(QBIDataTable.GetDTValue(l_dtCCCampaign, "<Date>", lngRecord - 1), 10)
                    l_datrow("Date") = Format(l_datSent, "d")

                    l_dtLocal.Rows.Add(l_datrow)
                End If
            Next lngRecord

            cboCampaign.DataSource = l_dtLocal
            If cboCampaign.Rows.Count > 0 Then
                cboCampaign.DisplayLayout.Bands(0).Columns("ID").Hidden = True
                ' To autosize width of columns, depending on the longest text:
                cboCampaign.DisplayLayout.Bands(0).PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)
            End If
        End If

        NormalCursor(Me)
    End Sub

    Private Sub cboCampaign_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cboCampaign.InitializeLayout
    End Sub

    ''' <summary>
    ''' Shows a progress message and gives it time to paint before NewCampaignSelected runs. Focus
    ''' is parked on txtECOptOut during the load and returned to the combo at the end.
    ''' </summary>
    Private Sub cboCampaign_TextChanged(sender As Object, e As EventArgs) Handles cboCampaign.TextChanged
        Dim d As Integer
        lvwAny_ColumnClick(lvwResList, Nothing)
        txtStatus.Visible = True
        txtStatus.Text = "Retrieving campaign data..."
        txtECOptOut.Focus()
        ' Several event pumps are needed for the status text to appear before the long load
        ' starts.
        For d = 1 To 15
            MyDoEvents()
        Next

        ' Fill it etc.
        NewCampaignSelected()

        txtECOptOut.Focus()
        For d = 1 To 15
            MyDoEvents()
        Next
        cboCampaign.Focus()
    End Sub

#End Region


End Class
