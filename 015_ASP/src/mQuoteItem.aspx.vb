' Serves a mobile page's script calls for reading, editing and deleting one quote detail line.
' Each shared web method passes the caller's user string to SetSysMobile to fill a fresh clsSystem
' for that call alone, and refuses the call with UnauthorizedAccessException when that fails or
' leaves no security object. Reads return the line and the class lookup as DataSet XML. Updates
' load the stored row into an objSW field collection, overlay the posted values, validate and then
' save, while deletes run a pre-delete check before issuing the DELETE. Errors inside each method
' are written to ErrorLog and rethrown with a method-specific message prefix.
Imports System.Data
Imports System.Text
Imports System.Web
Imports CommonSystem
Imports CommonDBLayer
Imports System.Web.Script.Services
Imports System.Web.Services
Imports ScreenWizard

    <ScriptService()>
    Partial Public Class Mobile_mQuoteItem
	Inherits System.Web.UI.Page
        Implements System.Web.SessionState.IRequiresSessionState


#Region "Properties Exposing Standard Global Objects"
        'These properties expose shortcut access to our standard global objects
        'This makes the code in this module cleaner, especially since we don't
        'need to write Global.appname, we can simply write appname, and we let
        'Intellisense remind us what's available.
        '
        ' --  To dimension a specific profile object class instead of
        ' --  the base class, update the class dimensioned in both the
        ' --  property declaration and the internal private variable
        ' --  declaration used in the return statement.

        Protected Shadows ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
            Get
                ' Shadows the page's Profile so callers get the context profile typed as
                ' DefaultProfile without casting it at each use.
                Return Context.Profile
            End Get
        End Property

        Protected Shadows ReadOnly Property ApplicationInstance() As ASP.global_asax
            Get
                ' Returns HttpApplication where the property declares the site's global class, so
                ' this relies on an implicit narrowing conversion that compiles only with Option
                ' Strict off.
                Return Context.ApplicationInstance
            End Get
        End Property

