' Refreshes stored geocodes for contacts and contact associates before a save, and turns a sales
' order into an invoice. The two JustBeforeSave handlers pass every activity except "ADD" to
' RecalcGeocoding. RecalcGeocoding compares the screen's address with the stored row and, when
' needed, calls ResultsCommon.GeocodeAddress and writes latitude, longitude and a status back.
' ConvertSalesOrder2Invoice builds a Chr(255)-delimited list of detail ID and quantity pairs. It
' then creates the header through CreateInvoiceHeaderFromSalesOrder, passes each pair to
' SODetailLineToInvoice and links the order's documents to the new invoice.
Imports System.Globalization
Imports CommonSystem
Imports ScreenWizard

Partial Public Module Lib_SW_Results

#Region "Validation Code"

  ''' <summary>
  ''' The check is a case-sensitive Equals, so only the exact text "ADD" skips the geocoding check.
  ''' </summary>
  Private Sub JustBeforeSave_Contact(ByVal Sys As clsSystem, ByVal R_objSW As clsSW, ByVal strActivity As String)
    If Not strActivity.Equals("ADD") Then
      RecalcGeocoding(Sys, R_objSW, strActivity)
    End If
  End Sub

  ''' <summary>
  ''' Same rule as for contacts; RecalcGeocoding picks the associates table because this screen
  ''' carries an AssociateID field.
  ''' </summary>
  Private Sub JustBeforeSave_ContactAssociate(ByVal Sys As clsSystem, ByVal R_objSW As clsSW, ByVal strActivity As String)
    If Not strActivity.Equals("ADD") Then
      RecalcGeocoding(Sys, R_objSW, strActivity)
    End If
  End Sub

  ''' <summary>
  ''' The "ADD" branch forces a recalculation, but neither caller in this module reaches it, since
  ''' both filter out "ADD" first.
  ''' </summary>
  Private Sub RecalcGeocoding(ByVal Sys As clsSystem, ByVal R_objSW As clsSW, ByVal strActivity As String)
    Dim blnRecalcGeocoding As Boolean = False
    If strActivity.Equals("ADD") Then
      blnRecalcGeocoding = True
    Else
      Dim arrRS As CommonDBLayer.Arrayset = Nothing
      Dim strSQL As String
      ' An AssociateID field on the screen selects the associates table; otherwise the screen must
      ' have a ContactID field, or DefField fails.
      If R_objSW.Fields.Contains("AssociateID") Then
        strSQL = "SELECT AssociateID, AddressLine1, AddressLine2, AddressLine3, City, [State], ZipCode, Country, GeocodeStatusID FROM Results_ContactAssociates WHERE AssociateID = " & FormatRecordID(R_objSW.DefField("AssociateID").Value)
      Else
        strSQL = "SELECT ContactID, AddressLine1, AddressLine2, AddressLine3, City, [State], ZipCode, Country, GeocodeStatusID FROM Results_Contacts WHERE ContactID = " & FormatRecordID(R_objSW.DefField("ContactID").Value)
      End If
      ' If the query fails or finds no row, blnRecalcGeocoding stays False and nothing is written.
      If Sys.objCommonDB.OpenArraySet(strSQL, arrRS) AndAlso Not arrRS.IsEmptySet() Then
        ' Statuses 0, 1 and 99 fall through to the address comparison. Any other status forces a
        ' recalculation without comparing, so a stored status of 5 is re-geocoded even when the
        ' address is unchanged.
        If arrRS.Fields("GeocodeStatusID").Value = 0 OrElse arrRS.Fields("GeocodeStatusID").Value = 1 Then
        ElseIf arrRS.Fields("GeocodeStatusID").Value = 99 Then
        Else
          blnRecalcGeocoding = True
          GoTo AfterCheck
        End If
        ' String.Equals(Object) is false for a non-string, so a stored NULL (DBNull) always counts
        ' as a change; the comparison is also case-sensitive.
        If Not R_objSW.DefField("AddressLine1").Value.ToString.Equals(arrRS.Fields("AddressLine1").Value) Then blnRecalcGeocoding = True
        If Not R_objSW.DefField("AddressLine2").Value.ToString.Equals(arrRS.Fields("AddressLine2").Value) Then blnRecalcGeocoding = True
        If Not R_objSW.DefField("City").Value.ToString.Equals(arrRS.Fields("City").Value) Then blnRecalcGeocoding = True
        If Not R_objSW.DefField("State").Value.ToString.Equals(arrRS.Fields("State").Value) Then blnRecalcGeocoding = True
        If Not R_objSW.DefField("ZipCode").Value.ToString.Equals(arrRS.Fields("ZipCode").Value) Then blnRecalcGeocoding = True
        If Not R_objSW.DefField("Country").Value.ToString.Equals(arrRS.Fields("Country").Value) Then blnRecalcGeocoding = True
        GoTo AfterCheck
      End If
    End If
' Reached from both paths above and from the ADD branch; only the flag decides what follows.
AfterCheck:
    If blnRecalcGeocoding Then
      Try
        Dim strSQL As String = String.Empty
        ' Index 0 carries the status description and indexes 1 and 2 the latitude and longitude,
        ' as the updates below use them.
        Dim geocodeResult As String() = New String() {String.Empty, String.Empty, String.Empty, String.Empty}
        ' AddressLine1, City, State and ZipCode must all be non-empty before the geocoder is
        ' called; otherwise the else branch clears the coordinates and stores status 99.
        If Not String.IsNullOrEmpty(R_objSW.DefField("AddressLine1").Value.ToString) AndAlso Not String.IsNullOrEmpty(R_objSW.DefField("City").Value.ToString) AndAlso Not String.IsNullOrEmpty(R_objSW.DefField("State").Value.ToString) AndAlso Not String.IsNullOrEmpty(R_objSW.DefField("ZipCode").Value.ToString) Then
          geocodeResult = ResultsCommon.GeocodeAddress(Sys, R_objSW.DefField("AddressLine1").Value.ToString, R_objSW.DefField("AddressLine2").Value.ToString, String.Empty, R_objSW.DefField("City").Value.ToString, R_objSW.DefField("State").Value.ToString, R_objSW.DefField("ZipCode").Value.ToString, R_objSW.DefField("Country").Value.ToString)
          ' Coordinates are only written when both came back. The description is quoted with
          ' doubled apostrophes, and the CASE falls back to status 6 when no lookup row matches,
          ' because the subquery yields NULL and NULL > 0 is not true.
          If Not String.IsNullOrEmpty(geocodeResult(1)) AndAlso Not String.IsNullOrEmpty(geocodeResult(2)) Then
            If R_objSW.Fields.Contains("AssociateID") Then
              strSQL = String.Format("UPDATE Results_ContactAssociates SET Latitude = {0}, Longitude = {1}, GeocodeStatusID = (SELECT 'GeocodeStatusID' = CASE WHEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{2}') > 0 THEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{2}') ELSE 6 END) WHERE AssociateID = {3}", geocodeResult(1), geocodeResult(2), Replace(geocodeResult(0), "'", "''"), FormatRecordID(R_objSW.DefField("AssociateID").Value))
            Else
              strSQL = String.Format("UPDATE Results_Contacts SET Latitude = {0}, Longitude = {1}, GeocodeStatusID = (SELECT 'GeocodeStatusID' = CASE WHEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{2}') > 0 THEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{2}') ELSE 6 END) WHERE ContactID = {3}", geocodeResult(1), geocodeResult(2), Replace(geocodeResult(0), "'", "''"), FormatRecordID(R_objSW.DefField("ContactID").Value))
            End If
          Else
            ' Missing coordinates are stored as NULL, while the status still comes from the
            ' returned description through the same lookup with fallback 6.
            If R_objSW.Fields.Contains("AssociateID") Then
              strSQL = String.Format("UPDATE Results_ContactAssociates SET Latitude = null, Longitude = null, GeocodeStatusID = (SELECT 'GeocodeStatusID' = CASE WHEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{0}') > 0 THEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{0}') ELSE 6 END) WHERE AssociateID = {1}", Replace(geocodeResult(0), "'", "''"), FormatRecordID(R_objSW.DefField("AssociateID").Value))
            Else
              strSQL = String.Format("UPDATE Results_Contacts SET Latitude = null, Longitude = null, GeocodeStatusID = (SELECT 'GeocodeStatusID' = CASE WHEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{0}') > 0 THEN (Select GeocodeStatusID FROM Lookup_GeocodeStatus Where [Description] = '{0}') ELSE 6 END) WHERE ContactID = {1}", Replace(geocodeResult(0), "'", "''"), FormatRecordID(R_objSW.DefField("ContactID").Value))
            End If
          End If
        Else
          If R_objSW.Fields.Contains("AssociateID") Then
            strSQL = "UPDATE Results_ContactAssociates SET Latitude = null, Longitude = null, GeocodeStatusID = 99 WHERE AssociateID = " & FormatRecordID(R_objSW.DefField("AssociateID").Value)
          Else
            strSQL = "UPDATE Results_Contacts SET Latitude = null, Longitude = null, GeocodeStatusID = 99 WHERE ContactID = " & FormatRecordID(R_objSW.DefField("ContactID").Value)
          End If
        End If
        ' Any failure in geocoding or in the update is logged and swallowed, so the surrounding
        ' save still goes ahead.
        Sys.objCommonDB.ExecuteSQL(strSQL)
      Catch objEx As Exception
        ErrorLog.WriteEvent(objEx.Source, objEx.Message, objEx.StackTrace, objEx.GetBaseException.ToString, Nothing)
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Parses the trimmed text as a Long with invariant culture and returns its canonical form, so "
  ''' 0042 " becomes "42". Non-numeric text throws FormatException and values beyond the Long range
  ''' throw OverflowException, so only a number reaches the SQL.
  ''' </summary>
  Private Function FormatRecordID(ByVal objValue As Object) As String
    Return Long.Parse(objValue.ToString.Trim, NumberStyles.Integer, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
  End Function

#End Region

#Region "Operations"

  ''' <summary>
  ''' This can be called from a batch feature to convert multiple sales orders.
  ''' </summary>
  Public Function ConvertSalesOrder2Invoice(ByVal Sys As clsSystem, ByVal v_lngSOId As Integer, Optional ByVal strPartialDetailIDQty As String = "") As Integer
    Dim arrSODetail(2, 1) As String
    Dim strSODetailIDList As String
    strSODetailIDList = ""
    Dim arrRSSODetails As CommonDBLayer.Arrayset = Nothing
    Dim strSQL As String = ""
    Dim arrRSSO As Object = Nothing
    Dim v_intInvoiceId As Integer
    Dim lngInvoiceAmount As Decimal
    Dim v_sodId As Integer
    Dim v_qtyToInvoice As Single
    Dim i As Integer, p As Integer
    Dim v_intSalesOrderId As Integer

    ' A caller-supplied list must use the same layout as the one built below: detail ID, Chr(255),
    ' quantity, Chr(255), repeated.
    If Not String.IsNullOrEmpty(strPartialDetailIDQty) Then
      strSODetailIDList = strPartialDetailIDQty
    Else
      'Get salesOrderDetailID/Qty to invoice 
      strSQL = "SELECT  SalesOrdersDetailID, (QtyOrdered - QtyInvoiced) AS ToInv From Results_SalesOrdersDetail where SalesOrderID = " & v_lngSOId
      ' The remaining quantity per line is QtyOrdered minus QtyInvoiced; lines with nothing left
      ' are still added to the list.
      Sys.objCommonDB.OpenArraySet(strSQL, arrRSSODetails)
      ' Throws before any header is created when the order has no detail rows.
      If arrRSSODetails.EOF Then
        strSODetailIDList = ""
        Throw New Exception("There are no Line Items found.  No Invoice to Create.")
      End If
      Do Until arrRSSODetails.EOF
        ' For detail 10 with 3 left and detail 11 with 0 left, the list becomes "10", Chr(255),
        ' "3", Chr(255), "11", Chr(255), "0", Chr(255).
        strSODetailIDList = strSODetailIDList & arrRSSODetails.Fields("SalesOrdersDetailId").Value & Chr(255) & arrRSSODetails.Fields("ToInv").Value & Chr(255)
        arrRSSODetails.MoveNext()
      Loop
    End If

    If Not strSODetailIDList = "" Then
      'A Sales Order is Selected.  Create the Order Header, and set the detail Accordingly
      v_intInvoiceId = CreateInvoiceHeaderFromSalesOrder(Sys, v_lngSOId)
      GetInvoiceInfo(Sys, v_intInvoiceId, 0, 0, "", "", 0, "", arrRSSO, "Invoice", "")
      ' Val returns 0 for text that does not start with a number.
      lngInvoiceAmount = Val(arrRSSO(0, 7))                                                       'getting the invoice amount from the last invoice detail line
      ' Each pass consumes one ID and one quantity. Appending Chr(255) to the search string
      ' guarantees InStr finds a separator even when the last one is missing. Trace of "10",
      ' Chr(255), "3", Chr(255): p = 3 gives ID 10, then p = 2 gives quantity 3, and the list is
      ' left empty.
      Do While Len(strSODetailIDList) > 1
        p = InStr(strSODetailIDList & Chr(255), Chr(255))
        v_sodId = Val(Left(strSODetailIDList, p - 1))
        strSODetailIDList = Mid(strSODetailIDList, p + 1)
        p = InStr(strSODetailIDList & Chr(255), Chr(255))
        ' The quantity is rounded to four decimals and then stored as a Single for
        ' SODetailLineToInvoice.
        v_qtyToInvoice = Math.Round(Val(Left(strSODetailIDList, p - 1)), 4)
        strSODetailIDList = Mid(strSODetailIDList, p + 1)
        SODetailLineToInvoice(Sys, v_intInvoiceId, v_sodId, v_qtyToInvoice, CType(lngInvoiceAmount, Single))
      Loop
      'update the docs available for portal so that they bind with the invoice also
      strSQL = "Update Results_Documents set InvoiceID = " & v_intInvoiceId & " WHERE "
      strSQL = strSQL & "SalesOrderID = " & v_lngSOId
      ' Only documents not yet tied to an invoice are re-pointed, so links to earlier invoices
      ' from the same order are kept.
      strSQL = strSQL & " AND (InvoiceID = 0 or InvoiceID is NULL)"
      Sys.objCommonDB.ExecuteSQL(strSQL)
      Return v_intInvoiceId
    Else
      Throw New ArgumentException("There are no Line Items found.  No Invoice to Create.")
    End If
  End Function

  Public Function CreateInvoiceHeaderFromSalesOrder(ByVal Sys As clsSystem, ByVal v_lngSOId As Integer) As Integer
    Dim arrRS_SO As CommonDBLayer.Arrayset = Nothing
    Dim strSQL As String
    Dim v_NewInvoiceId As Integer
    Dim v_Today As String

    ' v_Today fills the added, updated and converted timestamps, while InvoiceDate below uses
    ' Today() with no time part.
    v_Today = Utility.SQLDate(Sys.DBType, Now(), Now())
    strSQL = "Select * from Results_SalesOrders where SalesOrderID = " & v_lngSOId
    ' The result is not checked; a missing sales order makes the Fields lookups below fail.
    Sys.objCommonDB.OpenArraySet(strSQL, arrRS_SO)

    'create a new invoice record based on the sales order values
    v_NewInvoiceId = UtilityDB.NewSeqID(Sys.objCommonDB, "Results_Orders", "InvoiceID", "SeqNumbers", "Results_Orders", False)
    ' All five money totals start at 0 for SODetailLineToInvoice to fill in. Tax and discount
    ' rates are formatted with invariant culture so the decimal separator is always a period. The
    ' ID columns are concatenated as they come from the sales order row.
    strSQL = "INSERT INTO Results_Orders (InvoiceID, ContactID, ClassCode, InvoiceDate, CategoryCode, SalesRep, PurchaseOrder, Term, ShipVia, FOB, TaxRate, DiscountRate, InvoiceAmount, TaxableAmount, TaxAmount, PaymentAmount, BalanceDueAmount, ShipTrackingNumber, Remarks, Notes, BillToAssociateID, ShipToAssociateID, LinkedContactID, AddedBy, AddedOn, UpdatedBy, UpdatedOn, ConvertedFromSalesOrderID, ConvertedFromSalesOrderOn, ConvertedFromSalesOrderBy, BillToContactID ) VALUES (" _
              & v_NewInvoiceId & ", " _
              & arrRS_SO.Fields("ContactID").Value & ", " _
              & Events_Utility.SQLString(arrRS_SO.Fields("ClassCode").Value) & ", " _
              & Utility.SQLDate(Sys.DBType, Today(), Nothing) & ", " _
              & Events_Utility.SQLString(arrRS_SO.Fields("CategoryCode").Value) & ", " _
              & Events_Utility.SQLString(arrRS_SO.Fields("SalesRep").Value) & ", " _
              & Events_Utility.SQLString(arrRS_SO.Fields("PurchaseOrder").Value) & ", " _
              & Events_Utility.SQLString(arrRS_SO.Fields("Term").Value) & ", " _
              & Events_Utility.SQLString(arrRS_SO.Fields("ShipVia").Value) & ", " _
              & Events_Utility.SQLString(arrRS_SO.Fields("FOB").Value) & ", " _
              & Convert.ToString(arrRS_SO.Fields("TaxRate").Value, CultureInfo.InvariantCulture) & ", " _
              & Convert.ToString(arrRS_SO.Fields("discountrate").Value, CultureInfo.InvariantCulture) & ", " _
              & "0, 0, 0, 0, 0, " _
              & Events_Utility.SQLString(arrRS_SO.Fields("ShipTrackingNumber").Value) & ", " _
              & Events_Utility.SQLString(arrRS_SO.Fields("Remarks").Value) & ", " _
              & Events_Utility.SQLString(arrRS_SO.Fields("Notes").Value) & ", " _
              & arrRS_SO.Fields("BillToAssociateID").Value & ", " _
              & arrRS_SO.Fields("ShipToAssociateID").Value & ", " _
              & arrRS_SO.Fields("LinkedContactID").Value & ", " _
              & Events_Utility.SQLString(Sys.objSecurity.ProperUserID) & ", " _
              & v_Today & ", " _
              & Events_Utility.SQLString(Sys.objSecurity.ProperUserID) & ", " _
              & v_Today & ", " _
              & arrRS_SO.Fields("SalesOrderID").Value & ", " _
              & v_Today & ", " _
              & Events_Utility.SQLString(Sys.objSecurity.ProperUserID) & "," _
              & arrRS_SO.Fields("BillToContactID").Value & ")"

    ' ConvertSalesOrder2Invoice never receives 0 from here, because a failed insert throws
    ' instead.
    If Sys.objCommonDB.ExecuteSQL(strSQL) Then                                                                        'creates a new invoice record
      Return v_NewInvoiceId
    Else
      CreateInvoiceHeaderFromSalesOrder = 0
      Throw New Exception("The Invoice was not Created Successfully.")
    End If
  End Function

#End Region

End Module
