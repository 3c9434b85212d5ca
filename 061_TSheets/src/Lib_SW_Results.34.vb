' Checks and fills in a ScreenWizard contact form before it is saved, either for the one column
' just edited or, when the check-all flag is set, for the whole record. Both validators trim or
' derive name fields, and on a full check they require a Display Name, assign a sequence ContactID
' to new contacts, and build the CityStateZip and AllPhoneNumbers fields. They also store the
' contact as the user's last contact in SecUsers and in Sys.objSecurity. For table 64 they enforce
' the Source and Territory fields that configuration marks as required, and then hand off to
' CheckAutoEvent. Errors are written to Sys.m_strErrors by plain assignment, so when several
' checks fail only the last message remains.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports BelnoRen.Rest
Imports System.Linq
Imports System.Web
Imports BelnoRen.Net.Configuration
Imports Microsoft.VisualBasic
Imports System.Math
Imports Newtonsoft.Json
Imports devBiz.Net.Mail
Imports devBiz.Net.Mail.Imap
Imports CommonSystem
Imports CommonDBLayer

Partial Public Module Lib_SW_Results

    ''' <summary>
    ''' Returns False when any check fails, and the message is left in Sys.m_strErrors; the form
    ''' fields are updated in place through R_objSW either way. With V_blnCheckAll False, only the
    ''' steps keyed on V_strColumnName run.
    ''' </summary>
    Public Function ValidateContactsNew(ByRef Sys As clsSystem, ByRef R_objSW As ScreenWizard.clsSW, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByVal V_strActivity As String, ByVal v_lngTableNumber As Long) As Boolean

        Dim objRS As Arrayset
        Dim strSQL As String
        Dim blnReturn As Boolean
        Dim objSWField As ScreenWizard.SWField

        blnReturn = True

        ' The ZIP check runs only when the edited column is ZIPCODE and the options pack is
        ' licensed; the other validator below runs it on every call.
        If V_strColumnName = "ZIPCODE" And Sys.LIC_OptionsPack = True Then
            ZipValidate(Sys, R_objSW)
        End If

        If V_blnCheckAll = True Or V_strColumnName = "FULLNAME" Then
            ' G_strContactFullName is module-wide state holding the last FullName seen. When it
            ' differs, first and last names are blanked and flagged Changed, so they are empty
            ' when the name step below runs in the same call (FULLNAME is in its list).
            If G_strContactFullName <> R_objSW.DefField("FullName").Value Then
                G_strContactFullName = R_objSW.DefField("FullName").Value
                R_objSW.DefField("firstname").Value = ""
                R_objSW.DefField("firstname").Changed = True
                R_objSW.DefField("lastname").Value = ""
                R_objSW.DefField("lastname").Changed = True
            End If
        End If

        ' InStr does a case-insensitive substring test against the pipe list, so a fragment such
        ' as "NAME" also matches. An empty column name matches as well, because InStr returns the
        ' start position for an empty search string.
        If V_blnCheckAll = True Or InStr(1, "PREFIX|SUFFIX|FIRSTNAME|LASTNAME|MIDDLENAME|COMPANYNAME|FULLNAME|SALUTATION|DISPLAYNAME", V_strColumnName, CompareMethod.Text) > 0 Then
            UpdateAnyBlankNamesNew(Sys, R_objSW, True)
            IsResultsDisplayName(R_objSW, False)
        End If

        ' Full-record steps; a failed check sets blnReturn but does not stop the later steps.
        If V_blnCheckAll Then
            'Make sure some of the required Fields have a value
            If Len(Trim(R_objSW.DefField("DisplayName").Value)) = 0 Then
                Sys.m_strErrors = "The Display Name cannot be blank." & "Please enter an Individual and/or Company name in The Display Name."
                blnReturn = False
            End If

            'If We are adding a new Contact, then
            'Get New Contact ID...
            If R_objSW.DefField("ContactID").Value = 0 Then
                ' A ContactID of 0 marks a new contact: it takes the next number from SeqNumbers,
                ' and Sys.CountContactRecords is raised by one for each ID issued.
                R_objSW.DefField("ContactID").Value = NewSeqID(Sys.objCommonDB, "Results_Contacts", "ContactID", "SeqNumbers", "Results_Contacts", False)
                R_objSW.DefField("ContactID").Changed = True
                Sys.CountContactRecords = Sys.CountContactRecords + 1
            End If

            'Concatenate City, State and Zipcode ... 
            R_objSW.DefField("CityStateZip").Value = SetCityStateZip(R_objSW)
            R_objSW.DefField("CityStateZip").Changed = True

            'Concatenate all phone numbers from Phone1, Phone2, Fax, Mobile, AutoDialerPhone, AssistantPhone and Other
            R_objSW.DefField("AllPhoneNumbers").Value = SetAllPhoneNumbers(R_objSW)
            R_objSW.DefField("AllPhoneNumbers").Changed = True

            ' The user's SecUsers row is found by Field4 equal to xx_crypt of the upper-cased user
            ' ID; single quotes are doubled so the value stays a valid SQL literal. This runs even
            ' when blnReturn is already False.
            strSQL = "UPDATE SecUsers SET LastContactID = " & R_objSW.DefField("ContactID").Value & " WHERE Field4 = '" & Replace(xx_crypt(UCase(Sys.objSecurity.UserID)), "'", "''") & "'"
            Sys.objCommonDB.ExecuteSQL(strSQL)

            ' Keeps the in-memory security object in step with the row just updated.
            Sys.objSecurity.LastContactID = R_objSW.DefField("ContactID").Value

            IsResultsDisplayName(R_objSW, True)

            'If this client is using SW, then:
            'If this is the first time this form is being loaded then the Soundex fields wont have values.	'This locgic should only be read from the databse and not saved to the database. 
            If R_objSW.Fields.Contains("SoundexFirstName") = False Then
                objSWField = New ScreenWizard.SWField
                objSWField.Name = "SoundexFirstName"
                objSWField.Value = vbNull
                objSWField.FieldType = SwFieldType.swcharacter
                R_objSW.Fields.Add(objSWField, objSWField.Name)
            End If

            R_objSW.DefField("SoundexFirstName").Value = Soundex(R_objSW.DefField("FirstName").Value)
            R_objSW.DefField("SoundexFirstName").Changed = True

            If R_objSW.Fields.Contains("SoundexLastName") = False Then
                objSWField = New ScreenWizard.SWField
                objSWField.Name = "SoundexLastName"
                objSWField.Value = vbNull
                objSWField.FieldType = SwFieldType.swcharacter
                R_objSW.Fields.Add(objSWField, objSWField.Name)
            End If

            R_objSW.DefField("SoundexLastName").Value = Soundex(R_objSW.DefField("LastName").Value)
            R_objSW.DefField("SoundexLastName").Changed = True

            If R_objSW.Fields.Contains("SoundexCompanyName") = False Then
                objSWField = New ScreenWizard.SWField
                objSWField.Name = "SoundexCompanyName"
                objSWField.Value = vbNull
                objSWField.FieldType = SwFieldType.swcharacter
                R_objSW.Fields.Add(objSWField, objSWField.Name)
            End If

            R_objSW.DefField("SoundexCompanyName").Value = Soundex(R_objSW.DefField("CompanyName").Value)
            R_objSW.DefField("SoundexCompanyName").Changed = True

            ' Table 64 adds the portal login uniqueness check, the configured required fields, the
            ' auto event and the money rounding.
            If v_lngTableNumber = 64 Then


                If Len(R_objSW.DefField("PORTALLOGINUSERNAME").Value) > 0 Then
                    Dim objTestRS As Arrayset
                    objTestRS = New Arrayset
                    ' Excluding the current ContactID keeps a saved contact from clashing with its
                    ' own username; any other row with the same name fails the check.
                    strSQL = "SELECT PortalLoginUserName FROM RESULTS_Contacts WHERE PortalLoginUserName = '" & Replace(R_objSW.DefField("PORTALLOGINUSERNAME").Value, "'", "''") & "' And ContactID <> " & R_objSW.DefField("ContactID").Value
                    If Sys.objCommonDB.OpenArraySet(strSQL, objTestRS) Then
                        If objTestRS.IsEmptySet() = False Then
                            Sys.m_strErrors = "The Portal UserID " & R_objSW.DefField("PORTALLOGINUSERNAME").Value & " is already in use."
                            blnReturn = False
                        End If
                    End If
                End If

                ' Source is required only when CFG_SourceReq is exactly "Y"; whitespace-only
                ' values count as blank because of Trim.
                If Sys.Value("CFG_SourceReq") = "Y" And Len(Trim(R_objSW.DefField("ContactSource").Value)) = 0 Then
                    Sys.m_strErrors = "The Source cannot be blank." & "Please Specify a Contact Source."
                    blnReturn = False
                End If

                If Sys.Value("CFG_TerritoryReq") = "Y" And Len(Trim(R_objSW.DefField("Territory").Value)) = 0 Then
                    Sys.m_strErrors = "The Territory cannot be blank." & "Please Specify a Territory in the Add'l Info Tab."
                    blnReturn = False
                End If


                ' The auto event fires only if every check so far passed, and this variant passes
                ' the contact's Notes through.
                If blnReturn Then

                    'Execute Active Events for auto generation of Activities
                    CheckAutoEvent(Sys, R_objSW.DefField("ContactID").Value, R_objSW.DefField("ContactType").Value, R_objSW.DefField("Notes").Value)

                End If

                'Apply rounding to money values
                R_objSW.DefField("User19").Value = System.Math.Round(R_objSW.DefField("User19").Value, 2)
                R_objSW.DefField("User19").Changed = True
                R_objSW.DefField("User20").Value = System.Math.Round(R_objSW.DefField("User20").Value, 2)
                R_objSW.DefField("User20").Changed = True

                ' Math.Round with two digits rounds midpoints to the even digit, so a Decimal
                ' 2.345 becomes 2.34 and 2.355 becomes 2.36. Each rounded field is flagged Changed
                ' even if its value did not move.
                R_objSW.DefField("INVYTDBILLED").Value = System.Math.Round(R_objSW.DefField("INVYTDBILLED").Value, 2)
                R_objSW.DefField("INVYTDBILLED").Changed = True
                R_objSW.DefField("INVHTDBILLED").Value = System.Math.Round(R_objSW.DefField("INVHTDBILLED").Value, 2)
                R_objSW.DefField("INVHTDBILLED").Changed = True
                R_objSW.DefField("INVYTDPAID").Value = System.Math.Round(R_objSW.DefField("INVYTDPAID").Value, 2)
                R_objSW.DefField("INVYTDPAID").Changed = True
                R_objSW.DefField("INVHTDPAID").Value = System.Math.Round(R_objSW.DefField("INVHTDPAID").Value, 2)
                R_objSW.DefField("INVHTDPAID").Changed = True
                R_objSW.DefField("INVBalanceDue").Value = System.Math.Round(R_objSW.DefField("INVBalanceDue").Value, 2)
                R_objSW.DefField("INVBalanceDue").Changed = True
                R_objSW.DefField("InvCreditLimit").Value = System.Math.Round(R_objSW.DefField("InvCreditLimit").Value, 2)
                R_objSW.DefField("InvCreditLimit").Changed = True

            End If

            ' AssignedTo defaults to the current user only when the config flag is "Y", the form
            ' has no AssociateID field, and AssignedTo is an empty string.
            If Sys.Value("CFG_DefaultAssignedTo") = "Y" And R_objSW.Fields.Contains("AssociateID") = False Then
                If R_objSW.DefField("AssignedTo").Value = String.Empty Then
                    R_objSW.DefField("AssignedTo").Value = Sys.objSecurity.ProperUserID
                    R_objSW.DefField("AssignedTo").Changed = True
                End If
            End If

        End If

        Return blnReturn

    End Function

    ''' <summary>
    ''' Variant of the validator above: ZipValidate runs for every column when licensed, leading
    ''' spaces are stripped from name fields, and ContactID assignment is limited to table 64. It
    ''' adds no Soundex, portal or rounding steps and passes no notes to CheckAutoEvent.
    ''' </summary>
    Private Function ContactsValidInput(ByRef Sys As clsSystem, ByRef R_objSW As ScreenWizard.clsSW, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByVal V_strActivity As String, ByVal v_lngTableNumber As Long) As Boolean

        Dim strSQL As String
        Dim blnReturn As Boolean

        blnReturn = True

        If Sys.LIC_OptionsPack = True Then
            ZipValidate(Sys, R_objSW)
        End If

        If V_blnCheckAll = True Or InStr(1, "PREFIX|SUFFIX|FIRSTNAME|LASTNAME|MIDDLENAME|COMPANYNAME", V_strColumnName, CompareMethod.Text) > 0 Then

            ' Only a leading space triggers the fix, e.g. "  Ann" becomes "Ann" and is flagged
            ' Changed; trailing spaces are kept, and a value with no leading space is not marked.
            If Left(R_objSW.DefField("firstname").Value, 1) = " " Then
                R_objSW.DefField("firstname").Value = LTrim(R_objSW.DefField("firstname").Value)
                R_objSW.DefField("firstname").Changed = True
            End If

            If Left(R_objSW.DefField("lastname").Value, 1) = " " Then
                R_objSW.DefField("lastname").Value = LTrim(R_objSW.DefField("lastname").Value)
                R_objSW.DefField("lastname").Changed = True
            End If

            If Left(R_objSW.DefField("companyname").Value, 1) = " " Then
                R_objSW.DefField("companyname").Value = LTrim(R_objSW.DefField("companyname").Value)
                R_objSW.DefField("companyname").Changed = True
            End If


            IsResultsDisplayName(R_objSW, False)

        End If

        ' Display Name and Salutation are trimmed the same way, then blank names are filled
        ' through UpdateAnyBlankNames, which takes no Sys argument.
        If V_blnCheckAll = True Or V_strColumnName = "FULLNAME" Or V_strColumnName = "SALUTATION" Or V_strColumnName = "DISPLAYNAME" Then


            If Left(R_objSW.DefField("DisplayName").Value, 1) = " " Then
                R_objSW.DefField("DisplayName").Value = LTrim(R_objSW.DefField("DisplayName").Value)
                R_objSW.DefField("DisplayName").Changed = True
            End If

            If Left(R_objSW.DefField("Salutation").Value, 1) = " " Then
                R_objSW.DefField("Salutation").Value = LTrim(R_objSW.DefField("Salutation").Value)
                R_objSW.DefField("Salutation").Changed = True
            End If

            UpdateAnyBlankNames(R_objSW, True)
        End If

        If V_blnCheckAll Then

            'Make sure some of the required Fields have a value
            If Len(Trim(R_objSW.DefField("DisplayName").Value)) = 0 Then
                Sys.m_strErrors = "The Display Name cannot be blank.  Please enter an " & "Individual and/or Company name in The Display Name."
                blnReturn = False
            End If

            If v_lngTableNumber = 64 Then

                'If We are adding a new Contact, then Get New Contact ID...
                If R_objSW.DefField("ContactID").Value = 0 OrElse (V_strActivity = "ADD" AndAlso R_objSW.DefField("ContactID").Changed = False) Then
                    R_objSW.DefField("ContactID").Value = NewSeqID(Sys.objCommonDB, "Results_Contacts", "ContactID", "SeqNumbers", "Results_Contacts", False)
                    R_objSW.DefField("ContactID").Changed = True
                    Sys.CountContactRecords = Sys.CountContactRecords + 1
                End If

            End If

            'Concatenate City, State and Zipcode ... 
            R_objSW.DefField("CityStateZip").Value = SetCityStateZip(R_objSW)
            R_objSW.DefField("CityStateZip").Changed = True

            'Concatenate all phone numbers from Phone1, Phone2, Fax, Mobile, AutoDialerPhone, AssistantPhone and Other
            R_objSW.DefField("AllPhoneNumbers").Value = SetAllPhoneNumbers(R_objSW)
            R_objSW.DefField("AllPhoneNumbers").Changed = True

            ' Same SecUsers update as in the validator above; the ContactID may still be 0 here
            ' for tables other than 64.
            strSQL = "UPDATE SecUsers SET LastContactID = " & R_objSW.DefField("ContactID").Value & " " & "WHERE Field4 = '" & Replace(xx_crypt(UCase(Sys.objSecurity.UserID)), "'", "''") & "'"
            Sys.objCommonDB.ExecuteSQL(strSQL)

            Sys.objSecurity.LastContactID = R_objSW.DefField("ContactID").Value

            IsResultsDisplayName(R_objSW, True)

            If v_lngTableNumber = 64 Then

                If Sys.Value("CFG_SourceReq") = "Y" And Len(Trim(R_objSW.DefField("ContactSource").Value)) = 0 Then
                    Sys.m_strErrors = "The Source cannot be blank.  Please enter a Source in the Summary Tab."
                    blnReturn = False
                End If

                If Sys.Value("CFG_TerritoryReq") = "Y" And Len(Trim(R_objSW.DefField("Territory").Value)) = 0 Then
                    Sys.m_strErrors = "The Territory cannot be blank. " & "  Please enter a Territory in the Summary Tab."
                    blnReturn = False
                End If

                ' Notes are passed as empty text here, so the event receives none.
                If blnReturn Then
                    'Execute Active Events for auto generation of Activities
                    CheckAutoEvent(Sys, R_objSW.DefField("ContactID").Value, R_objSW.DefField("ContactType").Value, "")
                End If

            End If

        End If

        Return blnReturn

    End Function

    ''' <summary>
    ''' Runs the event tied to a contact type only when the type differs from the one stored for
    ''' this contact. A matching stored type jumps to OutOfHere, so nothing fires; a missing row, as
    ''' for an unsaved contact, goes straight to the lookup. The event's ID comes from
    ''' Lookup_ContactTypes by code, and ExecuteAutoEvent is called when that ID is above zero.
    ''' </summary>
    Private Sub CheckAutoEvent(ByRef Sys As clsSystem, ByVal v_lngContactID As Long, ByVal v_strContactType As String, Optional ByVal v_strNotes As String = "")

        Dim strSQL As String = ""
        Dim objRS, objRSAct, objRSContact As Arrayset
        Dim blnClosingEvent As Boolean

        objRSContact = New Arrayset
        objRSAct = New Arrayset
        objRS = New Arrayset
        blnClosingEvent = False

        'Check for a status change

        If v_strContactType = "QUICK_ADD" Then blnClosingEvent = True

        strSQL = "SELECT ContactType FROM Results_Contacts WHERE ContactId = " & v_lngContactID
        If Sys.objCommonDB.OpenArraySet(strSQL, objRSContact) Then
            If objRSContact.IsEmptySet() = False Then

                ' Select Case compares with the module's default binary text comparison, so types
                ' differing only in letter case are treated as a change.
                Select Case objRSContact.DefField("ContactType").Value(-1)
                    Case v_strContactType
                        GoTo OutOfHere
                    Case Else
                        If blnClosingEvent = True Then
                            v_strContactType = objRSContact.DefField("ContactType").Value(-1)
                        End If
                End Select
            End If
        End If

        'Check Lookup_ContactTypes for EventID and call execute..

        strSQL = "SELECT EventID FROM Lookup_ContactTypes WHERE Code = '" & Replace(v_strContactType, "'", "''") & "'"

        If Sys.objCommonDB.OpenArraySet(strSQL, objRS) Then

            If objRS.IsEmptySet() = False Then

                ' An EventID of 0 or less means no event is set up for that type, and the call is
                ' skipped.
                If objRS.DefField("EventID").Value(-1) > 0 Then

                    ExecuteAutoEvent(Sys, objRS.DefField("EventID").Value(-1), v_lngContactID, blnClosingEvent, v_strNotes, 0, 0, "")

                End If
            End If

        End If

' Exit target for the unchanged-type case; nothing runs after it.
OutOfHere:

    End Sub

End Module