#End Region

    ''' <summary>
    ''' Returns an XML string holding two tables: the requested detail row joined to its product,
    ''' and the full class lookup list.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    Public Shared Function GetQuoteItemDetails(userString As String, quoteItemID As Integer) As String
        Dim strResults As String
        Dim objSystem As New clsSystem
        Dim strSecurityError As String = String.Empty

        ' Either a failed SetSysMobile or a missing security object rejects the call, carrying
        ' whatever message SetSysMobile left in strSecurityError.
        If SetSysMobile(userString, objSystem, strSecurityError) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strSecurityError)
        Else
            Try
                Dim strJsonError As String = String.Empty
                Dim strSQL As New StringBuilder
                ' IsEmployee is embedded as a literal column, so the row itself carries the
                ' Boolean's text form, "True" or "False", alongside the data.
                strSQL.Append(" SELECT '" & objSystem.objSecurity.IsEmployee & "' as IsEmployee, Results_QuotesDetail.ProductCode, Results_QuotesDetail.PrintSequence, Results_QuotesDetail.Description ")
                strSQL.Append(", Results_QuotesDetail.QTYOrdered, Results_QuotesDetail.ClassCode as DetailClassCode, Results_QuotesDetail.Remarks ")
                strSQL.Append(", Results_QuotesDetail.UnitofMeasure, Results_QuotesDetail.TotalWeight,Results_QuotesDetail.Taxable ")
                ' Pricing columns are selected only for employees, so a non-employee result has no
                ' price columns at all rather than empty ones.
                If objSystem.objSecurity.IsEmployee Then
                    strSQL.Append(", Results_QuotesDetail.DiscountRate, Results_QuotesDetail.UnitPrice, Results_QuotesDetail.TaxAmount, Results_QuotesDetail.TotalPrice, Results_Products.Price ")
                End If

                strSQL.Append(" FROM Results_QuotesDetail ")
                strSQL.Append(" Inner Join Results_Products On Results_Products.ProductCode = Results_QuotesDetail.ProductCode ")
                strSQL.Append(" WHERE QuotesDetailID = " & quoteItemID)
                ' A second SELECT in the same batch adds a second table to the DataSet; it lists
                ' every class, whatever the item.
                strSQL.Append(" SELECT ClassCode, ClassDescription From Lookup_Class ")

                Dim objDS As New DataSet
                If objSystem.objCommonDB.OpenDataSet(strSQL.ToString, objDS, "Data") Then
                    ' Despite its name, strJsonError receives the XML of every table in the
                    ' DataSet, matching the Xml response format declared on this method.
                    strJsonError = objDS.GetXml
                Else
                    ' A failed open becomes a DataException, which the Catch below logs and wraps
                    ' in a new message.
                    Throw New DataException("No Records - GetFormData")
                End If

                strResults = strJsonError

            Catch ex As Exception
                ' Only the log keeps the original stack trace; the rethrown Exception carries just
                ' the original message text.
                ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
                Throw New Exception("Failed to GetFormData.  " & ex.Message)
            End Try
        End If

        Return strResults
    End Function

    ''' <summary>
    ''' Numeric inputs arrive as strings that are URL-decoded and trimmed before parsing; an empty
    ''' string leaves its parsed variable at 0, which later clears the stored value. Returns a
    ''' confirmation message on success.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function UpdateQuoteItem(userString As String, quoteItemID As Integer, sequence As String, description As String, quantity As String, discount As String, unitMeasure As String, unitPrice As String, taxable As Boolean, remarks As String) As String
        Dim strResults As String
        Dim objSystem As New clsSystem
        Dim strSecurityError As String = String.Empty
        Dim intSequence As Integer
        Dim decQuantity As Double
        Dim decDiscount As Double
        Dim decUnitPrice As Double

        If SetSysMobile(userString, objSystem, strSecurityError) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strSecurityError)
        Else
            sequence = HttpUtility.UrlDecode(sequence).Trim
            description = HttpUtility.UrlDecode(description).Trim
            quantity = HttpUtility.UrlDecode(quantity).Trim
            discount = HttpUtility.UrlDecode(discount).Trim
            unitMeasure = HttpUtility.UrlDecode(unitMeasure).Trim
            ' Dollar signs are stripped so that a posted "$12.50" parses to 12.5.
            unitPrice = HttpUtility.UrlDecode(unitPrice).Trim.Replace("$", "")
            remarks = HttpUtility.UrlDecode(remarks).Trim

            ' Validation failures here happen before the Try, so they reach the caller unlogged
            ' and without the "Failed to Update" prefix. Parsing uses the server's current
            ' culture.
            If Not String.IsNullOrEmpty(sequence) AndAlso Not (Int32.TryParse(sequence, intSequence)) Then
                Throw New ArgumentException("Invalid Sequence - it must be a numeric value.")
            End If

            If Not String.IsNullOrEmpty(quantity) AndAlso Not (Double.TryParse(quantity, decQuantity)) Then
                Throw New ArgumentException("Invalid Quantity - it must be a numeric value.")
            End If

            If Not String.IsNullOrEmpty(discount) AndAlso Not (Double.TryParse(discount, decDiscount)) Then
                Throw New ArgumentException("Invalid Discount - it must be a numeric value.")
            End If

            If Not String.IsNullOrEmpty(unitPrice) AndAlso Not (Double.TryParse(unitPrice, decUnitPrice)) Then
                Throw New ArgumentException("Invalid Unit Price - it must be a numeric value.")
            End If

            Try

                Dim objSW As New clsSW
                'get data settings
                Dim objASet As New Arrayset
                Dim iArrayLoop As Integer = 0
                Dim iNumofFields As Integer = 0
                Dim strSQL As New StringBuilder
                Dim decWeight As Double = 0
                Dim decPrice As Double = 0
                Dim objField As SWField
                Dim strUser As String
                Dim strCompID As String
                Dim strUserTZ As String

                ' Loads the stored detail row together with the product's current Price and
                ' Weight.
                strSQL.Append("SELECT QD.*, P.Price, P.Weight ")
                strSQL.Append("FROM Results_QuotesDetail QD ")
                strSQL.Append("Inner Join Results_Products P on QD.ProductCode = P.ProductCode ")
                strSQL.Append("WHERE QuotesDetailID = " & quoteItemID)

                If objSystem.objCommonDB.OpenArraySet(strSQL.ToString, objASet) = False Then
                    Throw New DataException("Validation Data Access Error - UpdateQuoteItem")
                Else
                    ' A successful open that still yields no ArraySet is treated as the same data
                    ' access error.
                    If Not IsNothing(objASet) Then
                        iNumofFields = objASet.Fields.Count
                        ' Fields are indexed from 1. Price and Weight go into locals, and every
                        ' other column is copied into objSW.Fields keyed by its column name.
                        For iArrayLoop = 1 To iNumofFields
                            If objASet.Fields(iArrayLoop).Name.ToString = "Price" Then
                                decPrice = CType(objASet.Fields(iArrayLoop).Value, Double)
                            ElseIf objASet.Fields(iArrayLoop).Name.ToString = "Weight" Then
                                decWeight = CType(objASet.Fields(iArrayLoop).Value, Double)
                            Else
                                objField = New SWField
                                objField.Name = objASet.Fields(iArrayLoop).Name
                                objField.Value = objASet.Fields(iArrayLoop).Value
                                objField.FieldType = objASet.Fields(iArrayLoop).FType
                                objSW.Fields.Add(objField, objField.Name)
                            End If
                        Next

                        'Clear Out & Close ArraySet
                        objASet.CloseArraySet()

                    Else
                        Throw New DataException("Validation Data Access Error - UpdateQuoteItem")
                    End If
                End If

                'Add additional fields not part of the transaction which will be used for for validation.
                objField = New SWField
                ' Product price and weight are added as extra fields only so validation can see
                ' them; they are removed again before the update and save.
                objField.Name = "Dbl_ProductPrice"
                objField.Value = decPrice
                objField.FieldType = "15"
                objSW.Fields.Add(objField, objField.Name)

                objField = New SWField
                objField.Name = "Dbl_Weight"
                objField.Value = decWeight
                objField.FieldType = "14"
                objSW.Fields.Add(objField, objField.Name)


                'Update the required fields from the web page provided.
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

                ' Equals on the stored object is type-sensitive: unless the stored value is a
                ' Double, it never equals decQuantity, so the field is rewritten. A quantity of 0,
                ' from blank input or a posted zero, clears the field.
                If Not objSW.DefField("QTYOrdered").Value.Equals(decQuantity) Then
                    If decQuantity = 0 Then
                        objSW.DefField("QTYOrdered").Value = String.Empty
                        objSW.DefField("QTYOrdered").Changed = True
                    Else
                        objSW.DefField("QTYOrdered").Value = decQuantity
                        objSW.DefField("QTYOrdered").Changed = True
                    End If
                End If

                ' Only employees who posted a price can change it. A price for which NC gives zero
                ' or less leaves the stored price untouched rather than clearing it.
                If objSystem.objSecurity.IsEmployee AndAlso Not String.IsNullOrEmpty(unitPrice) Then
                    If Not objSW.DefField("UnitPrice").Value.Equals(decUnitPrice) Then
                        If NC(decUnitPrice) > 0.0 Then
                            objSW.DefField("UnitPrice").Value = decUnitPrice
                            objSW.DefField("UnitPrice").Changed = True
                        End If
                    End If
                End If
                If objSystem.objSecurity.IsEmployee AndAlso Not String.IsNullOrEmpty(discount) Then
                    If Not objSW.DefField("DiscountRate").Value.Equals(decDiscount) Then
                        ' Unlike unit price, a zero discount, or one posted as "0", clears the
                        ' stored rate.
                        If decDiscount = 0 Then
                            objSW.DefField("DiscountRate").Value = String.Empty
                            objSW.DefField("DiscountRate").Changed = True
                        Else
                            objSW.DefField("DiscountRate").Value = decDiscount
                            objSW.DefField("DiscountRate").Changed = True
                        End If
                    End If
                End If
                If Not objSW.DefField("UnitofMeasure").Value.ToString.Equals(unitMeasure) Then
                    objSW.DefField("UnitofMeasure").Value = unitMeasure
                    objSW.DefField("UnitofMeasure").Changed = True
                End If
                If Not objSW.DefField("Remarks").Value.ToString.Equals(remarks) Then
                    objSW.DefField("Remarks").Value = remarks
                    objSW.DefField("Remarks").Changed = True
                End If
                ' Taxable is written and marked changed on every call, as "Y" or "N", whatever its
                ' stored value.
                If taxable Then
                    objSW.DefField("Taxable").Value = "Y"
                Else
                    objSW.DefField("Taxable").Value = "N"
                End If
                objSW.DefField("Taxable").Changed = True

                strUser = String.Empty
                strCompID = String.Empty
                strUserTZ = String.Empty
                ' Fills strUser and two other outputs from the user string; only strUser is used
                ' below.
                UnFormatUserString(userString, strUser, strCompID, strUserTZ)

                ' The stamp is the web server's local time from Now, not a time converted to the
                ' user's zone.
                objSW.DefField("UpdatedOn").Value = Now()
                objSW.DefField("UpdatedOn").Changed = True
                objSW.DefField("UpdatedBy").Value = Trim(strUser)
                objSW.DefField("UpdatedBy").Changed = True

                'Make sure that we can save the record.
                Dim blnReturn As Boolean = ValidateQuotesDetail(objSystem, True, String.Empty, objSW, String.Empty, 108)

                ' The helper fields are removed so that ResultsMobileUpdate and SaveQuotesDetail
                ' receive only the row's own columns.
                objSW.Fields.Remove("Dbl_ProductPrice")
                objSW.Fields.Remove("Dbl_Weight")

                If blnReturn Then
                    ' The reported outcome rests on ResultsMobileUpdate alone; SaveQuotesDetail
                    ' runs afterwards whatever that returned, and its own result is not examined.
                    blnReturn = ResultsMobileUpdate(objSystem, objSW, 108)

                    SaveQuotesDetail(objSystem, objSW, String.Empty, True)
                Else
                    ' m_strErrors holds the messages from validation; this exception is inside the
                    ' Try, so it is logged and wrapped like any other failure.
                    Throw New ArgumentException("Validation Error - " & objSystem.m_strErrors)
                End If

                If blnReturn Then
                    strResults = "Quote Item successfully updated."
                Else
                    Throw New DataException("Failed To Update Quote Item")
                End If
            Catch ex As Exception
                ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
                Throw New Exception("Failed to Update Quote Item.  " & ex.Message)
            End Try
        End If

        Return strResults
    End Function

    ''' <summary>
    ''' Returns True on success. Every failure surfaces as an exception, so False is never returned.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)>
    Public Shared Function DeleteQuoteItem(userString As String, quoteItemID As Integer) As Boolean
        Dim blnReturn As Boolean
        Dim objSystem As New clsSystem
        Dim strSecurityError As String = String.Empty

        If SetSysMobile(userString, objSystem, strSecurityError) = False Or objSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strSecurityError)
        Else
            Try
                Dim blnValidated As Boolean = True
                ' blnValidated starts True, so the delete proceeds unless SWJustBeforeDelete
                ' clears it; the key value is passed as text.
                SWJustBeforeDelete(objSystem, 108, "QuotesDetailID", CStr(quoteItemID), blnValidated)

                If blnValidated Then
                    Dim strSQL As String = "DELETE FROM Results_QuotesDetail WHERE QuotesDetailID = " & quoteItemID
                    ' ExecuteSQL's result is not checked, so blnReturn becomes True whenever no
                    ' exception is raised.
                    objSystem.objCommonDB.ExecuteSQL(strSQL)
                Else
                    Throw New DataException(objSystem.m_strErrors)
                End If

                blnReturn = True
            Catch ex As Exception
                ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString)
                ' As in the other methods, the original exception is logged and only its message
                ' is carried into the rethrown one.
                Throw New Exception("Failed To Delete Item.  " & ex.Message)
            End Try
        End If


        Return blnReturn
    End Function

End Class
