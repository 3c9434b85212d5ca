' Adds an associate to an existing contact through a script-callable web method, and lists the
' allowed associate types as XML for the client. Both methods first authenticate the caller's user
' string through SetSysMobile into a fresh clsSystem, and that object carries the database access
' used afterwards. AddAssociate first confirms the contact exists. It then builds a ScreenWizard
' field set from the associate table's column list and fills it from the URL-decoded parameters.
' Finally it saves through the before-save hook, ResultsMobileAdd and the after-save hook, in that
' order, and returns the new record ID as a string.
Imports CommonSystem
Imports CommonDBLayer
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Web.Script.Serialization
Imports System.Xml
Imports System.Data

''' <summary>
''' A Page subclass marked ScriptService whose Shared WebMethods are called from client script
''' rather than through page rendering.
''' </summary>
<ScriptService()> _
Public Class Mobile_mAssociateAdd
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Every text parameter arrives URL-encoded; the method returns the database ID produced by
    ''' ResultsMobileAdd, converted to a string.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    Public Shared Function AddAssociate(ByVal userString As String, ByVal contactID As Integer, ByVal firstName As String, ByVal lastName As String, ByVal companyName As String, ByVal title As String, ByVal addressLine1 As String, ByVal addressLine2 As String, _
            ByVal city As String, ByVal state As String, ByVal zip As String, _
            ByVal workPhone As String, ByVal workPhoneExt As String, ByVal mobilePhone As String, ByVal mobilePhoneExt As String, ByVal faxPhone As String, ByVal faxPhoneExt As String, ByVal homePhone As String, _
            ByVal homePhoneExt As String, ByVal email As String, ByVal email2 As String, ByVal remarks As String, ByVal associateType As String) As String

        Dim objSystem As New clsSystem
        Dim strError As String = String.Empty
        ' Authentication comes before any database work, so an invalid user string fails with
        ' UnauthorizedAccessException carrying the error text from SetSysMobile.
        If ((Not ResultsCommon.SetSysMobile(userString, objSystem, strError)) Or objSystem.objSecurity Is Nothing) Then
            Throw New System.UnauthorizedAccessException(strError)
        End If

        Dim intContactID As Integer = Integer.Parse(CStr(contactID))
        Dim strSQL As String = "SELECT Count(ContactID) as recordCount FROM Results_Contacts " + _
                               "WHERE ContactID = " & intContactID

        Dim arrSet As Arrayset = New Arrayset()

        If (objSystem.objCommonDB.OpenArraySet(strSQL.ToString, arrSet) = True) Then
            Try
                If (arrSet.IsEmptySet = False) Then
                    ' A count of zero means no contact has this ID. The DataException raised here
                    ' is outside the later Try, so it reaches the caller without the "Failed To
                    ' Add Associate" prefix, while the Finally still closes the set.
                    If (Not arrSet.DefField("recordCount").Value(-1) > 0) Then
                        Throw New DataException("Invalid ContactID")
                    End If
                End If
            Finally
                ' Closes the array set whether the check passes or throws.
                arrSet.CloseArraySet()
            End Try
        End If

        Try
            Dim objSW As New ScreenWizard.clsSW
            Dim arrSet2 As Arrayset = New Arrayset()
            Dim iCount As Integer = 0
            Dim iCount2 As Integer = 0
            Dim bNewRec As Boolean = False
            Dim lngDBID As Long = 0

            ' UrlDecode turns "+" into a space and "%xx" into characters before trimming. For
            ' example, "+J%C3%B6rg+" becomes " Jörg " and then "Jörg".
            firstName = HttpUtility.UrlDecode(firstName).Trim()
            lastName = HttpUtility.UrlDecode(lastName).Trim()
            companyName = HttpUtility.UrlDecode(companyName).Trim()
            title = HttpUtility.UrlDecode(title).Trim()
            addressLine1 = HttpUtility.UrlDecode(addressLine1).Trim()
            addressLine2 = HttpUtility.UrlDecode(addressLine2).Trim()

            city = HttpUtility.UrlDecode(city).Trim()
            state = HttpUtility.UrlDecode(state).Trim()
            zip = HttpUtility.UrlDecode(zip).Trim()
            workPhone = HttpUtility.UrlDecode(workPhone).Trim()
            workPhoneExt = HttpUtility.UrlDecode(workPhoneExt).Trim()
            mobilePhone = HttpUtility.UrlDecode(mobilePhone).Trim()
            mobilePhoneExt = HttpUtility.UrlDecode(mobilePhoneExt).Trim()
            faxPhone = HttpUtility.UrlDecode(faxPhone).Trim()
            faxPhoneExt = HttpUtility.UrlDecode(faxPhoneExt).Trim()
            homePhone = HttpUtility.UrlDecode(homePhone).Trim()
            homePhoneExt = HttpUtility.UrlDecode(homePhoneExt).Trim()

            email = HttpUtility.UrlDecode(email).Trim()
            email2 = HttpUtility.UrlDecode(email2).Trim()
            remarks = HttpUtility.UrlDecode(remarks).Trim()

            ' Only the column list of this query is used; its rows are never read. It serves as
            ' the template for the fields that the save writes.
            Dim sqlF As String = "SELECT * FROM Results_ContactAssociates WHERE AssociateID = -1"

            If (objSystem.objCommonDB.OpenArraySet(sqlF, arrSet2) = False) Then
                Throw New System.Data.DataException("Validation Data Access Error - AddAssociate")
            Else
                If (Not IsNothing(arrSet2)) Then
                    iCount2 = arrSet2.Fields.Count

                    ' Fields are indexed from 1 through Count here, so a table with 30 columns is
                    ' visited at indexes 1 to 30.
                    For iCount = 1 To iCount2
                        ' The name is upper-cased before the comparison, so a column named
                        ' "BlankPlaceholder" in any casing is left out of the field set.
                        If (Not arrSet2.Fields.Item(iCount).Name.ToString.ToUpper = "BLANKPLACEHOLDER") Then
                            Dim fld As New ScreenWizard.SWField
                            fld.Name = CStr(arrSet2.Fields.Item(iCount).Name)
                            fld.Value = Nothing
                            fld.FieldType = CStr(arrSet2.Fields.Item(iCount).FType)

                            ' Each field starts with a Nothing value and is keyed by its column
                            ' name, which is the same name the DefField assignments below use.
                            objSW.Fields.Add(fld, fld.Name)
                        End If
                    Next

                    arrSet2.CloseArraySet()
                Else
                    Throw New System.Data.DataException("Validation Data Access Error - AddAssociate")
                End If
            End If

            objSW.DefField("ContactID").Value = intContactID
            objSW.DefField("FirstName").Value = firstName
            objSW.DefField("LastName").Value = lastName
            objSW.DefField("CompanyName").Value = companyName
            objSW.DefField("JobTitle").Value = title
            objSW.DefField("AddressLine1").Value = addressLine1
            objSW.DefField("AddressLine2").Value = addressLine2
            objSW.DefField("City").Value = city
            objSW.DefField("State").Value = state
            objSW.DefField("ZipCode").Value = zip
            objSW.DefField("PhoneWork").Value = workPhone
            objSW.DefField("PhoneWorkExt").Value = workPhoneExt
            objSW.DefField("PhoneMobile").Value = mobilePhone
            objSW.DefField("PhoneMobileExt").Value = mobilePhoneExt
            objSW.DefField("PhoneFax").Value = faxPhone
            objSW.DefField("PhoneFaxExt").Value = faxPhoneExt
            objSW.DefField("PhoneHome").Value = homePhone
            objSW.DefField("PhoneHomeExt").Value = homePhoneExt
            objSW.DefField("Email").Value = email
            objSW.DefField("Email2").Value = email2
            objSW.DefField("Remarks").Value = remarks
            objSW.DefField("AssociateType").Value = associateType


            ' Must follow the City, State and ZipCode assignments, because SetCityStateZip
            ' receives the field set that holds them.
            objSW.DefField("CityStateZip").Value = SetCityStateZip(objSW)

            ' Runs after the name, company and title fields are filled, so it sees the decoded,
            ' trimmed values.
            UpdateAnyBlankNames(objSW, True)

            objSW.DefField("Country").Value = String.Empty

            Dim strUserID As String = String.Empty
            Dim strOfficeCode As String = String.Empty
            Dim strABAHICPAcode As String = String.Empty
            ' The user string is split into its user ID, office code and the third code. Only the
            ' user ID is used below, for the audit fields.
            SecurityHTML.UnFormatUserString(userString, strUserID, strOfficeCode, strABAHICPAcode)


            ' AddedOn and UpdatedOn each read Now separately, so they can differ by a few ticks on
            ' a new record.
            objSW.DefField("AddedOn").Value = Now
            objSW.DefField("AddedBy").Value = Trim(strUserID)
            objSW.DefField("UpdatedOn").Value = Now
            objSW.DefField("UpdatedBy").Value = Trim(strUserID)

            ' The same value 65 goes to both hooks and to the add, and the order matters: the
            ' before-save hook sees the record before it is stored, and the after-save hook runs
            ' only if the add did not throw.
            SWJustBeforeSave(objSystem, 65, objSW, "ADD")
            lngDBID = ResultsCommon.ResultsMobileAdd(objSystem, objSW, 65)
            SWJustAfterSave(objSystem, 65, objSW, "ADD")

            Return CStr(lngDBID)

        Catch ex As Exception
            ' The original exception is logged in full, and the caller receives a new exception
            ' whose message is the prefix followed by the original message.
            WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New System.Exception("Failed To Add Associate.  " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the associate type lookup rows (Code and Description) as the XML of a DataSet whose
    ''' table is named AssociateType.
    ''' </summary>
    <WebMethod(), ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function GetAssociateTypes(ByVal userString As String) As String
        Dim objSystem As New clsSystem
        Dim strError As String = String.Empty
        If ((Not ResultsCommon.SetSysMobile(userString, objSystem, strError)) Or objSystem.objSecurity Is Nothing) Then
            Throw New System.UnauthorizedAccessException(strError)
        End If

        Try

            Dim retXML As String = String.Empty
            Dim sel As String = "SELECT Code, Description FROM Lookup_ContactAssociateTypes"

            Dim ds As New DataSet

            ' A False result throws here, and the Catch below wraps it. The caller therefore sees
            ' "Failed To GetAssociateTypes.  No Records - GetAssociateTypes".
            If (objSystem.objCommonDB.OpenDataSet(sel.ToString, ds, "AssociateType") = True) Then
                retXML = ds.GetXml
                Return retXML
            Else
                Throw New DataException("No Records - GetAssociateTypes")
            End If

        Catch ex As Exception
            WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
            Throw New System.Exception("Failed To GetAssociateTypes.  " & ex.Message)
        End Try
    End Function

End Class
