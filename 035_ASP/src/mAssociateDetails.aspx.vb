' Serves the mobile associate editing page and two client-callable page methods for one contact
' associate record. Page_Load gates only the first page view, checking a session login flag, the
' user string from the query and permission 1020; write access decides whether the save button
' stays enabled. GetAssociateDetails returns the associate row and the associate type lookup as
' one XML document. UpdateAssociate loads the stored row into a clsSW field set, overwrites it
' with the decoded, trimmed inputs, and saves through ResultsMobileUpdate between the before-save
' and after-save hooks. Being Shared, the methods do not run Page_Load, so each one authenticates
' again from its own user string.
Imports System.Data
Imports System.Text
Imports System.Web.UI

Imports CommonDBLayer

Imports ScreenWizard

Imports System.Web
Imports System.Web.Services
Imports System.Web.Script.Services

''' <summary>
''' Marks the WebMethod functions below as callable from client script.
''' </summary>
<ScriptService()> _
Public Class Mobile_mAssociateDetails
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Disabled in Page_Load for users who have only read access under permission 1020.
    ''' </summary>
    Protected WithEvents btnSaveAssociate As System.Web.UI.HtmlControls.HtmlInputButton

    ''' <summary>
    ''' Postbacks still need the session flag but skip the user-string and permission checks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'validate user
        If Session("LoggedIn") Is Nothing OrElse Session("LoggedIn") <> "true" Then
            ' Session LoggedIn must hold the string true; otherwise the browser is sent to the
            ' security page, and Response.Redirect ends the current response.
            Response.Redirect("../Results.aspx?activity=security")
        Else
            'not a postback - meaning it is just being opened
            If Not IsPostBack Then

                'get user string and update permissions
                dim userString as string = string.Empty
                ' A missing UserString becomes an empty string before it is given to SetSysMobile.
                if Request.QueryString("UserString") IsNot Nothing then
                    userString = Request.QueryString("UserString")
                end if
                Dim objSystem as New CommonSystem.clsSystem
                dim ErrorString as string = String.Empty
                If SetSysMobile(userString, objSystem, ErrorString) = False Or objSystem.objSecurity Is Nothing Then
                    Response.Redirect("../Results.aspx?activity=security")
                    Exit Sub
                end if

                'check specific read/write permission
                dim blnReadOnly as Boolean
                ' ValidUser decides access to permission 1020 and sets blnReadOnly. A read-only
                ' user can view the page with the save button disabled, while a user without
                ' access is redirected.
                If objSystem.objSecurity.ValidUser(1020, blnReadOnly) Then
                    If blnReadOnly = True Then
                        btnSaveAssociate.Disabled = True
                    End If
                Else
                    Response.Redirect("../Results.aspx?activity=security")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns XML rather than JSON. A failed login is thrown before the Try, so that case is not
    ''' written to the error log.
    ''' </summary>
    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Xml)> _
    Public Shared Function GetAssociateDetails(ByVal userString As String, ByVal associateID As String) As String

        'validate user
        Dim strResult As String
        Dim objSystem as New CommonSystem.clsSystem
        dim ErrorString as string = String.Empty
        If SetSysMobile(userString, objSystem, ErrorString) = False Or objSystem.objSecurity Is Nothing Then
            throw new UnauthorizedAccessException(ErrorString)
        end if

        try
            'variable declarations
            Dim strReturned As String = String.Empty
            Dim strSQL As New StringBuilder

            Dim lngAssociateID As Long
            ' The ID must parse as a whole number, so only a number is placed into the WHERE
            ' clause. For example, "42" passes and "42a" throws, and the Catch adds the Failed to
            ' GetAssociateDetails prefix to the message.
            If Not Long.TryParse(associateID, lngAssociateID) Then
                Throw New ArgumentException("Invalid AssociateID - GetAssociateDetails")
            End If

            'grab associate details
            strSQL.Append("Select RCA.ContactID, RCA.AssociateID, RCA.FirstName, RCA.LastName, ")
            strSQL.Append("RCA.CompanyName, RCA.JobTitle, RCA.AddressLine1, RCA.AddressLine2, RCA.City, RCA.State, ")
            strSQL.Append("RCA.ZipCode, RCA.PhoneWork, RCA.PhoneWorkExt, RCA.PhoneHome, RCA.PhoneHomeExt, ")
            strSQL.Append("RCA.PhoneFax, RCA.PhoneFaxExt, RCA.PhoneMobile, RCA.PhoneMobileExt, ")
            strSQL.Append("RCA.Email, RCA.Email2, RCA.Remarks, RCA.AssociateType ")
            strSQL.Append(" From Results_ContactAssociates RCA ")
            strSQL.Append(String.Concat(" WHERE RCA.AssociateID = ", lngAssociateID))

            ' A second query in the same batch brings the type codes and descriptions, so the
            ' client gets the record and the type list from one call.
            strSQL.Append(" SELECT Code, Description FROM Lookup_ContactAssociateTypes")

            Dim objData As New DataSet

            ' A False result from OpenDataSet is reported as No Records.
            If objSystem.objCommonDB.OpenDataSet(strSQL.ToString, objData, "Associate") = True Then
                strReturned = objData.GetXml()
            Else
                Throw New DataException("No Records - GetAssociateDetails")
            End If
            strResult = strReturned
        Catch ex As Exception
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString(), Nothing)
            ' The original message is kept after the prefix, so the client can tell a bad ID from
            ' a data failure.
            Throw New Exception(String.Concat("Failed to GetAssociateDetails.  ", ex.Message))
        End Try
        return strResult
    End Function

    ''' <summary>
    ''' Returns a fixed success text as JSON. Every failure inside the Try surfaces as an exception
    ''' whose message starts with Failed to Update Associate; login and permission failures are
    ''' thrown before the Try.
    ''' </summary>
    <WebMethod()> _
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json)> _
    Public Shared Function UpdateAssociate(ByVal userString As String, ByVal associateID As String, ByVal firstName As String, ByVal lastName As String, ByVal companyName As String, _
                                           ByVal title As String, ByVal addressLine1 As String, ByVal addressLine2 As String, ByVal city As String, ByVal state As String, _
                                           ByVal zip As String, ByVal workPhone As String, ByVal workPhoneExt As String, _
                                           ByVal mobilePhone As String, ByVal mobilePhoneExt As String, ByVal faxPhone As String, ByVal faxPhoneExt As String, ByVal homePhone As String, _
                                           ByVal homePhoneExt As String, ByVal email As String, ByVal email2 As String, ByVal remarks As String, ByVal associateType As String) As String
        'variable declaration
        Dim objSystem as New CommonSystem.clsSystem

        'validate user
        dim ErrorString as string = String.Empty
        If SetSysMobile(userString, objSystem, ErrorString) = False Or objSystem.objSecurity Is Nothing Then
            throw new UnauthorizedAccessException(ErrorString)
        end if

        Dim blnReadOnly As Boolean
        ' The page only disables the button, but this method refuses read-only users outright, so
        ' a direct call cannot save without write access.
        If objSystem.objSecurity.ValidUser(1020, blnReadOnly) = False OrElse blnReadOnly = True Then
            Throw New UnauthorizedAccessException("Insufficient permission - UpdateAssociate")
        End If

        Try

            Dim strSQL As String
            Dim blnSaved, blnValid As Boolean
            Dim objSW As New clsSW
            Dim objrstAssociate As New Arrayset
            Dim intPosition, intFieldCount, intLoop As Integer
            Dim objFieldDef As ScreenWizard.SWField
            Dim blnNames As Boolean = False

            '/**************************************************/
            '/* Unformat extra characters from form values */
            '/**************************************************/
            associateID = HttpUtility.UrlDecode(associateID)
            firstName = Trim(HttpUtility.UrlDecode(firstName))
            lastName = Trim(HttpUtility.UrlDecode(lastName))
            companyName = HttpUtility.UrlDecode(companyName)
            title = HttpUtility.UrlDecode(title)
            addressLine1 = HttpUtility.UrlDecode(addressLine1)
            addressLine2 = HttpUtility.UrlDecode(addressLine2)
            city = HttpUtility.UrlDecode(city)
            state = HttpUtility.UrlDecode(state)
            zip = HttpUtility.UrlDecode(zip)
            workPhone = HttpUtility.UrlDecode(workPhone)
            workPhoneExt = HttpUtility.UrlDecode(workPhoneExt)
            mobilePhone = HttpUtility.UrlDecode(mobilePhone)
            mobilePhoneExt = HttpUtility.UrlDecode(mobilePhoneExt)
            faxPhone = HttpUtility.UrlDecode(faxPhone)
            faxPhoneExt = HttpUtility.UrlDecode(faxPhoneExt)
            homePhone = HttpUtility.UrlDecode(homePhone)
            homePhoneExt = HttpUtility.UrlDecode(homePhoneExt)
            email = HttpUtility.UrlDecode(email)
            email2 = HttpUtility.UrlDecode(email2)
            remarks = HttpUtility.UrlDecode(remarks)

            '/**************************************************/
            '/* Initialize clsSW Object - CONTACT|VERSION      */
            '/**************************************************/
            Dim lngAssociateID As Long
            If Not Long.TryParse(associateID, lngAssociateID) Then
                Throw New ArgumentException("Invalid AssociateID - UpdateAssociate")
            End If
            ' SELECT * loads every column of the current row, so columns this method does not set
            ' keep their stored values when objSW is saved.
            strSQL = String.Concat("SELECT * FROM Results_ContactAssociates WHERE AssociateID = ", lngAssociateID)
            ' Open a fresh recordset if needed
            If objSystem.objCommonDB.OpenArraySet(strSQL, objrstAssociate) = False Then
                Throw New DataException("Validation Data Access Error - UpdateAssociate")
            Else
                If Not IsNothing(objrstAssociate) Then
                    ' Fields are numbered from 1 to Count. Any column named BLANKPLACEHOLDER, in
                    ' any letter case, is skipped, and each other column becomes an SWField keyed
                    ' by its name, carrying its stored value and type.
                    intFieldCount = objrstAssociate.Fields.Count
                    intPosition = 1
                    For intLoop = 1 To intFieldCount
                        'make sure there are fields to process
                        If objrstAssociate.Fields(intLoop).Name.ToString.ToUpper <> "BLANKPLACEHOLDER" Then
                            objFieldDef = New ScreenWizard.SWField
                            objFieldDef.Name = objrstAssociate.Fields(intLoop).Name
                            objFieldDef.Value = objrstAssociate.Fields(intLoop).Value
                            objFieldDef.FieldType = objrstAssociate.Fields(intLoop).FType
                            objSW.Fields.Add(objFieldDef, objFieldDef.Name, Nothing, Nothing)
                            objFieldDef = Nothing
                            intPosition = intPosition + 1
                        End If
                    Next
                    ' The array set is closed once its values are copied, before any field is
                    ' changed.
                    objrstAssociate.CloseArraySet()
                    objrstAssociate = Nothing
                Else
                    Throw New DataException("Validation Data Access Error - UpdateContact")
                End If
            End If

            '/**************************************************/
            '/* Set Default Values to SpecialFields            */
            '/**************************************************/
            objSW.DefField("AssociateID").Value = Trim(associateID)
            ' If the first or last name differs from the stored one, for example Ann Lee becoming
            ' Ann Leigh, FullName, Salutation and DisplayName are blanked and UpdateAnyBlankNames
            ' is called with True. When both names match, those three fields keep their stored
            ' values.
            If Not (Equals(objSW.DefField("FirstName").Value, firstName) AndAlso Equals(objSW.DefField("LastName").Value, lastName)) Then
                objSW.DefField("FullName").Value = String.Empty
                objSW.DefField("Salutation").Value = String.Empty
                objSW.DefField("DisplayName").Value = String.Empty
                objSW.DefField("FirstName").Value = firstName
                objSW.DefField("LastName").Value = lastName
                UpdateAnyBlankNames(objSW, True)
            Else
                objSW.DefField("FirstName").Value = firstName
                objSW.DefField("LastName").Value = lastName
            End If
            objSW.DefField("CompanyName").Value = Trim(companyName)
            objSW.DefField("JobTitle").Value = Trim(title)
            objSW.DefField("AddressLine1").Value = Trim(addressLine1)
            objSW.DefField("AddressLine2").Value = Trim(addressLine2)
            objSW.DefField("City").Value = Trim(city)
            objSW.DefField("State").Value = Trim(state)
            objSW.DefField("ZipCode").Value = Trim(zip)
            ' SetCityStateZip receives objSW only after City, State and ZipCode hold the new
            ' values.
            objSW.DefField("CityStateZip").Value = SetCityStateZip(objSW) 'create the combined value for city, state, zip, 
            objSW.DefField("PhoneWork").Value = Trim(workPhone)
            objSW.DefField("PhoneWorkExt").Value = Trim(workPhoneExt)
            objSW.DefField("PhoneMobile").Value = Trim(mobilePhone)
            objSW.DefField("PhoneMobileExt").Value = Trim(mobilePhoneExt)
            objSW.DefField("PhoneFax").Value = Trim(faxPhone)
            objSW.DefField("PhoneFaxExt").Value = Trim(faxPhoneExt)
            objSW.DefField("PhoneHome").Value = Trim(homePhone)
            objSW.DefField("PhoneHomeExt").Value = Trim(homePhoneExt)
            objSW.DefField("Email").Value = Trim(email)
            objSW.DefField("Email2").Value = Trim(email2)
            objSW.DefField("Remarks").Value = Trim(remarks)
            objSW.DefField("AssociateType").Value = Trim(associateType)
            ' Country is cleared on every update, whatever was stored.
            objSW.DefField("Country").Value = String.Empty
            Dim UserEntered, UserDomain, UserNetwork As String
            UserEntered = String.Empty
            UserDomain = String.Empty
            UserNetwork = String.Empty
            SecurityHTML.UnFormatUserString(userString, UserEntered, UserDomain, UserNetwork)
            ' UpdatedOn takes the server clock, and UpdatedBy takes the user name from the user
            ' string.
            objSW.DefField("UpdatedOn").Value = Now()
            objSW.DefField("UpdatedBy").Value = Trim(UserEntered)

            '/********************************************************************************/
            '/* Initialize all validation error specific variables                           */
            '/********************************************************************************/
            blnValid = True
            blnSaved = False

            '/********************************************************************************/
            '/* Validate the contact record and create strErrors if it does not pass         */
            '/********************************************************************************/
            If blnValid = True Then
                blnValid = True

                ' The two hooks and the save all use 65 and the filled objSW. SWJustAfterSave runs
                ' whether or not ResultsMobileUpdate reported success, and only after it is
                ' blnSaved checked.
                SWJustBeforeSave(objSystem, 65, objSW, "EDIT")
                blnSaved = ResultsMobileUpdate(objSystem, objSW, 65)
                SWJustAfterSave(objSystem, 65, objSW, "EDIT")
            Else
                'Throw error - validation failure
                Throw New ArgumentException(String.Concat("Validation Error - ", objSystem.m_strErrors))
            End If

            ' A False save becomes a DataException, so the caller sees "Failed to Update
            ' Associate." followed by "Failed To Update Associate".
            If blnSaved = True Then
                'send back result
                return "Associate successfully updated."
            Else
                'Throw error - save to db failure
                Throw New DataException("Failed To Update Associate")
            End If
        Catch ex As Exception
            ' Logs the full detail, then throws a new exception that carries only the prefixed
            ' message, without the original as its inner exception.
            ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString(), Nothing)
            Throw New Exception(String.Concat("Failed to Update Associate.  ", ex.Message))
        End Try
    End Function

End Class
