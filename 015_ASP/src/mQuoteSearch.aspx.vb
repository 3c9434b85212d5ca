' Runs a quote search for mobile clients through one shared, script-callable method that returns
' its results as an XML string. The caller's userString is first resolved into a clsSystem, and
' the numeric IDs and dates are checked. A FROM clause and a WHERE clause are then built once and
' used by both a count query and a TOP-limited select. The select's DataSet XML gets Count and
' MaxRecords attributes, and a search that matches nothing returns a NoRecords element. The
' Profile and ApplicationInstance properties only cast the request context's objects.
Imports Newtonsoft.Json
Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Web.Script.Serialization

<System.Web.Script.Services.ScriptService()>
Public Class Mobile_mQuoteSearch
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Being Shared, the method has no page instance or control state, so every input arrives as a
    ''' string argument and the result goes back as XML text.
    ''' </summary>
    <System.Web.Script.Services.ScriptMethod(ResponseFormat:=ResponseFormat.Xml)>
    <WebMethod()> _
    Public Shared Function GetQuoteSearchResults(ByVal userString As String,
                                                ByVal quoteID As String,
                                                ByVal contactID As String,
                                                ByVal afterDate As String,
                                                ByVal beforeDate As String,
                                                ByVal contactName As String,
                                                ByVal shiptoName As String) As String

        Dim clsSystem As New CommonSystem.clsSystem
        Dim strErrMsg As String = String.Empty
        ' SetSysMobile fills clsSystem and strErrMsg from userString. Because this uses Or rather
        ' than OrElse, both conditions are evaluated. A false result or a missing objSecurity
        ' throws UnauthorizedAccessException, carrying whatever message was set.
        If Not ResultsCommon.SetSysMobile(userString, clsSystem, strErrMsg) Or clsSystem.objSecurity Is Nothing Then
            Throw New UnauthorizedAccessException(strErrMsg)
        End If

        If Not String.IsNullOrEmpty(quoteID) Then
            ' The ID is URL-decoded and trimmed before the numeric check, and this reassigned
            ' value is the one later written into the WHERE clause. For example, "%2012" becomes "
            ' 12" and then "12".
            quoteID = HttpUtility.UrlDecode(quoteID).Trim
            If Not IsNumeric(quoteID) Then
                Throw New ArgumentException("Quote ID must be numeric")
            End If
        End If

        If Not String.IsNullOrEmpty(contactID) Then
            contactID = HttpUtility.UrlDecode(contactID).Trim
            If Not IsNumeric(contactID) Then
                Throw New ArgumentException("Contact ID must be numeric")
            End If
        End If

        ' The dates are neither decoded nor trimmed, so IsDate checks the raw argument, and that
        ' same raw text is quoted into the filter later.
        If Not String.IsNullOrEmpty(afterDate) Then
            If Not IsDate(afterDate) Then
                Throw New ArgumentException("Quote After Date is not a valid date")
            End If
        End If

        If Not String.IsNullOrEmpty(beforeDate) Then
            If Not IsDate(beforeDate) Then
                Throw New ArgumentException("Quote Before Date  is not a valid date")
            End If
        End If

        ' Only failures from here on are logged and wrapped. The authorization and validation
        ' exceptions above reach the caller unchanged.
        Try
            Dim strResults As String = String.Empty
            ' The count and the select share this FROM text, so they see the same rows. The LEFT
            ' JOINs keep quotes that have no matching contact or ship-to associate.
            Dim strQuery As String = " FROM Results_Quotes LEFT JOIN  Results_Contacts  ON  Results_Quotes.ContactID =  Results_Contacts.ContactID "
            strQuery &= " LEFT OUTER JOIN Results_ContactAssociates ON  Results_Quotes.ShipToAssociateID =  Results_ContactAssociates.AssociateID "

            Dim strSortClause As String = " ORDER BY Results_Contacts.DisplayName, Results_Quotes.QuoteDate DESC "
            Dim strRestrictions As String = String.Empty
            ' The always-true "1=1" lets each optional filter below begin with AND, whichever
            ' filters are present.
            Dim strWhereDef As String = "WHERE 1=1 "

            contactName = HttpUtility.UrlDecode(contactName)
            If Not String.IsNullOrEmpty(contactName) Then
                Dim strContactName As String = ""
                strContactName = ResultsCommon.sqlEncode(contactName)
                ' The name is matched as a substring of either the contact's DisplayName or
                ' FullName.
                strWhereDef &= " AND (Results_Contacts.DISPLAYNAME Like '%" & strContactName & "%' OR Results_Contacts.FULLNAME like '%" & strContactName & "%') "
            End If

            shiptoName = HttpUtility.UrlDecode(shiptoName)
            If Not String.IsNullOrEmpty(shiptoName) Then
                Dim strShiptoName As String = ""
                strShiptoName = ResultsCommon.sqlEncode(shiptoName)
                ' A quote matches if its ship-to associate's name contains the text, which is
                ' checked only when ShipToAssociateID > 0. It also matches if its own contact's
                ' name contains the text, whether or not it has an associate.
                strWhereDef &= " AND ((Results_Quotes.ShipToAssociateID > 0 AND (Results_ContactAssociates.FullName Like '%" & strShiptoName & "%' Or Results_ContactAssociates.DisplayName Like '%" & strShiptoName & "%')) OR (Results_Contacts.FullName Like '%" & strShiptoName & "%' or Results_Contacts.DisplayName Like '%" & strShiptoName & "%')) "
            End If

            If Not String.IsNullOrEmpty(quoteID) Then
                'validated as numeric at the start
                strWhereDef &= " And Results_Quotes.QuoteID = " & quoteID
            End If

            If Not String.IsNullOrEmpty(contactID) Then
                'validated as numeric at the start
                strWhereDef &= " And Results_Quotes.ContactID = " & contactID
            End If

            If Not String.IsNullOrEmpty(afterDate) Then
                'validated as a date at the start
                strWhereDef &= " And QuoteDate > '" & afterDate & "'"
            End If

            If Not String.IsNullOrEmpty(beforeDate) Then
                'validated as a date at the start
                strWhereDef &= " And QuoteDate < '" & beforeDate & "'"
            End If


            ' SecurityHTML supplies an extra restriction clause for 109, which is ANDed on only
            ' when it is non-empty.
            strRestrictions = SecurityHTML.GetRecordRestrictions(clsSystem, 109, "", "")
            If strRestrictions.Length > 0 Then
                strWhereDef &= " AND " & strRestrictions
            End If

            ' With WAM set and ValroRix not set, results are limited to quotes the caller added,
            ' or quotes where the caller is a resource whose Effective/Expire window covers now. A
            ' null bound counts as open.
            If clsSystem.objSecurity.WAM AndAlso Not clsSystem.objSecurity.ValroRix Then

                Dim strUserString As String = String.Empty
                Dim strGroupString As String = String.Empty
                Dim StrAuthenString As String = String.Empty
                ' Only the user part that is split out of userString is used here. The group and
                ' authentication parts are ignored.
                SecurityHTML.UnFormatUserString(userString, strUserString, strGroupString, StrAuthenString)
                strWhereDef &= " And (Results_Quotes.AddedBy = '" & ResultsCommon.sqlEncode(Trim(strUserString)) & "' OR EXISTS (SELECT 1 FROM Results_QuoteResources WHERE Results_QuoteResources.QuoteID = Results_Quotes.QuoteID AND Results_QuoteResources.UserID = '" & ResultsCommon.sqlEncode(Trim(strUserString)) & "' AND (Results_QuoteResources.Effective is null OR Results_QuoteResources.Effective <= GETDATE()) AND (Results_QuoteResources.Expire is null OR Results_QuoteResources.Expire >= GETDATE())))"
            End If

            'there's a limit to the number of records loaded into the list
            Dim recordCount As Integer = 0
            ' The count has no TOP, so it reports every matching quote even when the list returned
            ' below is cut short.
            Dim strCount As New System.Text.StringBuilder
            strCount.Append("SELECT Count(Results_Quotes.QuoteID) as recordCount")
            strCount.Append(strQuery)
            strCount.Append(strWhereDef)

            Dim objData As New CommonDBLayer.Arrayset
            ' If the count query fails or returns no row, recordCount stays 0 and the NoRecords
            ' result is returned.
            If clsSystem.objCommonDB.OpenArraySet(strCount.ToString, objData) AndAlso Not objData.IsEmptySet Then
                recordCount = CInt(objData.DefField("recordCount").Value)
            End If


            If recordCount > 0 Then

                Dim strQuerySelect As New System.Text.StringBuilder
                Dim maxRecords As Integer

                'read web.config MobileMaxResults setting
                If System.Configuration.ConfigurationManager.AppSettings.AllKeys.Contains("MobileMaxResults") Then
                    ' A MobileMaxResults value that is missing or not an integer falls back to 50.
                    ' A value of "25" gives SELECT TOP 25.
                    Dim maxRecordSetting As String = System.Configuration.ConfigurationManager.AppSettings.Item("MobileMaxResults").ToString
                    If Not Integer.TryParse(maxRecordSetting, maxRecords) Then
                        'default value of 50 if not able to parse from the web.config value
                        maxRecords = 50
                    End If
                Else
                    'default value of 50 if the setting doesn't exists
                    maxRecords = 50
                End If

                'build query
                strQuerySelect.Append("SELECT TOP " & maxRecords)
                ' TOP is applied after the sort clause added below, so the rows kept are the first
                ' ones by contact display name, with the newest quotes first within each contact.
                strQuerySelect.Append(" Results_Contacts.DisplayName, Results_Contacts.LastName, Results_Contacts.FullName, Results_Contacts.CompanyName, Results_Contacts.JobTitle, Results_Contacts.AddressLine1, Results_Contacts.AddressLine2, Results_Contacts.CityStateZip, Results_Contacts.Country ")
                ' Style 101 formats QuoteDate as mm/dd/yyyy text, so the XML carries a date string
                ' rather than a datetime value.
                strQuerySelect.Append(" , Results_Quotes.QuoteID, convert(varchar, Results_Quotes.QuoteDate, 101) as QuoteDate, Results_Quotes.QuoteAmount, Results_Quotes.QuoteStatus ")
                ' The associate columns are aliased with an Associate prefix so they don't clash
                ' with the contact columns of the same names in each Quote element.
                strQuerySelect.Append(" , Results_ContactAssociates.AssociateID as AssociateID, Results_ContactAssociates.FullName as AssociateFullName, Results_ContactAssociates.CompanyName as AssociateCompanyName, Results_ContactAssociates.JobTitle as AssociateJobTitle, Results_ContactAssociates.AddressLine1 as AssociateAddress1, Results_ContactAssociates.AddressLine2 as AssociateAddressLine2, Results_ContactAssociates.CityStateZip as AssociateCityStateZip, Results_ContactAssociates.Country as AssociateCountry ")
                strQuerySelect.Append(strQuery)
                strQuerySelect.Append(strWhereDef)
                strQuerySelect.Append(strSortClause)

                Dim rsData As New DataSet
                ' Each row becomes a "Quote" element in the DataSet XML. If OpenDataSet returns
                ' false, strResults stays empty and an empty string is returned.
                If clsSystem.objCommonDB.OpenDataSet(strQuerySelect.ToString, rsData, "Quote") Then
                    Dim xmlQDoc As New System.Xml.XmlDocument
                    xmlQDoc.LoadXml(rsData.GetXml)
                    ' Count and MaxRecords let the client detect truncation. For example, Count
                    ' 120 with MaxRecords 50 means 70 matches were not sent.
                    xmlQDoc.DocumentElement.SetAttribute("Count", CStr(recordCount))
                    xmlQDoc.DocumentElement.SetAttribute("MaxRecords", CStr(maxRecords))

                    strResults = xmlQDoc.OuterXml
                End If
            Else
                'no quote records
                strResults = "<NoRecords></NoRecords>"
            End If

            Return strResults

        Catch ex As Exception
            ' The full details go to ErrorLog only. The exception thrown to the caller carries
            ' just the prefixed message, not the original exception.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New Exception("Failed to GetQuoteSearchResults.  " & ex.Message)
        End Try

    End Function


    Protected Overloads ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property


    Protected Overloads ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property


End Class
