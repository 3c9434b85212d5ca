' Payment, notes, billing-contact, purchase-order and project helpers for the SW record screens,
' most of them reading and writing a clsSW record through its Fields collection and flagging each
' written field as Changed. Card processing opens CreditCardForm modally and copies its outcome
' back into the payment fields. When anything changed, it saves the reference, stores the card
' data and recalculates the linked invoice. Purchase-order generation groups an activity's
' unassigned products by vendor, creates one PO per vendor run, and stamps each product row with
' the new PO and detail IDs. The remaining routines build SQL against Results tables and run it
' directly through CommonDB.
Option Explicit On
Imports CommonDBLayer
Imports ResultsFramework
Imports TorviLin
Imports FENSARO.VbCore.Utilities
Imports FENSARO.VbCore
Imports ResultsBusinessLogic
Imports Legacy
Imports System.Data.SqlClient


Partial Module SWResults


    ''' <summary>
    ''' Card processing needs a saved payment: a zero PaymentID or a blank UpdatedBy stops with a
    ''' message before the card form opens. The form is seeded with the amount, the invoice and
    ''' payment IDs, and the expiry when its year is after 2000. The form's output then picks one of
    ''' three paths: failed, processed, or "Nothing Done". Only the first two set
    ''' blnChangesToRecord, which gates the save, the card-data storage and the invoice
    ''' recalculation.
    ''' </summary>
    Public Sub CreditCardProcessingFromPaymentScreen(ByRef r_objSW As clsSW, r_frmSW As SWMainForm)
        'Since this may need to be changed at a later date for a multi-user
        'application, I'm not using rsSingle or atmpSingle arrays.

        Dim intPaymentId As Integer
        Dim dteExp As Date
        Dim blnChangesToRecord As Boolean
        Dim frmCC As New CreditCardForm


        intPaymentId = r_objSW.Fields("PaymentID").Value
        If intPaymentId = 0 Or NullB(r_objSW.Fields("UpdatedBy").value) = "" Then
            MsgBox("Please save the record prior to entering Credit Card information")
            Exit Sub
        End If

        frmCC.m_CCInput.dblAmount = NullZ(r_objSW.Fields("PAYMENTAMOUNT").value)
        dteExp = NullD(r_objSW.Fields("CCEXPIRATION").value)
        If IsDate(dteExp) Then
            ' A stored expiry with a year of 2000 or earlier is not copied into the form's month
            ' and year.
            If Year(dteExp) > 2000 Then
                frmCC.m_CCInput.intExpMonth = Month(dteExp)
                frmCC.m_CCInput.intExpYear = Year(dteExp)
            End If
        End If
        With frmCC
            .m_CCInput.intResultsInvoiceNumber = r_objSW.Fields("InvoiceID").value
            .m_CCInput.intResultsPaymentID = r_objSW.Fields("PaymentID").value
            .ShowDialog()
            ' A failed attempt zeroes the payment amount and leaves the authorization, expiry,
            ' type and reference fields as they were.
            If (.m_CCOutput.blnAttemptedAndFailed) Then
                r_objSW.Fields("PAYMENTAMOUNT").Value = 0
                r_objSW.Fields("PAYMENTAMOUNT").Changed = True
                blnChangesToRecord = True
                MsgBox("Attempted transaction failed, setting Payment Amount to 0")
            ElseIf (.m_CCOutput.strStatusMsg <> "Nothing Done") Then
                'Beware here, the whole object is not referenced by the MoveFromControlsToDB.
                ' If a control is not bound to a public field in the form, data is not motoring!
                ' ( ie., Get it's value directly.)

                'using the underlying object directly (cant get to it by the public fields)
                r_objSW.Fields("CCAUTHORIZATION").Value = .m_CCOutput.strAuthorizationCode
                r_objSW.Fields("CCAUTHORIZATION").Changed = True
                ' The amount is taken back from the form's input block, so whatever value the form
                ' holds there after the dialog replaces the seeded one.
                r_objSW.Fields("PAYMENTAMOUNT").Value = .m_CCInput.dblAmount
                r_objSW.Fields("PAYMENTAMOUNT").Changed = True

                ' Expiry is written from the form only when the stored year was below 2000.
                ' DateSerial pins the day to the 1st, so month 7 of year Y becomes the 1st of July
                ' of Y.
                If Year(dteExp) < 2000 Then
                    dteExp = DateSerial(.m_CCInput.intExpYear, .m_CCInput.intExpMonth, 1)
                    r_objSW.Fields("CCEXPIRATION").Value = dteExp
                    r_objSW.Fields("CCEXPIRATION").Changed = True
                End If
                If Len(Trim(.cboCCType.Text)) > 0 Then
                    r_objSW.Fields("PaymentType").Value = .cboCCType.Value
                    r_objSW.Fields("PaymentType").Changed = True
                End If
                ' Only the last four characters of the trimmed card number are kept, after an
                ' "xxxx" prefix, so a number ending 1234 is stored as xxxx1234. A blank number
                ' keeps the existing reference, but the field is still flagged Changed.
                r_objSW.Fields("PaymentReference").Value = IIf(Len(Trim(.m_CCInput.strCardNumber)) > 0, "xxxx" & _
                  Right(Trim(.m_CCInput.strCardNumber), 4), r_objSW.Fields("PaymentReference").Value)
                r_objSW.Fields("PaymentReference").Changed = True
                blnChangesToRecord = True
            Else
                MsgBox("No transaction was processed")
            End If
            If blnChangesToRecord Then
                ' The record is saved through the main reference control before BatchNumber is set
                ' and before the card data and invoice are touched.
                r_frmSW.ctlSWRefMain.SaveReference()

                Dim blnUsedRef As Boolean
                ' blnUsedRef is true only when BatchNumber is blank. The form's transaction ID
                ' then fills it, and the same flag is passed on to SaveCCData.
                blnUsedRef = (NullB(r_objSW.Fields("BatchNumber").value) = "")
                If blnUsedRef Then
                    r_objSW.Fields("BatchNumber").Value = .m_CCOutput.strTransID
                    r_objSW.Fields("BatchNumber").Changed = True
                End If
                .SaveCCData(r_objSW.Fields("PaymentID").Value, .m_CCInput, .m_CCOutput, blnUsedRef)

                ' Invoice totals are recalculated only for a positive InvoiceID, and only after
                ' the payment has been saved.
                If NullZ(r_objSW.Fields("InvoiceID").value) > 0 Then
                    RecalcAnInvoice(r_objSW.Fields("InvoiceID").value, "Invoice")
                End If


            End If
        End With
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly.
        frmCC.Dispose()
        frmCC = Nothing
    End Sub
    ''' <summary>
    ''' Shows NotesForm in add mode and puts any returned text before the existing Notes, with two
    ''' line breaks between, so the newest entry comes first. Adding "B" to "A" gives "B", a blank
    ''' line, then "A". Empty input leaves Notes and its Changed flag untouched.
    ''' </summary>
    Public Sub AddToNotes(r_objSw As clsSW)
        Dim NewNotesForm As New NotesForm
        NewNotesForm.m_blnAddToExistingNote = True

        NewNotesForm.ShowDialog()

        If NewNotesForm.txtNotes.Text <> "" Then
            r_objSw.Fields("Notes").Value = (NewNotesForm.txtNotes.Text & vbCrLf & vbCrLf) & r_objSw.Fields("Notes").value
            r_objSw.Fields("Notes").changed = True
        End If
    End Sub

    ''' <summary>
    ''' In view-only mode the current Notes are handed to the form and nothing is written back to
    ''' the record.
    ''' </summary>
    Public Sub ViewANote(r_objSw As clsSW)
        Dim NewNotesForm As New NotesForm
        NewNotesForm.m_blnViewNoteOnly = True

        NewNotesForm.Notes = r_objSw.Fields("Notes").Value

        NewNotesForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Stamps audit columns on one row of the first table, row 0 unless v_intRow is given; an index
    ''' past the end of the table throws. UpdatedOn and UpdatedBy are set on every call. The Added,
    ''' export and import pairs copy those two values, so every column stamped in one call carries
    ''' the same time and user.
    ''' </summary>
    Public Sub SetDataSetAddedUpdated(ByRef r_dsTrans As DataSet, v_blnSetAdded As Boolean, Optional v_intRow As Integer = 0, Optional v_blnSetFENSAROExport As Boolean = False, Optional v_blnSetFENSAROImport As Boolean = False)
        Dim drTest As DataRow
        drTest = r_dsTrans.Tables(0).Rows(v_intRow)

        drTest("UpdatedOn") = Now
        drTest("UpdatedBy") = Security.ProperUserID

        If v_blnSetAdded Then
            drTest("AddedOn") = drTest("UpdatedOn")
            drTest("AddedBy") = drTest("UpdatedBy")
        End If
        If v_blnSetFENSAROExport Then
            drTest("FENSARO_ExportOn") = drTest("UpdatedOn")
            drTest("FENSARO_ExportBy") = drTest("UpdatedBy")
        End If
        If v_blnSetFENSAROImport Then
            drTest("FENSARO_ImportOn") = drTest("UpdatedOn")
            drTest("FENSARO_ImportBy") = drTest("UpdatedBy")
        End If
        drTest = Nothing

    End Sub
    ''' <summary>
    ''' Opens the linked-record picker for the bill-to contact. strQual limits it to contacts that
    ''' the current ContactID has a relation with, where RelationWith is positive and the relation
    ''' has no expiry or expires today or later. Without a ContactID above zero it only shows a
    ''' message.
    ''' </summary>
    Public Sub SelectContactBillTo(ByRef R_objSW As clsSW, v_lngTableNumber As Integer)

        Dim strQual As String

        If R_objSW.Fields("ContactID").Value > 0 Then

            strQual = "ContactID in (Select RelationWith from Results_ContactRelations "
            strQual = strQual & "Where ContactID=" & R_objSW.Fields("ContactID").Value & " And RelationWith>0 "
            ' The cutoff is Now, formatted by SWUtilities.SQLDate for the current DB_Type so that
            ' the date literal suits that database.
            strQual = strQual & "And (ExpirationDate is Null or ExpirationDate>= " & SWUtilities.SQLDate(Sys.DB_Type, Now, Nothing) & ")"
            strQual = strQual & ") "
            SelectLinkedRecord(v_lngTableNumber, R_objSW, 41, "CMD_LINK_CONTACTBILLTO", "Results_Contacts",
            True, strQual, 0, "", Nothing, False, "", False)
        Else
            MsgBox("A Contact has not been specified.  Please Select a Contact and Try again.", MsgBoxStyle.OkOnly, "No Contact record was selected.")
        End If

    End Sub
    ''' <summary>
    ''' Turns an activity's unassigned products (a positive POVendorID and no PurchaseOrderID) into
    ''' purchase orders, one per vendor. Rows are sorted by POVendorID, so each vendor's rows are
    ''' contiguous. Example: vendors 5, 5, 9 give rows 0–1 for vendor 5 and row 2 for vendor 9, and
    ''' the final message lists both new PO numbers.
    ''' </summary>
    Public Sub ConvertActivityProducts2PurchaseOrders(v_intActivityID As Integer, parentForm As System.Windows.Forms.Form)
        ' Purpose : Convert activity products into purchase orders

        Dim rs As DataSet = Nothing
        Dim strSQL As String
        Dim strTest As String = "", lngPOEndRow As Integer, lngPOStartRow As Integer, lngPOVendorID As Integer
        Dim t As Integer, lngPO As Integer


        On Error GoTo PROC_ERR
        ' When the Res_POsMustHaveProject setting is on (it defaults to True), the activity must
        ' have a CategoryCode before any PO is made.
        If GetIniCheckboxBoolean("Res_POsMustHaveProject", True) = True Then
            strSQL = "Select CategoryCode from Results_Activities where ActivityID = " & v_intActivityID
            CommonDB.OpenDataSet(strSQL, rs, "hi")
            If NullB(rs.Tables(0).Rows(0)("CategoryCode")) = "" Then
                MsgBox("The activity needs a Project in order for a PO to be generated.  Please fix that and try again.")
                Exit Sub
            End If
            rs = Nothing
        End If
        strSQL = "Select ActivitiesProductsID, ActivityID, ContactID, POVendorID, QtyOrdered from Results_ActivitiesProducts "
        strSQL = strSQL & " Where ActivityID = " & v_intActivityID & " and POVendorID > 0 and (PurchaseOrderID = 0 or PurchaseOrderID is Null)"
        strSQL = strSQL & "Order By POVendorID, PrintSequence"
        If CommonDB.OpenDataSet(strSQL, rs, "hi") Then
            If rs.Tables(0).Rows.Count = 0 Then
                MsgBox("There are no new Products with Vendor IDs. Please ensure that you've set the Vendor ID for each Product.")
                Exit Sub
            End If

            lngPOVendorID = 0
            For t = 0 To rs.Tables(0).Rows.Count - 1
                ' lngPOVendorID starts at 0 and the query excludes vendor 0, so the first row
                ' always opens a run without creating a PO. Each later vendor change closes the
                ' previous run at row t - 1.
                If rs.Tables(0).Rows(t)("POVendorID") <> lngPOVendorID Then
                    'we have a break on the vendor, create a PO
                    If lngPOVendorID Then
                        lngPOEndRow = t - 1
                        lngPO = ActivityProducts2POMakePO(rs, lngPOStartRow, lngPOEndRow)
                        strTest = strTest & lngPO & ", "
                    End If
                    lngPOVendorID = rs.Tables(0).Rows(t)("POVendorID")
                    lngPOStartRow = t
                End If
            Next
            ' The last run has no vendor change after it, so it is closed here at the final row
            ' index.
            lngPOEndRow = rs.Tables(0).Rows.Count - 1
            lngPO = ActivityProducts2POMakePO(rs, lngPOStartRow, lngPOEndRow)
            strTest = strTest & lngPO
            MsgBox("These POs were created: " & strTest)
        End If

        Exit Sub
' Runtime errors land here, and fnVELRIVIATesting decides whether to break into the debugger and
' resume at the next statement.
PROC_ERR:
        MsgBox("Error creating PO's from activity: " & Err.Description)
        If fnVELRIVIATesting() Then
            Stop
            Resume Next
        End If
    End Sub
    ''' <summary>
    ''' Creates one PO header for the vendor on the start row. It then adds one detail line per row
    ''' from v_intVendStartAt to v_intVendEndAt inclusive, numbered 1, 2 and so on by intCount. Each
    ''' product row gets the new PO and detail IDs plus its ordered quantity written back, and the
    ''' PO ID is returned. The activity ID is read from row 0, because every row in the caller's
    ''' query shares one ActivityID.
    ''' </summary>
    Public Function ActivityProducts2POMakePO(v_dsActProd As DataSet, v_intVendStartAt As Integer, v_intVendEndAt As Integer) As Integer
        ' Purpose : Actually convert a set of actprod rows into a PO
        Dim dtActivityProducts As DataTable
        Dim lngActivityID As Integer
        Dim lngPO As Integer
        Dim lngPW As Integer
        Dim drActProd As DataRow
        Dim intCount As Integer
        Dim strSQL As String

        dtActivityProducts = v_dsActProd.Tables(0)

        lngActivityID = dtActivityProducts.Rows(0)("ActivityID")

        'create PO, detail
        lngPO = ConvertActivities2PurchaseOrder(lngActivityID, dtActivityProducts.Rows(v_intVendStartAt)("POVendorID"), "", Nothing, True)
        ActivityProducts2POMakePO = lngPO
        intCount = 0
        ' Skip and Take select the inclusive range: a start of 2 and an end of 4 skip two rows and
        ' take 4 - 2 + 1 = 3.
        For Each drActProd In dtActivityProducts.Rows.Cast(Of DataRow)().Skip(v_intVendStartAt).Take(v_intVendEndAt - v_intVendStartAt + 1)

            intCount = intCount + 1

            lngPW = ActivityProductToPurchaseOrder(lngPO, drActProd("ActivitiesProductsID"), drActProd("QtyOrdered"),
            0, drActProd("POVendorID"), intCount)
            ' Stamping PurchaseOrderID here keeps the product out of the caller's "PurchaseOrderID
            ' = 0 or Null" filter on later runs.
            strSQL = "Update Results_ActivitiesProducts Set"
            strSQL = strSQL & " PurchaseOrderID = " & lngPO & ", PurchaseOrderDetailID = " & lngPW & ", "
            strSQL = strSQL & " POQtyOrdered = " & drActProd("QtyOrdered")
            strSQL = strSQL & " Where ActivitiesProductsID = " & drActProd("ActivitiesProductsID")
            CommonDB.ExecuteSQL(strSQL)

        Next

        dtActivityProducts = Nothing
        Exit Function

