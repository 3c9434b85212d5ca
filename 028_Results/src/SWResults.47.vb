' Refreshes a purchase-order record's total weight, its contact, bill-to and ship-to labels, and
' the state of its contact controls. When a new record has a contact but an empty bill-to label,
' it defers to DefaultPurchaseOrders and locks the contact. Otherwise it sums the stored detail
' weights. A full check or a contact change then rebuilds the labels, and each edited field is
' flagged Changed.
Option Strict Off
Option Explicit On


Imports Results.clsGeneral
Imports Results.clsShipment
Imports Results.clsTransaction

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports Infragistics.Win.UltraWinGrid

Partial Module SWResults

#Region "Private Shared Functions"
  Private Sub RecalcPurchaseOrders(ByVal v_blnCheckAll As Boolean, ByVal v_strColumnName As String, ByRef r_objSW As TorviLin.clsSW, ByVal v_strActivity As String)

    Const AddActivity As String = "ADD"

    Dim l_strSQL As String
    Dim l_rsPO As CommonDBLayer.Arrayset = Nothing
    Dim l_rsPOHeader As CommonDBLayer.Arrayset = Nothing


    ' This branch runs only on an add where a contact is set and the bill-to label is still blank
    ' or whitespace. The total weight is reset to 0 here instead of being read from the database.
    If v_strActivity = AddActivity AndAlso r_objSW.Fields("ContactID").Value > 0 AndAlso Len(VB.Trim(r_objSW.Fields("Lbl_BillTo_Info").Value)) = 0 Then
      DefaultPurchaseOrders(r_objSW, False, Nothing)
      r_objSW.Fields("ContactID").Enabled = False
      r_objSW.Fields("ContactID").Changed = True
      r_objSW.Fields("CMD_FIND_CONTACT").Enabled = r_objSW.Fields("ContactID").Enabled
      r_objSW.Fields("CMD_FIND_CONTACT").Changed = True
      r_objSW.Fields("txtTotalWeight").Value = 0
      r_objSW.Fields("txtTotalWeight").Changed = True
    Else
      ' Val followed by CLng turns an empty or null ID into 0, and "12abc" into 12, so only a
      ' whole number reaches the SQL.
      l_strSQL = "SELECT SUM(TotalWeight) AS SumOfTotalWeight, COUNT(*) AS CountOfRecords FROM Results_PurchaseOrdersDetail WHERE PurchaseOrderID = " & CLng(Val(r_objSW.Fields("PurchaseOrderID").Value & ""))
      If Program.CommonDB.OpenArraySet(l_strSQL, l_rsPO) Then
        With l_rsPO
          ' The aggregate query returns a single row, so this guard only skips a result set that
          ' came back empty.
          If Not .IsEmptySet() Then
            ' This format gives 1234.56789 as "1,234.5679" and 1234.5 as "1,234.5".
            r_objSW.Fields("txtTotalWeight").Value = VB6.Format(.Fields("SumOfTotalWeight").Value, "#,##0.0###")
            r_objSW.Fields("txtTotalWeight").Enabled = False
            r_objSW.Fields("txtTotalWeight").Changed = True
          End If
        End With
      End If
    End If
    
    ' The column name must match in uppercase.
    If v_blnCheckAll Or v_strColumnName = "CONTACTID" Then
      If r_objSW.Fields("ContactID").Value > 0 Then
        r_objSW.Fields("Lbl_Contact_Info").Value = LookupLabelInfo("CONTACT", "NAME_ADDRESS", r_objSW.Fields("ContactID").Value)
      Else
        r_objSW.Fields("Lbl_Contact_Info").Value = " "
      End If
      r_objSW.Fields("Lbl_Contact_Info").Changed = True

      If r_objSW.Fields("LinkedContactID").Value > 0 Then
        r_objSW.Fields("Lbl_BillTo_Info").Value = LookupLabelInfo("CONTACT", "NAME_FULL_ADDRESS", r_objSW.Fields("LinkedContactID").Value)
      Else
        r_objSW.Fields("Lbl_BillTo_Info").Value = " "
      End If

      If r_objSW.Fields("ShipToAssociateID").Value > 0 Then
        r_objSW.Fields("Lbl_ShipTo_Info").Value = LookupLabelInfo("ASSOCIATE", "NAME_FULL_ADDRESS", r_objSW.Fields("ShipToAssociateID").Value)
      Else
        r_objSW.Fields("Lbl_ShipTo_Info").Value = " "
      End If
      r_objSW.Fields("Lbl_ShipTo_Info").Changed = True
      r_objSW.Fields("Lbl_BillTo_Info").Changed = True

      ' ContactID 0 enables the contact field and both buttons, while 57 disables them, so an
      ' assigned contact stays locked.
      r_objSW.Fields("ContactID").Enabled = (r_objSW.Fields("ContactID").Value = 0)
      r_objSW.Fields("ContactID").Changed = True
      r_objSW.Fields("CMD_FIND_CONTACT").Enabled = r_objSW.Fields("ContactID").Enabled
      r_objSW.Fields("CMD_FIND_CONTACT").Changed = True
      r_objSW.Fields("CMD_ADD_CONTACT").Enabled = (r_objSW.Fields("ContactID").Value = 0)
      r_objSW.Fields("CMD_ADD_CONTACT").Changed = True
    End If

  End Sub

#End Region

End Module
