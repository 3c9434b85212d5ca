' Searches invoices for a mobile client and returns the matches as XML from a script-callable web
' method. The caller's user string is first turned into a system object that carries security and
' database access. The optional filters are then validated, built into WHERE clauses, and combined
' with the record restrictions from that security layer. A count query runs first. Only when it
' finds rows does a second query fetch rows, up to a configured maximum, which are serialized from
' a DataSet and tagged with the total count and the limit.
Imports System.Configuration
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Xml
Imports CommonSystem
Imports CommonDBLayer
Imports ScreenWizard

''' <summary>
''' ScriptService lets client script call the shared method, and ResponseFormat Xml makes the
''' returned string go out as XML rather than JSON.
''' </summary>
<ScriptService()> _
Public Class Mobile_mInvoiceSearch
    Inherits System.Web.UI.Page

    <WebMethod(), ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function GetInvoiceSearchResults(userString As String, invoiceID As String, contactID As String, afterDate As String, beforeDate As String, contactName As String, billtoName As String) As String
        Dim primarySystem As New clsSystem()
        Dim errMsg As String = String.Empty
        ' Rejects the caller when setup returns False or leaves no security object; Or evaluates
        ' both sides, and errMsg carries whatever SetSysMobile reported.
        If (Not SetSysMobile(userString, primarySystem, errMsg) Or primarySystem.objSecurity Is Nothing) Then
            Throw New UnauthorizedAccessException(errMsg)
        End If

        'validations
        If Not String.IsNullOrEmpty(invoiceID) Then
            ' IDs are decoded and trimmed before the numeric check because they are later appended
            ' to the SQL without quotes; for example "%2042" decodes to " 42" and trims to "42".
            invoiceID = HttpUtility.UrlDecode(invoiceID).Trim()
            If Not IsNumeric(invoiceID) Then
                Throw New ArgumentException("Invoice ID must be numeric")
            End If
        End If
        If Not String.IsNullOrEmpty(contactID) Then
            contactID = HttpUtility.UrlDecode(contactID).Trim()
            If Not IsNumeric(contactID) Then
                Throw New ArgumentException("Contact ID must be numeric")
            End If
        End If
        ' Dates are checked with IsDate but not decoded or trimmed, and are later placed inside
        ' single quotes exactly as given.
        If Not String.IsNullOrEmpty(afterDate) Then
            If Not IsDate(afterDate) Then
                Throw New ArgumentException("Invoice After Date is not a valid date")
            End If
        End If
        If Not String.IsNullOrEmpty(beforeDate) Then
            If Not IsDate(beforeDate) Then
                Throw New ArgumentException("Invoice Before Date  is not a valid date")
            End If
        End If

        Try
            Dim retXml As String = String.Empty
            Dim fromStr As String = " FROM Results_Orders LEFT JOIN  Results_Contacts  ON  Results_Orders.ContactID =  Results_Contacts.ContactID "
            fromStr = fromStr + " LEFT OUTER JOIN Results_ContactAssociates ON  Results_Orders.BillToAssociateID =  Results_ContactAssociates.AssociateID "
            Dim orderStr As String = " ORDER BY Results_Contacts.DisplayName, Results_Orders.InvoiceDate DESC "
            Dim restrictionStr As String = String.Empty
            ' Starting with 1=1 lets every optional filter, and the restrictions, be appended
            ' uniformly with a leading AND.
            Dim whereStr As String = "WHERE 1=1 "

            ' Names pass through sqlEncode and go into LIKE patterns with wildcards on both sides,
            ' so they match anywhere in the stored text.
            contactName = System.Web.HttpUtility.UrlDecode(contactName)
            If Not String.IsNullOrEmpty(contactName) Then
                Dim sName As String = ""
                sName = sqlEncode(contactName)
                whereStr += " AND (Results_Contacts.DISPLAYNAME Like '%" + sName + "%' OR Results_Contacts.FULLNAME like '%" + sName + "%') "
            End If

            billtoName = System.Web.HttpUtility.UrlDecode(billtoName)
            If Not String.IsNullOrEmpty(billtoName) Then
                Dim sName As String = ""
                sName = sqlEncode(billtoName)
                ' The bill-to filter matches the associate's names only when the order has a
                ' positive BillToAssociateID, or else matches the main contact's names.
                whereStr += " AND ((Results_Orders.BillToAssociateID > 0 AND (Results_ContactAssociates.FullName Like '%" + sName + "%' Or Results_ContactAssociates.DisplayName Like '%" + sName + "%')) OR (Results_Contacts.FullName Like '%" + sName + "%' or Results_Contacts.DisplayName Like '%" + sName + "%')) "
            End If
            If Not String.IsNullOrEmpty(invoiceID) Then
                whereStr = whereStr + " And InvoiceID = " + invoiceID
            End If
            If Not String.IsNullOrEmpty(contactID) Then
                whereStr = whereStr + " And Results_Orders.ContactID = " + contactID
            End If
            If Not String.IsNullOrEmpty(afterDate) Then
                whereStr = whereStr + " And InvoiceDate > '" + afterDate + "'"
            End If
            If Not String.IsNullOrEmpty(beforeDate) Then
                whereStr = whereStr + " And InvoiceDate < '" + beforeDate + "'"
            End If
            restrictionStr = String.Empty
            ' Asks the security layer for row restrictions for the value 62; when non-empty they
            ' are ANDed on, so they can only narrow the user's filters.
            restrictionStr = SecurityHTML.GetRecordRestrictions(primarySystem, 62, "", "")
            If restrictionStr.Length > 0 Then
                whereStr = whereStr + " AND " + restrictionStr
            End If
            Dim intCurrent As Integer = 0
            Dim sqlStr As New Text.StringBuilder()
            ' The count shares the FROM and WHERE clauses with the row query, so it reports every
            ' match even when fewer rows come back.
            sqlStr.Append("SELECT Count(Results_Orders.InvoiceID) as recordCount")
            sqlStr.Append(fromStr)
            sqlStr.Append(whereStr)
            Dim arData As New Arrayset
            If (primarySystem.objCommonDB.OpenArraySet(sqlStr.ToString(), arData) AndAlso Not arData.IsEmptySet()) Then
                ' intCurrent stays 0 when the query fails or returns an empty set, which produces
                ' the NoRecords reply.
                intCurrent = CInt(arData.DefField("recordCount").Value(-1))
            End If
            If (intCurrent > 0) Then
                Dim top As Integer
                Dim sqlRows As New Text.StringBuilder()
                ' MobileMaxResults caps the rows returned; a missing or non-integer value falls
                ' back to 50, so "abc" gives 50 and "20" gives 20.
                If ConfigurationManager.AppSettings.AllKeys.Contains("MobileMaxResults") Then
                    Dim topStr As String = ConfigurationManager.AppSettings("MobileMaxResults").ToString()
                    If Not Int32.TryParse(topStr, top) Then
                        top = 50
                    End If
                Else
                    top = 50
                End If
                sqlRows.Append("SELECT TOP " & top)
                sqlRows.Append(" Results_Contacts.DisplayName, Results_Contacts.LastName, Results_Contacts.FullName, Results_Contacts.CompanyName, Results_Contacts.JobTitle, Results_Contacts.AddressLine1, Results_Contacts.AddressLine2, Results_Contacts.CityStateZip, Results_Contacts.Country ")
                sqlRows.Append(" , Results_Orders.InvoiceID, convert(varchar, Results_Orders.InvoiceDate, 101) as InvoiceDate, Results_Orders.InvoiceAmount  ")
                sqlRows.Append(" , Results_ContactAssociates.AssociateID as AssociateID, Results_ContactAssociates.FullName as AssociateFullName, Results_ContactAssociates.CompanyName as AssociateCompanyName, Results_ContactAssociates.JobTitle as AssociateJobTitle, Results_ContactAssociates.AddressLine1 as AssociateAddress1, Results_ContactAssociates.AddressLine2 as AssociateAddressLine2, Results_ContactAssociates.CityStateZip as AssociateCityStateZip, Results_ContactAssociates.Country as AssociateCountry ")
                sqlRows.Append(fromStr)

                sqlRows.Append(whereStr)
                sqlRows.Append(orderStr)

                Dim dsOrders As New DataSet()
                ' If OpenDataSet returns False, retXml stays empty and an empty string is
                ' returned.
                If (primarySystem.objCommonDB.OpenDataSet(sqlRows.ToString(), dsOrders, "Invoice")) Then
                    Dim doc As New XmlDocument()
                    doc.LoadXml(dsOrders.GetXml())
                    ' With these attributes the client can tell when results were cut off, for
                    ' example Count 120 with MaxRecords 50.
                    doc.DocumentElement.SetAttribute("Count", CStr(intCurrent))
                    doc.DocumentElement.SetAttribute("MaxRecords", CStr(top))
                    retXml = doc.OuterXml
                End If
            Else
                retXml = "<NoRecords></NoRecords>"
            End If
            Return retXml
        Catch Ex As Exception
            ' Failures while building or running the queries are logged and rethrown with the
            ' original message prefixed; validation errors thrown before the Try skip this.
            ErrorLog.WriteEvent(Ex.Source, Ex.Message, Ex.StackTrace, Ex.GetBaseException().ToString(), Nothing)
            Throw New Exception("Failed to GetInvoiceSearchResults.  " + Ex.Message)
        End Try
    End Function

End Class