PROC_ERR:
        MsgBox("Error in AcitityProducts 2 PO: " & Err.Description)
        If fnVELRIVIATesting() Then
            Stop
            Resume Next
        End If
        Return ActivityProducts2POMakePO
    End Function

    ''' <summary>
    ''' Returns the assigned user's default product code. The result is empty when the activity
    ''' isn't billable, its type doesn't ask for user pricing, or the user has no code. A row comes
    ''' back only when BILLABLEACTIVITY and the type's DefaultOverridePriceWithUser are both 'Y'.
    ''' Filtering on the left-joined Lookup_ActivityTypes column also drops activities that have no
    ''' matching type.
    ''' </summary>
    Public Function SetActivityProductFromActivityType(v_intActivityID As Integer, v_blnShowMessages As Boolean) As String
        ' Purpose : Based on the Results_Activities.ActivityType, determine if we should be using a product setup for everyone or
        '           by user. This is important since the Billing2 subs use a View which get's it's product
        '           code directly from Results_Activities.ProductCode, NOT the price lookup method. The global product lookups
        '           do this when saving the activity record, but not when saving a user! We are, however, going to let each
        '           activity product be different.
        Dim rs As DataSet = Nothing
        Dim strSQL As String
        Dim strDefProd As String
        Dim strActProd As String
        Dim strActAssignedTo As String

        On Error GoTo PROC_ERR

        strDefProd = ""
        strSQL = "SELECT SECUSERS.TSDefaultProductCode as UserProd, Results_Activities.ProductCode as ActivityProd, Results_Activities.AssignedTo as ActivityAssignedTo " & vbCrLf
        strSQL = strSQL & "FROM (Results_Activities "
        strSQL = strSQL & "  LEFT JOIN Lookup_ActivityTypes ON Results_Activities.ACTIVITYTYPE = Lookup_ActivityTypes.CODE) "
        strSQL = strSQL & "    LEFT JOIN SECUSERS ON Results_Activities.ASSIGNEDTO = SECUSERS.USERID" & vbCrLf
        strSQL = strSQL & " WHERE Results_Activities.ActivityID = " & v_intActivityID
        strSQL = strSQL & " AND Results_Activities.BILLABLEACTIVITY='Y' AND Lookup_ActivityTypes.DefaultOverridePriceWithUser='Y'"

        If CommonDB.OpenDataSet(strSQL, rs, "hi") Then
            If rs.Tables(0).Rows.Count > 0 Then
                strDefProd = NullB(rs.Tables(0).Rows(0)("UserProd"))

                strActProd = NullB(rs.Tables(0).Rows(0)("ActivityProd"))
                strActAssignedTo = NullB(rs.Tables(0).Rows(0)("ActivityAssignedTo"))

                ' Messages appear only when requested. Their wording separates an assigned user
                ' with no product code from an activity with no AssignedTo at all.
                If strDefProd = "" And v_blnShowMessages Then
                    If strActAssignedTo > "" Then
                        MsgBox("A user-specific Billing Rate has been requested for Activity ID " & v_intActivityID & " but there is no Default Product Code specified on the Timesheet tab of the Assigned-To (" & strActAssignedTo & ") User record.", MsgBoxStyle.Exclamation, "User-specific Product Code requested.")
                    Else
                        MsgBox("A user-specific Billing Rate has been requested for Activity ID " & v_intActivityID & " but there is no Assigned To specified for that Activity", MsgBoxStyle.Exclamation, "User-specific Product Code requested.")
                    End If
                End If
                ' ProductCode is rewritten only when it differs from the user's code, so a match
                ' causes no write and no message. A user code "A" against an activity code "B"
                ' sets the activity to "A".
                If strDefProd > "" And strDefProd <> strActProd Then
                    strSQL = "Update Results_Activities set ProductCode = " & SQLString(strDefProd)
                    strSQL = strSQL & " WHERE ActivityID = " & v_intActivityID
                    CommonDB.ExecuteSQL(strSQL)

                    If v_blnShowMessages Then
                        MsgBox("The Bill To Code has been changed from '" & strActProd & "' to '" & strDefProd & "' because the Activity Type Setup requires the Bill To code to match the Default Product Code specified on the Timesheet tab of the User record for Activity ID " & v_intActivityID, MsgBoxStyle.Exclamation, "User-specific Product Code requested.")
                    End If
                End If

            End If
        End If
        SetActivityProductFromActivityType = strDefProd
        Exit Function

PROC_ERR:
        MsgBox("Error setting activity product code based on the Activity Type: " & Err.Description)
        If fnVELRIVIATesting() Then
            Stop
            Resume Next
        End If

    End Function

    ''' <summary>
    ''' Runs before a project record is saved. Under isZALBEVIO it may generate Code through
    ''' GetZalbeVioProjectCode. Under isDradaVio it sets IsComplete back to "N" when open sales
    ''' orders exist for that Code. The returned flag starts True and turns False only when a code
    ''' is needed but no name could be built.
    ''' </summary>
    Public Function BeforeSaveProject(v_strActivity As String, ByRef r_objSW As clsSW) As Boolean

        Dim blnCancelSave As Boolean = True
        Dim strSQL As String
        Dim rs As DataSet = Nothing
        Dim blnNeedsProjectCode As Boolean

        If isZALBEVIO Then
            ' A code is needed when the current Code, compared in upper case, equals the one
            ' special value or is shorter than two characters, which includes blank.
            blnNeedsProjectCode = (UCase(NullB(r_objSW.Fields("Code").Value)) = "ROLL-A-SHADE") Or
                                  (Len(NullB(r_objSW.Fields("Code").Value)) < 2)
        Else
            blnNeedsProjectCode = False
        End If

        If blnNeedsProjectCode Then
            ' Need project code - beginning to place orders with custom account numbers!
            Dim strProjectCode As String
            strProjectCode = GetZalbeVioProjectCode(r_objSW.Fields("ContactID").Value, r_objSW.Fields("AssociateID").Value)
            If strProjectCode = "" Then
                MsgBox("For the Roll-A-Shade project Code to be issued, you must select a Contact for this project.")
                blnCancelSave = False
            Else
                r_objSW.Fields("Code").Value = strProjectCode
                r_objSW.Fields("Code").changed = True
            End If
        End If

        ' The open-order lookup uses Code as it stands after the step above, so a freshly
        ' generated code is the one checked.
        If isDradaVio AndAlso r_objSW.Fields("IsComplete").Value = "Y" Then
            ' Completing a project - all sales orders need to be either completed or cancelled.  We will not allow completion if
            ' any are open.
            strSQL = "Select SalesOrderID from Results_SalesOrders where CategoryCode = " & SQLString(NullB(r_objSW.Fields("Code").Value))
            strSQL = strSQL & " and OpenSalesOrder = 'Y'"
            CommonDB.OpenDataSet(strSQL, rs, "hi")
            If rs.Tables(0).Rows.Count > 0 Then
                MsgBox("This record cannot be marked as Completed because it has Sales Orders that are open.  Changing to Not Completed.")
                r_objSW.Fields("IsComplete").Value = "N"
                r_objSW.Fields("IsComplete").changed = True
            End If
        End If


        Return blnCancelSave
    End Function
    ''' <summary>
    ''' Builds a code from the associate's DisplayName when v_intAssociateID is positive, and
    ''' otherwise from the contact name. A space and the date as six yyMMdd digits follow the name.
    ''' The 1/1/1980 default means "no date given" and is replaced by Now. With no positive ID or an
    ''' empty name the result is empty, which BeforeSaveProject treats as a missing contact.
    ''' </summary>
    Public Function GetZalbeVioProjectCode(v_intContactID As Integer,
                                             v_intAssociateID As Integer,
                                             Optional ByVal v_dteDate As Date = #1/1/1980#) As String
        ' Purpose : Build a roll-a-shade project code
        ' ------------------------------------------------------------------------------------

        ' Variables
        Dim strTemp As String

        ' Init
        GetZalbeVioProjectCode = ""
        strTemp = ""

        ' associate
        If v_intAssociateID > 0 Then
            Dim arAssociate As Arrayset = Nothing
            GetAssociateEmail(v_intAssociateID, False, ",DisplayName", arAssociate)
            strTemp = arAssociate.Fields("DisplayName").value
        ElseIf v_intContactID > 0 Then
            Dim arContact As Arrayset = Nothing
            Dim strContactName As String
            strContactName = GetContactNameFromRecID(v_intContactID, "", Nothing)
            strTemp = strContactName
        End If

        ' anything?
        If strTemp > "" Then
            ' The date is appended only when a name was found, so the result is either empty or
            ' the name followed by the six digits.
            If v_dteDate = #1/1/1980# Then
                v_dteDate = Now
            End If
            strTemp = strTemp & " " & Format(v_dteDate, "yyMMdd")
        End If

        ' set and done
        GetZalbeVioProjectCode = strTemp

    End Function
End Module
