' Serves a mobile page with three script-callable web methods that read, edit and delete one order
' detail line chosen by its ID. Each method first builds a fresh clsSystem from the caller's user
' string through ResultsCommon.SetSysMobile and refuses the call when that fails or leaves no
' security object. The read returns XML holding the line and two lookup lists, and includes price
' columns only for employees. The update loads the line's stored values into a ScreenWizard field
' set, overwrites the fields whose submitted values differ, validates the set with Lib_SW_Results,
' and then saves it. The delete runs a pre-delete hook before removing the row, and all three
' methods log failures through ErrorLog and rethrow them with a method-specific message.
Imports Microsoft.VisualBasic
Imports System.Web.Script.Services
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web
Imports System.Data
Imports CommonSystem

''' <summary>
''' The page keeps no state between calls: every shared method builds its own clsSystem from the
''' user string it is given.
''' </summary>
<ScriptService()> _
Public Class Mobile_mInvoiceItem
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Unlike the other two methods, this one answers in XML, because its result is the serialized
    ''' DataSet.
    ''' </summary>
    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function GetInvoiceItemDetails(ByVal userString As String, ByVal invoiceItemID As Integer) As String
        Dim objSystem As New clsSystem
        Dim strError As String = String.Empty

        ' check the system set okay, then verify security
        If ResultsCommon.SetSysMobile(userString, objSystem, strError) = False Or objSystem.objSecurity Is Nothing Then
            ' This is raised before the Try, so an authentication failure is neither logged nor
            ' rewrapped. The caller receives an UnauthorizedAccessException carrying whatever
            ' message SetSysMobile put in strError.
            Throw New System.UnauthorizedAccessException(strError)
        End If

        Try
            Dim strXml As String = String.Empty
            Dim sbdSQL_Check As New System.Text.StringBuilder
            ' The IsEmployee flag is selected as a literal column, so every detail row tells the
            ' client whether the price columns that follow will be present.
            sbdSQL_Check.Append(" SELECT '" & objSystem.objSecurity.IsEmployee & "' as IsEmployee, Results_OrdersDetail.ProductCode, Results_OrdersDetail.PrintSequence, Results_OrdersDetail.Description, Results_OrdersDetail.Remarks ")
            ' ClassCode is aliased to DetailClassCode, which keeps it distinct from the ClassCode
            ' column of the Lookup_Class result in the same XML.
            sbdSQL_Check.Append(", Results_OrdersDetail.QTYOrdered, Results_OrdersDetail.ClassCode as DetailClassCode, Results_OrdersDetail.ProductLocation ")
            sbdSQL_Check.Append(", Results_OrdersDetail.UnitofMeasure, Results_OrdersDetail.TotalWeight,Results_OrdersDetail.Taxable ")
            If objSystem.objSecurity.IsEmployee Then
                ' Non-employees get no tax, total, list price, discount or unit price columns at
                ' all, rather than empty ones.
                sbdSQL_Check.Append(", Results_OrdersDetail.TaxAmount, Results_OrdersDetail.TotalPrice, Results_Products.Price, Results_OrdersDetail.DiscountRate, Results_OrdersDetail.UnitPrice ")
            End If
            sbdSQL_Check.Append(" FROM Results_OrdersDetail ")
            sbdSQL_Check.Append(" Inner Join Results_Products On Results_Products.ProductCode = Results_OrdersDetail.ProductCode ")
            sbdSQL_Check.Append(" WHERE OrdersDetailID = " & invoiceItemID)

            ' The three SELECTs are sent as one command text, which yields three tables in order:
            ' the detail line, the class lookup and the product-location lookup.
            sbdSQL_Check.Append(" SELECT ClassCode, ClassDescription From Lookup_Class ")
            sbdSQL_Check.Append(" SELECT Code, Description From Lookup_ProductLocations ")

            Dim dstData As New DataSet
            If objSystem.objCommonDB.OpenDataSet(sbdSQL_Check.ToString, dstData, "Data") Then
                ' GetXml serializes every table in the DataSet into a single string.
                strXml = dstData.GetXml()
            Else
                ' The catch below logs this exception and rethrows it with its message prefixed.
                Throw New Data.DataException("No Records - GetFormData")
            End If

            Return strXml

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)

            ' Only the message text carries over; the original exception is not attached as an
            ' inner exception.
            Throw New Exception("Failed to GetFormData.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Every text argument arrives URL-encoded and is decoded below. The method returns a
    ''' confirmation string or throws; it never returns a failure value.
    ''' </summary>
    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    Public Shared Function UpdateInvoiceItem(ByVal userString As String, ByVal invoiceItemID As Integer, ByVal sequence As String, ByVal description As String, ByVal quantity As String, ByVal discount As String, ByVal unitMeasure As String, ByVal unitPrice As String, ByVal taxable As Boolean, ByVal remarks As String, ByVal classCode As String, ByVal location As String) As String
        Dim objSystem As New clsSystem
        Dim strError As String = String.Empty

        ' check the system set okay, then verify security
        If ResultsCommon.SetSysMobile(userString, objSystem, strError) = False Or objSystem.objSecurity Is Nothing Then
            Throw New System.UnauthorizedAccessException(strError)
        End If

        ' Each value is decoded and trimmed. The unit price also loses any "$", so "$12.50" parses
        ' as 12.5.
        sequence = HttpUtility.UrlDecode(sequence).Trim
        description = HttpUtility.UrlDecode(description).Trim
        quantity = HttpUtility.UrlDecode(quantity).Trim
        discount = HttpUtility.UrlDecode(discount).Trim
        unitMeasure = HttpUtility.UrlDecode(unitMeasure).Trim
        unitPrice = HttpUtility.UrlDecode(unitPrice).Trim.Replace("$", "")
        remarks = HttpUtility.UrlDecode(remarks).Trim
        classCode = HttpUtility.UrlDecode(classCode).Trim
        location = HttpUtility.UrlDecode(location).Trim

        ''Validation

        ' make sure fields are accurate

        Dim intSequence As Integer
        ' Empty input passes and leaves the parsed value at 0, which later steps read as "clear
        ' the field". Non-numeric input throws ArgumentException here, before any database access,
        ' and outside the Try, so it is not logged.
        If String.IsNullOrEmpty(sequence) = False AndAlso Int32.TryParse(sequence, intSequence) = False Then
            Throw New System.ArgumentException("Invalid Sequence - it must be a numeric value.")
        End If

        Dim dblQuantity As Double
        If String.IsNullOrEmpty(quantity) = False AndAlso Double.TryParse(quantity, dblQuantity) = False Then
            Throw New System.ArgumentException("Invalid Quantity - it must be a numeric value.")
        End If

        Dim dblDiscount As Double
        If String.IsNullOrEmpty(discount) = False AndAlso Double.TryParse(discount, dblDiscount) = False Then
            Throw New System.ArgumentException("Invalid Discount - it must be a numeric value.")
        End If

        Dim dblUnitPrice As Double
        ' An empty unit price also leaves 0 here, but the price step below skips empty input
        ' entirely instead of clearing the field.
        If String.IsNullOrEmpty(unitPrice) = False AndAlso Double.TryParse(unitPrice, dblUnitPrice) = False Then
            Throw New System.ArgumentException("Invalid Unit Price - it must be a numeric value.")
        End If

        Try
            ' objSW collects every column of the stored line as a named field. Only the fields
            ' flagged Changed below carry edits.
            Dim objSW As New ScreenWizard.clsSW
            Dim objRSet As New CommonDBLayer.Arrayset
            Dim intCounter As Integer = 0
            Dim intNumberOfFields As Integer = 0
            Dim sbdSql As New Text.StringBuilder
            Dim ProdWeight As Double = 0
            Dim ProdPrice As Double = 0
            Dim strTrackQty As String = String.Empty

            sbdSql.Append("SELECT QD.*, P.Price, P.Weight, p.TrackQtyOnHand AS Str_TrackQty ")
            sbdSql.Append("FROM Results_OrdersDetail QD ")
            sbdSql.Append("Inner Join Results_Products P on QD.ProductCode = P.ProductCode ")
            ' The product join supplies the list price, weight and track-quantity flag next to the
            ' detail columns; the flag is aliased Str_TrackQty.
            sbdSql.Append("WHERE OrdersDetailID = " & invoiceItemID)

            'Get Original Values for the Line
            If objSystem.objCommonDB.OpenArraySet(sbdSql.ToString, objRSet) = False Then
                Throw New Data.DataException("Validation Data Access Error - UpdateInvoiceItem")
            End If

            If IsNothing(objRSet) = False Then
                intNumberOfFields = objRSet.Fields.Count

                ' Fields are indexed from 1 to Count. Price, Weight and Str_TrackQty are kept in
                ' locals instead of becoming fields of objSW; every other column becomes an
                ' SWField with its name, value and type.
                For intCounter = 1 To intNumberOfFields
                    If String.Equals(objRSet.Fields(intCounter).Name.ToString, "Price") Then
                        ProdPrice = objRSet.Fields(intCounter).Value
                    ElseIf String.Equals(objRSet.Fields(intCounter).Name.ToString, "Weight") Then
                        ProdWeight = objRSet.Fields(intCounter).Value
                    ElseIf String.Equals(objRSet.Fields(intCounter).Name.ToString, "Str_TrackQty") Then
                        strTrackQty = objRSet.Fields(intCounter).Value
                    Else
                        Dim objNewField As New ScreenWizard.SWField
                        objNewField.Name = objRSet.Fields(intCounter).Name
                        objNewField.Value = objRSet.Fields(intCounter).Value
                        objNewField.FieldType = objRSet.Fields(intCounter).FType
                        objSW.Fields.Add(objNewField, objNewField.Name)
                    End If
                Next
                ' The array set is closed once its values have been copied into objSW.
                objRSet.CloseArraySet()
            Else
                Throw New Data.DataException("Validation Data Access Error - UpdateInvoiceItem")
            End If

            'Get Original Qty and Total Price
            Dim objNewField4 As New ScreenWizard.SWField
            ' The stored quantity, total and tax are copied into the Dbl_ helper fields before any
            ' edit, so they keep the stored values. Price and weight are added as helpers too, and
            ' all of these reach ValidateOrdersDetail together with the edited fields.
            objNewField4.Name = "Dbl_OldQtyOrdered"
            objNewField4.Value = objSW.DefField("QtyOrdered").Value
            objNewField4.FieldType = "15"
            objSW.Fields.Add(objNewField4, objNewField4.Name)
            Dim objNewField5 As New ScreenWizard.SWField
            objNewField5.Name = "Dbl_OldTotalPrice"
            objNewField5.Value = objSW.DefField("TotalPrice").Value
            objNewField5.FieldType = "15"
            objSW.Fields.Add(objNewField5, objNewField5.Name)
            Dim objNewField6 As New ScreenWizard.SWField
            objNewField6.Name = "Dbl_OldTaxAmount"
            objNewField6.Value = objSW.DefField("TaxAmount").Value
            objNewField6.FieldType = "15"
            objSW.Fields.Add(objNewField6, objNewField6.Name)

            Dim objNewField7 As New ScreenWizard.SWField
            objNewField7.Name = "Dbl_ProductPrice"
            objNewField7.Value = ProdPrice
            objNewField7.FieldType = "15"
            objSW.Fields.Add(objNewField7, objNewField7.Name)

            Dim objNewField8 As New ScreenWizard.SWField
            objNewField8.Name = "Dbl_Weight"
            objNewField8.Value = ProdWeight
            objNewField8.FieldType = "14"
            objSW.Fields.Add(objNewField8, objNewField8.Name)

            ' The comparison uses string forms. For example, a stored "3" with empty input gives
            ' intSequence 0, so "3" differs from "0" and PrintSequence is set to an empty string.
            If Not objSW.DefField("PrintSequence").Value.ToString.Equals(intSequence.ToString) Then
                If intSequence = 0 Then
                    objSW.DefField("PrintSequence").Value = String.Empty
                    objSW.DefField("PrintSequence").Changed = True
                Else
                    objSW.DefField("PrintSequence").Value = intSequence
                    objSW.DefField("PrintSequence").Changed = True
                End If
            End If

            If Not objSW.DefField("Description").Value.ToString.Equals(description) Then
                objSW.DefField("Description").Value = description
                objSW.DefField("Description").Changed = True
            End If

            ' Equals on the boxed stored value matches only a Double of the same value, so a
            ' quantity stored as another numeric type counts as changed and is rewritten. A
            ' quantity of 0, including empty input, clears the field.
            If Not objSW.DefField("QTYOrdered").Value.Equals(dblQuantity) Then
                If dblQuantity = 0 Then
                    objSW.DefField("QTYOrdered").Value = String.Empty
                    objSW.DefField("QTYOrdered").Changed = True
                Else
                    objSW.DefField("QTYOrdered").Value = dblQuantity
                    objSW.DefField("QTYOrdered").Changed = True
                End If
            End If

            ' A unit price changes only when the caller is an employee, the input is not empty,
            ' the value differs from the stored one, and its Utility.NC result is above zero.
            ' Otherwise the stored price stays as it is.
            If objSystem.objSecurity.IsEmployee AndAlso String.IsNullOrEmpty(unitPrice) = False AndAlso Not objSW.DefField("UnitPrice").Value.Equals(dblUnitPrice) AndAlso Utility.NC(dblUnitPrice) > 0 Then
                objSW.DefField("UnitPrice").Value = dblUnitPrice
                objSW.DefField("UnitPrice").Changed = True
            End If

            ' Discount is also restricted to employees. Empty input leaves it untouched, while an
            ' explicit 0 clears it to an empty string.
            If objSystem.objSecurity.IsEmployee AndAlso String.IsNullOrEmpty(discount) = False AndAlso Not objSW.DefField("DiscountRate").Value.Equals(dblDiscount) Then
                If dblDiscount = 0 Then
                    objSW.DefField("DiscountRate").Value = String.Empty
                    objSW.DefField("DiscountRate").Changed = True
                Else
                    objSW.DefField("DiscountRate").Value = dblDiscount
                    objSW.DefField("DiscountRate").Changed = True
                End If
            End If

            ' Text fields are replaced whenever their string forms differ, so empty input clears
            ' them.
            If Not objSW.DefField("UnitofMeasure").Value.ToString.Equals(unitMeasure) Then
                objSW.DefField("UnitofMeasure").Value = unitMeasure
                objSW.DefField("UnitofMeasure").Changed = True
            End If

            If Not objSW.DefField("Remarks").Value.ToString.Equals(remarks) Then
                objSW.DefField("Remarks").Value = remarks
                objSW.DefField("Remarks").Changed = True
            End If

            If Not objSW.DefField("ClassCode").Value.ToString.Equals(classCode) Then
                objSW.DefField("ClassCode").Value = classCode
                objSW.DefField("ClassCode").Changed = True
            End If

            If Not objSW.DefField("ProductLocation").Value.ToString.Equals(location) Then
                objSW.DefField("ProductLocation").Value = location
                objSW.DefField("ProductLocation").Changed = True
            End If

            ' Taxable is always written as "Y" or "N" and marked changed, whatever its stored
            ' value.
            If taxable = True Then
                objSW.DefField("Taxable").Value = "Y"
            Else
                objSW.DefField("Taxable").Value = "N"
            End If
            objSW.DefField("Taxable").Changed = True

            Dim strUserName As String = String.Empty
            Dim strPassword As String = String.Empty
            Dim strEncryptedUsername As String = String.Empty
            ' get decrypted username of who's logged in
            SecurityHTML.UnFormatUserString(userString, strUserName, strPassword, strEncryptedUsername)

            ' Now gives the server's local time.
            objSW.DefField("UpdatedOn").Value = Now
            objSW.DefField("UpdatedOn").Changed = True
            objSW.DefField("UpdatedBy").Value = Trim(strUserName)
            objSW.DefField("UpdatedBy").Changed = True

            Dim blnRecordSaved As Boolean

            ' Validation sees the full field set, helpers included. When it fails, the reason is
            ' read from objSystem.m_strErrors below.
            Dim blnValidated As Boolean = Lib_SW_Results.ValidateOrdersDetail( _
                objSystem, _
                True, _
                String.Empty, _
                objSW, _
                String.Empty)

            'Remove dbl_Original Qtys, Total Price and Tax
            objSW.Fields.Remove("Dbl_OldQtyOrdered")
            ' The helper fields are removed after validation, so the set passed to
            ' ResultsMobileUpdate holds only the line's own columns.
            objSW.Fields.Remove("Dbl_OldTotalPrice")
            objSW.Fields.Remove("Dbl_OldTaxAmount")
            objSW.Fields.Remove("Dbl_ProductPrice")
            objSW.Fields.Remove("Dbl_Weight")

            If blnValidated = True Then
                ' Saving takes two steps. ResultsMobileUpdate writes the line, and its result
                ' decides success. Str_TrackQty is then added, and SaveOrdersDetail runs in "EDIT"
                ' mode; its result is not examined.
                blnRecordSaved = ResultsCommon.ResultsMobileUpdate(objSystem, objSW, TblNum.OrdersDetail)

                ''Save Track_Qty_on hand
                Dim objNewField3 As New ScreenWizard.SWField
                objNewField3.Name = "Str_TrackQty"
                objNewField3.Value = strTrackQty
                objNewField3.FieldType = "18"
                objSW.Fields.Add(objNewField3, objNewField3.Name)

                Lib_SW_Results.SaveOrdersDetail(objSystem, objSW, "EDIT")
            Else
                Throw New ArgumentException("Validation Error - " & objSystem.m_strErrors)
            End If

            ' SaveOrdersDetail has already run by this point, even when blnRecordSaved is False.
            If blnRecordSaved = True Then
                Return ("Invoice Item successfully updated.")
            Else
                Throw New Data.DataException("Failed To Update Invoice Item")
            End If

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            ' Validation failures and save failures both reach the caller through this wrapper,
            ' prefixed with "Failed to Update Invoice Item.".
            Throw New Exception("Failed to Update Invoice Item.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The method returns True or throws; it never returns False.
    ''' </summary>
    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    Public Shared Function DeleteInvoiceItem(ByVal userString As String, ByVal invoiceItemID As Integer) As Boolean
        Dim objSystem As New clsSystem
        Dim strError As String = String.Empty

        ' check the system set okay, then verify security
        If ResultsCommon.SetSysMobile(userString, objSystem, strError) = False Or objSystem.objSecurity Is Nothing Then
            Throw New System.UnauthorizedAccessException(strError)
        End If

        Try
            Dim blnSuccess As Boolean = True
            ' blnSuccess starts as True, so the row is deleted unless SWJustBeforeDelete sets it
            ' to False. In that case the hook's message in m_strErrors becomes the exception text.
            Lib_SW_Results.SWJustBeforeDelete(objSystem, TblNum.OrdersDetail, "OrdersDetailID", CStr(invoiceItemID), blnSuccess)

            If blnSuccess Then
                Dim strSqlDelete As String = "DELETE FROM Results_OrdersDetail WHERE OrdersDetailID = " & invoiceItemID
                ' True is returned once ExecuteSQL completes without throwing; its return value is
                ' not examined.
                objSystem.objCommonDB.ExecuteSQL(strSqlDelete)
            Else
                Throw New Data.DataException(objSystem.m_strErrors)
            End If

            Return True

        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            ' Failures from both the hook and the delete are logged and rethrown here with the
            ' "Failed To Delete Item." prefix.
            Throw New Exception("Failed To Delete Item.  " & ex.Message)
        End Try
    End Function
End Class
