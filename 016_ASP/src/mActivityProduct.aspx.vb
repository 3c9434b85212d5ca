' Exposes three shared web methods that mobile script clients call to read, edit and delete one
' activity product row, keyed by its ActivitiesProductsID. Each method first builds a system
' object from the caller's user string through ResultsCommon.SetSysMobile, and refuses the call
' when that fails or leaves no security object. Reads return the row and a class lookup list as
' DataSet XML. Updates load the stored row into a ScreenWizard field set, mark only the edited
' values as changed, validate with temporary helper fields, and then write through
' ResultsCommon.ResultsMobileUpdate. Failures inside each method's Try are logged and rethrown
' with a method-specific prefix.
Option Strict Off
Option Explicit
Imports System
Imports System.Web.Script.Services
Imports System.Web.Services
Imports Newtonsoft.Json
Imports System.Web
Imports System.Text

<ScriptService()>
Partial Public Class Mobile_mActivityProduct
    Inherits System.Web.UI.Page

#Region "ajax methods"

    ''' <summary>
    ''' Returns XML rather than JSON. The single batch holds two SELECTs, so the XML built from the
    ''' DataSet can carry both the product row and the Lookup_Class rows.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    Public Shared Function GetActivityProductDetails(ByVal userString As String, ByVal activitiesProductsID As Integer) As String

        Dim ReplyString As String
        Dim MySys As New CommonSystem.clsSystem
        Dim ClientScripPath As String = String.Empty

        ' Or does not short-circuit, so both checks always run. The path that SetSysMobile fills
        ' becomes the exception message. This throw sits outside the Try, so it reaches the client
        ' unlogged and unwrapped.
        If (Not ResultsCommon.SetSysMobile(userString, MySys, ClientScripPath)) Or (MySys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(ClientScripPath)
        End If

        Try

            Dim strJSONReply As String = String.Empty
            Dim strSQLstatement As New StringBuilder

            ' The Boolean is concatenated in as the literal text True or False. Each row then
            ' tells the client which column set it received.
            strSQLstatement.Append(" SELECT '" & MySys.objSecurity.IsEmployee & "' as IsEmployee, Results_ActivitiesProducts.ProductCode, Results_ActivitiesProducts.PrintSequence, Results_ActivitiesProducts.Description ")
            strSQLstatement.Append(", Results_ActivitiesProducts.QTYOrdered, Results_ActivitiesProducts.Remarks ")
            strSQLstatement.Append(", Results_ActivitiesProducts.UnitofMeasure, Results_ActivitiesProducts.TotalWeight,Results_ActivitiesProducts.Taxable ")
            ' Non-employees get no pricing columns at all, so those elements are missing from
            ' their XML rather than empty.
            If (MySys.objSecurity.IsEmployee) Then
                strSQLstatement.Append(", Results_ActivitiesProducts.DiscountRate, Results_ActivitiesProducts.UnitPrice, Results_ActivitiesProducts.TaxAmount, Results_ActivitiesProducts.TotalPrice, Results_Products.Price ")
            End If
            strSQLstatement.Append(", Results_ActivitiesProducts.POQtyOrdered, Results_ActivitiesProducts.PurchaseOrderID, Results_ActivitiesProducts.POVendorID, Results_Contacts.DisplayName as POVendorName, Results_PurchaseOrders.Remarks as PORemarks  ")
            strSQLstatement.Append(" FROM Results_ActivitiesProducts ")
            ' The inner join drops an activity product whose ProductCode has no match in
            ' Results_Products. The left joins keep rows that have no purchase order, leaving
            ' POVendorName and PORemarks null.
            strSQLstatement.Append(" Inner Join Results_Products On Results_Products.ProductCode = Results_ActivitiesProducts.ProductCode ")
            strSQLstatement.Append(" Left Outer Join Results_PurchaseOrders On Results_ActivitiesProducts.PurchaseOrderID = Results_PurchaseOrders.PurchaseOrderID ")
            strSQLstatement.Append(" Left Outer Join Results_Contacts On Results_PurchaseOrders.ContactID = Results_Contacts.ContactID ")
            strSQLstatement.Append(" WHERE ActivitiesProductsID = " & activitiesProductsID)
            ' The leading space keeps this second SELECT apart from the WHERE value in the same
            ' batch.
            strSQLstatement.Append(" SELECT ClassCode, ClassDescription From Lookup_Class ")

            Dim dsTables As New DataSet

            ' When OpenDataSet returns False, the DataException is caught below and reaches the
            ' client as "Failed to GetFormData.  No Records - GetFormData".
            If MySys.objCommonDB.OpenDataSet(strSQLstatement.ToString, dsTables, "Data") Then
                strJSONReply = dsTables.GetXml()
            Else
                Throw New DataException("No Records - GetFormData")
            End If

            ReplyString = strJSONReply

        Catch ex As Exception

            ' Only the message survives the rethrow; the original exception type is logged here
            ' but not passed on.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString(), Nothing)
            Throw New Exception("Failed to GetFormData.  " & ex.Message)

        End Try

        Return ReplyString

    End Function


    ''' <summary>
    ''' Every editable value arrives as a URL-encoded string and is decoded, trimmed and parsed
    ''' below before it touches the record. The method returns a fixed success sentence or throws.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function UpdateActivityProduct(ByVal userString As String,
                                                 ByVal activitiesProductsID As Integer,
                                                 ByVal sequence As String,
                                                 ByVal description As String,
                                                 ByVal quantity As String,
                                                 ByVal discount As String,
                                                 ByVal unitMeasure As String,
                                                 ByVal unitPrice As String,
                                                 ByVal taxable As Boolean,
                                                 ByVal remarks As String) As String

        Dim ReplyString As String
        Dim MySys As New CommonSystem.clsSystem
        Dim ClientScripPath As String = String.Empty
        If (Not ResultsCommon.SetSysMobile(userString, MySys, ClientScripPath)) Or (MySys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(ClientScripPath)
        End If


        ' ---------------------------------------------------------------------
        ' unquote all of the url arguments and trim them =================================
        ' ---------------------------------------------------------------------

        sequence = HttpUtility.UrlDecode(sequence).Trim
        description = HttpUtility.UrlDecode(description).Trim
        quantity = HttpUtility.UrlDecode(quantity).Trim
        discount = HttpUtility.UrlDecode(discount).Trim
        unitMeasure = HttpUtility.UrlDecode(unitMeasure).Trim
        ' The dollar sign is stripped so that an input such as "$12.50" parses to 12.5.
        unitPrice = HttpUtility.UrlDecode(unitPrice).Trim.Replace("$", "")
        remarks = HttpUtility.UrlDecode(remarks).Trim


        'get only the numbers out of the values if needed 
        Dim seqNum As Integer
        Dim qtyNum As Double
        Dim discountNum As Double
        Dim unitPriceNum As Double

        ' An empty input skips parsing and leaves its number at 0, so a blank sequence later
        ' clears PrintSequence and a blank quantity sets QTYOrdered to 0. These ArgumentExceptions
        ' are raised before the Try, so they are not logged.
        If Not String.IsNullOrEmpty(sequence) Then
            If (Not Integer.TryParse(sequence, seqNum)) Then
                Throw New ArgumentException("Invalid Sequence - it must be a numeric value.")
            End If
        End If

        If (Not String.IsNullOrEmpty(quantity)) Then
            If (Not Double.TryParse(quantity, qtyNum)) Then
                Throw New ArgumentException("Invalid Quantity - it must be a numeric value.")
            End If
        End If

        If (Not String.IsNullOrEmpty(discount)) Then
            If (Not Double.TryParse(discount, discountNum)) Then
                Throw New ArgumentException("Invalid Discount - it must be a numeric value.")
            End If
        End If

        If (Not String.IsNullOrEmpty(unitPrice)) Then
            If (Not Double.TryParse(unitPrice, unitPriceNum)) Then
                Throw New ArgumentException("Invalid Unit Price - it must be a numeric value.")
            End If
        End If

        Try

            'DO THE UPDATE
            Dim blnReturn As Boolean
            ' The field collection is keyed by field name, which lets DefField and Fields.Remove
            ' reach fields by name later.
            Dim MyActiviy As New ScreenWizard.clsSW
            Dim UIArrayset As New CommonDBLayer.Arrayset
            Dim blnValidateRet As Boolean
            Dim lngIndex As Integer = 0
            Dim lngFieldCount As Integer = 0
            Dim f As ScreenWizard.SWField
            Dim strSQLstatement As New StringBuilder
            Dim dblProdPrice As Double = 0
            Dim dblProdWeight As Double = 0

            strSQLstatement.Append("SELECT AP.*, P.Price, P.Weight ")
            strSQLstatement.Append("FROM Results_ActivitiesProducts AP ")
            strSQLstatement.Append("Inner Join Results_Products P on AP.ProductCode = P.ProductCode ")
            strSQLstatement.Append("WHERE ActivitiesProductsID = " & activitiesProductsID)

            ' The join adds the catalog Price and Weight to the stored row. The loop indexes
            ' fields from 1 to Count.
            If MySys.objCommonDB.OpenArraySet(strSQLstatement.ToString, UIArrayset) = True Then
                If Not IsNothing(UIArrayset) Then
                    lngFieldCount = UIArrayset.Fields.Count

                    ' put the fields into the object
                    For lngIndex = 1 To lngFieldCount
                        ' Price and Weight are held in locals instead of becoming fields, so they
                        ' never join the set written back. Every other column becomes a field.
                        If String.Equals(UIArrayset.Fields(lngIndex).Name.ToString, "Price") Then
                            dblProdPrice = UIArrayset.Fields(lngIndex).Value
                        ElseIf String.Equals(UIArrayset.Fields(lngIndex).Name.ToString, "Weight") Then
                            dblProdWeight = UIArrayset.Fields(lngIndex).Value
                        Else
                            f = New ScreenWizard.SWField
                            f.Name = UIArrayset.Fields(lngIndex).Name
                            f.Value = UIArrayset.Fields(lngIndex).Value
                            f.FieldType = UIArrayset.Fields(lngIndex).FType
                            MyActiviy.Fields.Add(f, f.Name)
                        End If
                    Next

                    UIArrayset.CloseArraySet()
                Else
                    Throw New DataException("Validation Data Access Error - UpdateActivityProduct")
                End If
            Else
                Throw New DataException("Validation Data Access Error - UpdateActivityProduct")
            End If

            ' stuff temporary fields to the ScreenWizard
            f = New ScreenWizard.SWField
            ' The temporary fields exist only for ValidateOrdersDetail and are removed right after
            ' it. Their type codes are passed exactly as given.
            f.Name = "Dbl_ProductPrice"
            f.Value = dblProdPrice
            f.FieldType = "15"
            MyActiviy.Fields.Add(f, f.Name)

            f = New ScreenWizard.SWField
            f.Name = "Dbl_Weight"
            f.Value = dblProdWeight
            f.FieldType = "14"
            MyActiviy.Fields.Add(f, f.Name)

            ' The comparison is on strings. A stored "3" with input 3 stays unchanged. A stored
            ' empty value with a blank input compares "" with "0", so the field is rewritten as
            ' empty and still marked changed.
            If MyActiviy.DefField("PrintSequence").Value.ToString.Equals(seqNum.ToString) = False Then
                If seqNum = 0 Then
                    MyActiviy.DefField("PrintSequence").Value = String.Empty
                    MyActiviy.DefField("PrintSequence").Changed = True
                Else
                    MyActiviy.DefField("PrintSequence").Value = seqNum
                    MyActiviy.DefField("PrintSequence").Changed = True
                End If
            End If

            If MyActiviy.DefField("Description").Value.ToString.Equals(description) = False Then
                MyActiviy.DefField("Description").Value = description
                MyActiviy.DefField("Description").Changed = True
            End If

            ' Equals compares the boxed stored value with a Double. A value stored as another
            ' numeric type never equals it, so the field is marked changed even when the number is
            ' the same.
            If MyActiviy.DefField("QTYOrdered").Value.Equals(qtyNum) = False Then
                MyActiviy.DefField("QTYOrdered").Value = qtyNum
                MyActiviy.DefField("QTYOrdered").Changed = True
            End If

            ' Unit price is applied only for employees, only when a value was supplied and differs
            ' from the stored one, and only when it is above zero. An input of 0 leaves the stored
            ' price as it was.
            If MySys.objSecurity.IsEmployee AndAlso Not String.IsNullOrEmpty(unitPrice) AndAlso MyActiviy.DefField("UnitPrice").Value.Equals(unitPriceNum) = False AndAlso Utility.NC(unitPriceNum) > 0 Then
                MyActiviy.DefField("UnitPrice").Value = unitPriceNum
                MyActiviy.DefField("UnitPrice").Changed = True
            End If

            ' A discount of 0 clears the stored rate to an empty string instead of writing zero.
            ' For example, "0" yields DiscountRate "" when a rate was stored.
            If MySys.objSecurity.IsEmployee AndAlso (Not String.IsNullOrEmpty(discount)) AndAlso MyActiviy.DefField("DiscountRate").Value.Equals(discountNum) = False Then
                If discountNum = 0 Then
                    MyActiviy.DefField("DiscountRate").Value = String.Empty
                    MyActiviy.DefField("DiscountRate").Changed = True
                Else
                    MyActiviy.DefField("DiscountRate").Value = discountNum
                    MyActiviy.DefField("DiscountRate").Changed = True
                End If
            End If

            If MyActiviy.DefField("UnitofMeasure").Value.ToString.Equals(unitMeasure) = False Then
                MyActiviy.DefField("UnitofMeasure").Value = unitMeasure
                MyActiviy.DefField("UnitofMeasure").Changed = True
            End If

            If MyActiviy.DefField("Remarks").Value.ToString.Equals(remarks) = False Then
                MyActiviy.DefField("Remarks").Value = remarks
                MyActiviy.DefField("Remarks").Changed = True
            End If

            'Will there ever be no selection?
            If taxable Then
                MyActiviy.DefField("Taxable").Value = "Y"
            Else
                MyActiviy.DefField("Taxable").Value = "N"
            End If
            ' Taxable is marked changed on every call, whatever its stored value, so it is always
            ' written.
            MyActiviy.DefField("Taxable").Changed = True

            'get the mobiles user
            Dim strMobileUser As String = String.Empty
            Dim strMobileApplication As String = String.Empty
            Dim strMobileAccessKey As String = String.Empty
            ' The user string is split into user, application and access key; only the user name
            ' is used, as UpdatedBy.
            SecurityHTML.UnFormatUserString(userString, strMobileUser, strMobileApplication, strMobileAccessKey)

            ' UpdatedOn takes the server's local time.
            MyActiviy.DefField("UpdatedOn").Value = Now()
            MyActiviy.DefField("UpdatedOn").Changed = True
            MyActiviy.DefField("UpdatedBy").Value = Trim(strMobileUser)
            MyActiviy.DefField("UpdatedBy").Changed = True

            ' stuff the original values to the ScreenWizard
            f = New ScreenWizard.SWField
            ' TotalPrice and TaxAmount are not edited by this method, so these copies still hold
            ' the stored values the validator can compare against.
            f.Name = "Dbl_OldTotalPrice"
            f.Value = MyActiviy.DefField("TotalPrice").Value
            f.FieldType = "15"
            MyActiviy.Fields.Add(f, f.Name)

            f = New ScreenWizard.SWField
            f.Name = "Dbl_OldTaxAmount"
            f.Value = MyActiviy.DefField("TaxAmount").Value
            f.FieldType = "14"
            MyActiviy.Fields.Add(f, f.Name)

            ' A False result leaves the validation messages in MySys.m_strErrors, which become the
            ' ArgumentException text. The four temporary fields are removed before the write,
            ' whichever way validation went, so they are never persisted.
            blnValidateRet = Lib_SW_Results.ValidateOrdersDetail(MySys, True, String.Empty, MyActiviy, String.Empty)
            MyActiviy.Fields.Remove("Dbl_ProductPrice")
            MyActiviy.Fields.Remove("Dbl_Weight")
            MyActiviy.Fields.Remove("Dbl_OldTotalPrice")
            MyActiviy.Fields.Remove("Dbl_OldTaxAmount")

            If blnValidateRet Then
                ' The code 137 is passed through as given. Only fields flagged Changed above
                ' differ from the stored row.
                blnReturn = ResultsCommon.ResultsMobileUpdate(MySys, MyActiviy, 137)     'write this just to update
            Else
                Throw New ArgumentException("Validation Error - " & MySys.m_strErrors)
            End If

            ' make sure blnReturn is true
            If blnReturn Then
                ' A False result from the update becomes a DataException, which the Catch logs and
                ' wraps with the "Failed to Update" prefix.
                ReplyString = "Activity Product successfully updated."
            Else
                Throw New DataException("Failed To Update Activity Product")
            End If

        Catch ex As Exception

            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString(), Nothing)
            Throw New Exception("Failed to Update Activity Product.  " & ex.Message)

        End Try

        Return ReplyString

    End Function

    ''' <summary>
    ''' Returns True or throws; it never returns False to the client.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function DeleteActivityProduct(ByVal userString As String, ByVal activitiesProductsID As Integer) As Boolean

        Dim blnSuccess As Boolean
        Dim MySys As New CommonSystem.clsSystem
        Dim ClientScripPath As String = String.Empty

        ' The same authorization gate as the other methods, also outside the Try.
        If (Not ResultsCommon.SetSysMobile(userString, MySys, ClientScripPath)) Or (MySys.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(ClientScripPath)
        End If

        Try
            Dim blnIsValid As Boolean = True
            Dim strSQLstatement As String

            If blnIsValid Then
                ' The row is removed directly by its ID, without loading or validating it first.
                strSQLstatement = "DELETE FROM Results_ActivitiesProducts WHERE ActivitiesProductsID = " & activitiesProductsID
                MySys.objCommonDB.ExecuteSQL(strSQLstatement)
            Else
                Throw New DataException(MySys.m_strErrors)
            End If

            ' Success is set whenever ExecuteSQL returns without throwing, including when no row
            ' had that ID.
            blnSuccess = True

        Catch ex As Exception

            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString(), Nothing)
            ' Database errors reach the client with the "Failed To Delete Item." prefix and the
            ' original message.
            Throw New Exception("Failed To Delete Item.  " & ex.Message)

        End Try

        Return blnSuccess

    End Function

#End Region

End Class
