' Runs the follow-up work after a screen-wizard record is saved, choosing the work by the table
' number of the record. Activity saves update the activity's group, go through SaveActivities, and
' record the saved ActivityID in G_lngCalendarActivityID. Orders, order details and payments pick
' a QBI or a normal save routine from a flag. Relation records create a mirrored reverse row, and
' table 207 detail rows copy their parent's ContactID. Most branches end by raising a
' data-modified event with a numeric code.
Option Explicit On

Imports ResultsBusinessLogic
Imports CommonDBLayer
Imports TorviLin

Imports LorraTia.Results.Framework
Imports LorraTia.Results.Framework.Extensions
Imports LorraTia.Results.Framework.ViewService.Interfaces
Imports Results.Views
Imports ResultsClient.interfaces

Partial Module SWResults

#Region " Global Data used Throughout SWResults "
    ''' <summary>
    ''' Set in the activity branch of SWJustAfterSave from the saved record's ActivityID; saves to
    ''' other tables leave its previous value unchanged.
    ''' </summary>
    Public G_lngCalendarActivityID As Integer

#End Region

    ''' <summary>
    ''' v_strActivity is passed to the save routines and compared with "ADD" and "COPY" for tables
    ''' 137 and 207. v_blnCalledFromQBI only changes the path for tables 43, 45 and payments. Table
    ''' numbers not listed fall through and do nothing.
    ''' </summary>
    Public Sub SWJustAfterSave(ByVal v_lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW, ByVal v_strActivity As String, Optional ByVal v_blnCalledFromQBI As Boolean = False)
        Dim strSQL As String

        Select Case v_lngTableNumber
            Case G_con_intTableActivities, 90, G_con_intTableActivityServices
                ' Stored before the group update and SaveActivities, so both work on this record's
                ' ID.
                G_lngCalendarActivityID = CInt(r_objSW.Fields("ActivityID").Value)
                ' The activity takes its type's group (the service orders list shows the group 'Services'), as the web's save sets it.
                DatabaseHelper.Command("UPDATE Results_Activities SET ActivityGroup = (SELECT ActivityGroup FROM Lookup_ActivityTypes WHERE Code = @type) WHERE ActivityID = @id",
                    New Dictionary(Of String, Object) From {{"@type", r_objSW.Fields("ActivityType").Value}, {"@id", G_lngCalendarActivityID}})
                SaveActivities(r_objSW, v_strActivity, CShort(v_lngTableNumber))
                ' The second argument is a numeric code sent as text, here "2". Each branch sends
                ' its own code, so listeners can tell which kind of data changed.
                EventController.RaiseDataModified(New DataModifiedArgs("ScreenWizard", CStr(2)))

            Case G_con_intTableContacts, 1027, 127, 130, 202
                EventController.RaiseDataModified(New DataModifiedArgs("ScreenWizard", CStr(1)))

            Case G_con_intTableContactAssociates
                EventController.RaiseDataModified(New DataModifiedArgs("ScreenWizard", CStr(16)))

            Case 43
                ' The QBI flag selects an alternative save routine for the same record.
                If v_blnCalledFromQBI Then
                    QBISaveOrders(r_objSW, v_strActivity)
                Else
                    SaveOrders(r_objSW, v_strActivity)
                End If
                EventController.RaiseDataModified(New DataModifiedArgs("ScreenWizard", CStr(13)))

            Case 45
                If v_blnCalledFromQBI Then
                    QBISaveOrdersDetail(r_objSW, v_strActivity)
                Else
                    SaveOrdersDetail(r_objSW, v_strActivity)
                End If
                EventController.RaiseDataModified(New DataModifiedArgs("ScreenWizard", CStr(14)))

            Case G_con_intTablePayments
                If v_blnCalledFromQBI Then
                    QBISavePayments(r_objSW, v_strActivity)
                Else
                    SavePayments(r_objSW, v_strActivity)
                End If
                EventController.RaiseDataModified(New DataModifiedArgs("ScreenWizard", CStr(5)))

            Case 97
                SaveQuotesDetail(r_objSW, v_strActivity)
                EventController.RaiseDataModified(New DataModifiedArgs("ScreenWizard", CStr(6)))

            Case G_con_intTableQuotes
                EventController.RaiseDataModified(New DataModifiedArgs("ScreenWizard", CStr(7)))

            Case 123
                SaveSalesOrdersDetail(r_objSW, v_strActivity)
                EventController.RaiseDataModified(New DataModifiedArgs("ScreenWizard", CStr(8)))

            Case 124
                EventController.RaiseDataModified(New DataModifiedArgs("ScreenWizard", CStr(10)))

            Case 126
                EventController.RaiseDataModified(New DataModifiedArgs("ScreenWizard", CStr(11)))

            Case 125
                SavePurchaseOrdersDetail(r_objSW, v_strActivity)
                EventController.RaiseDataModified(New DataModifiedArgs("ScreenWizard", CStr(9)))

            Case 89
                EventController.RaiseDataModified(New DataModifiedArgs("ScreenWizard", CStr(12)))

            Case G_con_intTableProjects
                EventController.RaiseDataModified(New DataModifiedArgs("ScreenWizard", CStr(15)))

            ' Unlike most branches, document saves raise no data-modified event here.
            Case G_con_intTableDocuments
                SaveDocuments(r_objSW, v_strActivity)

            Case 137
                ' Limited to new or copied records, so editing an existing relation does not
                ' insert another reverse row.
                If v_strActivity = "ADD" OrElse v_strActivity = "COPY" Then
                    ' A null or blank reverse type skips the insert and the message.
                    If Not IsDBNull(r_objSW.Fields("RELATIONTYPEREVERSE").Value) AndAlso Len(Trim(CStr(r_objSW.Fields("RELATIONTYPEREVERSE").Value))) > 0 Then
                        ' Both sides are swapped for the mirror row. For example, contact 10
                        ' related to contact 20 produces a row whose ContactID is 20 and whose
                        ' RelationWith is 10, typed with the reverse relation type. The IDs pass
                        ' through CLng, so a non-numeric value throws. The text values go through
                        ' ApostropheConvert before being embedded.
                        strSQL = "INSERT INTO Results_ContactRelations (ContactID, AssociateID, RelationWith, RelationWithAssociate, RelationType, AddedBy, AddedOn, UpdatedBy, UpdatedOn) VALUES (" & _
                            CStr(CLng(r_objSW.Fields("RelationWith").Value)) & ", " & _
                            CStr(CLng(r_objSW.Fields("RelationWithAssociate").Value)) & ", " & _
                            CStr(CLng(r_objSW.Fields("ContactID").Value)) & ", " & _
                            CStr(CLng(r_objSW.Fields("AssociateID").Value)) & ", '" & _
                            SWUtilities.ApostropheConvert(CStr(r_objSW.Fields("RELATIONTYPEREVERSE").Value)) & "', '" & _
                            SWUtilities.ApostropheConvert(Security.ProperUserID) & "', " & _
                            SWUtilities.SQLDate(Sys.DB_Type, Now, Now) & ", '" & _
                            SWUtilities.ApostropheConvert(Security.ProperUserID) & "', " & _
                            SWUtilities.SQLDate(Sys.DB_Type, Now, Now) & " )"
                        CommonDB.ExecuteSQL(strSQL)
                        ' The user is told about the extra row because it is created without being
                        ' shown on screen.
                        MsgBox("Corresponding Relation record was created.", MsgBoxStyle.OkOnly, "Auto-Create Relation Record")
                    End If
                End If

            Case 207
                Dim objArraySet As CommonDBLayer.Arrayset = Nothing
                If v_strActivity = "ADD" OrElse v_strActivity = "COPY" Then
                    Dim lngContactID As Integer = 0
                    ' Looks up the ContactID of the parent products-ordered record that this
                    ' detail row belongs to.
                    strSQL = "SELECT ContactID FROM Results_FENMEDOR_ProductsOrdered WHERE ProductsOrderedID = " & CStr(CLng(r_objSW.Fields("ProductsOrderedID").Value))
                    ' If the lookup returns nothing, lngContactID stays 0, and the detail row's
                    ' ContactID is set to 0.
                    If CommonDB.OpenArraySet(strSQL, objArraySet) Then
                        lngContactID = CInt(objArraySet.Fields("ContactID").Value)
                    End If
                    ' Runs only on ADD or COPY, so later edits do not re-copy the parent's
                    ' contact.
                    strSQL = "UPDATE Results_FENMEDOR_ProductsOrderedDetail SET ContactID = " & CStr(lngContactID) & " WHERE ProductsOrderedDetailID = " & CStr(CLng(r_objSW.Fields("ProductsOrderedDetailID").Value))
                    CommonDB.ExecuteSQL(strSQL)
                End If
        End Select
    End Sub

End Module
