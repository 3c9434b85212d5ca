' Exposes two script-callable web methods for a mobile page: one saves a new contact and the other
' returns the contact-type lookup as XML. Both first call SetSysMobile with the caller's user
' string to fill a clsSystem object. If that call fails or leaves no security object, they throw
' UnauthorizedAccessException. AddContact builds an empty record from the Results_Contacts columns
' and fills it from the request parameters. It then validates the record, runs the before-save
' hook, inserts it, runs the after-save hook and returns the new ContactID. Errors inside either
' Try are logged through ErrorLog and rethrown as a plain Exception that carries the original
' message.
#Region " References "
Imports System
Imports System.Data
Imports System.Web
Imports System.Web.Script.Services
Imports System.Web.Services
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports CommonDBLayer
Imports CommonSystem
Imports ScreenWizard

#End Region

''' <summary>
''' ScriptService lets client script call the shared WebMethods below directly, without a page
''' instance.
''' </summary>
<ScriptService()> _
Public Class Mobile_mContactAdd
  Inherits System.Web.UI.Page

#Region " WebService Methods "

  ''' <summary>
  ''' Returns the new contact's ID as a string, serialized as JSON.
  ''' </summary>
  <System.Web.Script.Services.ScriptMethod(ResponseFormat:=Script.Services.ResponseFormat.Json)> _
  <WebMethod()> _
  Public Shared Function AddContact(ByVal userString As String, _
                                     ByVal firstName As String, _
                                     ByVal lastName As String, _
                                     ByVal companyName As String, _
                                     ByVal title As String, _
                                     ByVal addressLine1 As String, _
                                     ByVal addressLine2 As String, _
                                     ByVal city As String, _
                                     ByVal state As String, _
                                     ByVal zip As String, _
                                     ByVal workPhone As String, _
                                     ByVal workPhoneExt As String, _
                                     ByVal mobilePhone As String, _
                                     ByVal mobilePhoneExt As String, _
                                     ByVal faxPhone As String, _
                                     ByVal faxPhoneExt As String, _
                                     ByVal homePhone As String, _
                                     ByVal homePhoneExt As String, _
                                     ByVal email As String, _
                                     ByVal email2 As String, _
                                     ByVal remarks As String, _
                                     ByVal contactType As String) As String

    Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
    Dim strErrors As String = String.Empty
    Dim contactID As String
    ' This check sits outside the Try, so an authorization failure is neither logged nor wrapped
    ' like the errors below.
    If SetSysMobile(userString, objSystem, strErrors) = False Or objSystem.objSecurity Is Nothing Then
      Throw New UnauthorizedAccessException(strErrors)
    End If

    Try
      Dim contactAdded As Boolean
      Dim swNew As clsSW = New clsSW
      Dim arNewFields As New CommonDBLayer.Arrayset
      Dim SWField As SWField
      Dim i As Integer = 0
      Dim counter As Integer = 0
      Dim intFieldCount As Integer = 0
      Dim blnValid As Boolean = False

      Dim strAddedBy As String
      Dim strSelect As String


      'url decode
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

      'clear fields

      strSelect = "SELECT * FROM Results_Contacts WHERE ContactID = -1"

      ' The query is only used for its column list; just Fields is read from the result, never
      ' rows.
      If objSystem.objCommonDB.OpenArraySet(strSelect, arNewFields) = False Then
        Throw New DataException("Validation Data Access Error - AddContact")
      Else
        If Not IsNothing(arNewFields) Then
          counter = arNewFields.Fields.Count
          ' Fields is indexed from 1 to Count here. Each column except one named BLANKPLACEHOLDER,
          ' in any case, becomes an SWField keyed by its name, with the column's type and no
          ' value.
          For i = 1 To counter
            If arNewFields.Fields(i).Name.ToString.ToUpper <> "BLANKPLACEHOLDER" Then
              SWField = New SWField
              SWField.Name = arNewFields.Fields(i).Name
              SWField.Value = Nothing
              SWField.FieldType = arNewFields.Fields(i).FType
              swNew.Fields.Add(SWField, SWField.Name)
            End If
          Next
          arNewFields.CloseArraySet()
        Else
          Throw New DataException("Validation Data Access Error - AddContact")
        End If
      End If

      'fields
      swNew.DefField("ContactID").Value = 0
      ' DefField looks fields up by column name, so each name assigned here must exist in the
      ' columns loaded above. ContactID was set to 0 just before, and the method's return value is
      ' read from it after the insert.
      swNew.DefField("FirstName").Value = firstName
      swNew.DefField("LastName").Value = lastName
      swNew.DefField("CompanyName").Value = companyName
      swNew.DefField("JobTitle").Value = title
      swNew.DefField("AddressLine1").Value = addressLine1
      swNew.DefField("AddressLine2").Value = addressLine2
      swNew.DefField("City").Value = city
      swNew.DefField("State").Value = state
      swNew.DefField("ZipCode").Value = zip
      swNew.DefField("PhoneWork").Value = workPhone
      swNew.DefField("PhoneWorkExt").Value = workPhoneExt
      swNew.DefField("PhoneMobile").Value = mobilePhone
      swNew.DefField("PhoneMobileExt").Value = mobilePhoneExt
      swNew.DefField("PhoneFax").Value = faxPhone
      swNew.DefField("PhoneFaxExt").Value = faxPhoneExt
      swNew.DefField("PhoneHome").Value = homePhone
      swNew.DefField("PhoneHomeExt").Value = homePhoneExt
      swNew.DefField("Email").Value = email
      swNew.DefField("Email2").Value = email2
      swNew.DefField("Remarks").Value = remarks
      ' contactType is the one parameter stored as received, without URL decoding or trimming.
      swNew.DefField("ContactType").Value = contactType
      swNew.DefField("Prefix").Value = String.Empty
      swNew.DefField("DisplayName").Value = String.Empty
      ' For example, "Jane" and "Doe" give "Jane Doe"; an empty first name gives " Doe" with a
      ' leading space.
      swNew.DefField("FullName").Value = firstName & " " & lastName
      swNew.DefField("Country").Value = String.Empty 'not captured in mobile

      strAddedBy = String.Empty
      Dim uPersonName As String = String.Empty
      Dim uPersonID As String = String.Empty
      ' The user string is split into three parts, and only the first is used, for both AddedBy
      ' and UpdatedBy.
      SecurityHTML.UnFormatUserString(userString, strAddedBy, uPersonName, uPersonID)

      ' AddedOn and UpdatedOn come from two separate Now() calls, so they can differ by a few
      ' ticks.
      swNew.DefField("AddedOn").Value = Now()
      swNew.DefField("AddedBy").Value = Trim(strAddedBy)
      swNew.DefField("UpdatedOn").Value = Now()
      swNew.DefField("UpdatedBy").Value = Trim(strAddedBy)

      ' The same value 64 goes to validation and to both save hooks; keep the three calls in step
      ' if it changes.
      blnValid = ValidateContactsNew(objSystem, swNew, True, String.Empty, String.Empty, 64)

      If blnValid Then

        'SWJustBefore
        SWJustBeforeSave(objSystem, 64, swNew, "ADD")

        ' Any non-zero result from AddResultsContact counts as success. The after-save hook runs
        ' whether or not the insert succeeded.
        contactAdded = (ResultsCommon.AddResultsContact(objSystem, swNew) <> 0)

        'SWJustAfter
        SWJustAfterSave(objSystem, 64, swNew, "ADD")

      Else
        ' The blank display-name error is swapped for a message asking for an individual or
        ' company name. Any other validation text is passed through after the "Validation Error -
        ' " prefix.
        If objSystem.m_strErrors.Contains("Display Name cannot be blank") Then
          Throw New ArgumentException("Validation Error - Please enter an Individual and/or Company name.")
        End If
        Throw New ArgumentException("Validation Error - " & objSystem.m_strErrors)
      End If

      ' This point is reached only on the valid path, because the invalid path has already thrown.
      If contactAdded Then
        contactID = swNew.DefField("ContactID").Value.ToString
      Else
        Throw New DataException("Failed To Add Contact")
      End If


    Catch ex As Exception
      ' The catch also wraps the validation and data exceptions thrown above, so the client sees
      ' "Failed To Add Contact." followed by the inner message.
      ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
      Throw New Exception("Failed To Add Contact.  " & ex.Message)
    End Try

    ' contactID is always assigned when this line is reached, since every other path throws.
    Return contactID
  End Function

  ''' <summary>
  ''' Returns each Code and Description from Lookup_ContactTypes as DataSet XML, with the table
  ''' named ContactType.
  ''' </summary>
  <System.Web.Script.Services.ScriptMethod(ResponseFormat:=Script.Services.ResponseFormat.Xml)> _
  <WebMethod()> _
  Public Shared Function GetContactType(ByVal userString As String) As String
    Dim objSystem As CommonSystem.clsSystem = New CommonSystem.clsSystem
    Dim strErrors As String = String.Empty
    If SetSysMobile(userString, objSystem, strErrors) = False Or objSystem.objSecurity Is Nothing Then
      Throw New UnauthorizedAccessException(strErrors)
    End If
    Try
      Dim retVal As String = String.Empty
      Dim sql As String = "SELECT Code, Description FROM Lookup_ContactTypes"
      Dim DS As New DataSet

      ' Any False result from OpenDataSet is reported as "No Records", whatever the cause.
      If objSystem.objCommonDB.OpenDataSet(sql.ToString, DS, "ContactType") Then
        retVal = DS.GetXml()
      Else
        Throw New DataException("No Records - GetContactTypes")
      End If

      Return retVal
    Catch ex As Exception
      ErrorLog.WriteEvent(ex.Source, ex.Message, ex.StackTrace, ex.GetBaseException.ToString, Nothing)
      Throw New Exception("Failed To GetContactType.  " & ex.Message)
    End Try

  End Function

#End Region


End Class
