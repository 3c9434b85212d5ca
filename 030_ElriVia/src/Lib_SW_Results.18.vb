Option Strict Off
Option Explicit On


Imports ElriVia.Lib
Partial Module Lib_SW_Results
    ''' <summary>
    ''' Returns True unless a required-field check fails. Required checks, ID assignment and
    ''' combined fields run only when V_blnCheckAll is set.
    ''' </summary>
    Private Function ValidateContacts(ByRef Sys As CommonSystem.clsSystem, ByRef R_objSW As Object, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByVal V_strActivity As String, ByVal v_lngTableNumber As Long) As Boolean
        Dim l_strSQL As String


        'GAP-41 : - Check against the constraints defined for the different fields.
        ValidateContacts = True
        ' Runs on every call, whatever column triggered it.
        If Sys.LIC_OptionsPack = True Then
            ZipValidate(Sys, R_objSW)
        End If

        'SYS2281 - Don't make this autoformat unless Screenwizard is the one calling
        ' ValidateContacts.  If EmailDB or others are calling it, we don't want to
        ' autoupdate - might be overwriting non-standard data.
        If V_blnCheckAll Or (InStr(1, "PREFIX|SUFFIX|FIRSTNAME|LASTNAME|MIDDLENAME|COMPANYNAME", V_strColumnName, vbTextCompare) > 0) Then
            'Check Firstname
            If Left(R_objSW("firstname").Value, 1) = " " Then
                ' Without Changed the object does not save the trimmed value.
                R_objSW("firstname").Value = LTrim(R_objSW("firstname").Value)
                'MAKE SURE THE OBJECT UPDATES
                R_objSW("firstname").Changed = True
            End If
            'now check Lastname
            If Left(R_objSW("lastname").Value, 1) = " " Then
                R_objSW("lastname").Value = LTrim(R_objSW("lastname").Value)
                'MAKE SURE THE OBJECT UPDATES
                R_objSW("lastname").Changed = True
            End If
            'now check Companyname
            If Left(R_objSW("companyname").Value, 1) = " " Then
                R_objSW("companyname").Value = LTrim(R_objSW("companyname").Value)
                'MAKE SURE THE OBJECT UPDATES
                R_objSW("companyname").Changed = True
            End If
            'Need to handle display name
            Call IsResultsDisplayName(R_objSW, False)
        End If

        ' Unlike the name-field check, these column names match exactly and case-sensitively.
        If V_blnCheckAll Or V_strColumnName = "FULLNAME" Or V_strColumnName = "SALUTATION" Or V_strColumnName = "DISPLAYNAME" Then
            If Left(R_objSW("DisplayName").Value, 1) = " " Then
                R_objSW("DisplayName").Value = LTrim(R_objSW("DisplayName").Value)
                'MAKE SURE THE OBJECT UPDATES
                R_objSW("DisplayName").Changed = True
            End If
            If Left(R_objSW("Salutation").Value, 1) = " " Then
                R_objSW("Salutation").Value = LTrim(R_objSW("Salutation").Value)
                'MAKE SURE THE OBJECT UPDATES
                R_objSW("Salutation").Changed = True
            End If
            ' Runs after trimming so blank checks see the cleaned values.
            UpdateAnyBlankNames(R_objSW, True)
        End If

        If V_blnCheckAll Then
            'Check for required fields
            'Checks for Contact Name right now.  To add new required fields, add checks here
            If Len(Trim(R_objSW("DisplayName").Value)) = 0 Then
                Sys.m_strErrors = "The Display Name cannot be blank.  Please enter an Individual and/or Company name in The Display Name."
                ValidateContacts = False
            End If
            ' A ContactID of 0 marks a new record. It gets a fresh sequence number and is counted
            ' once, since the ID is then nonzero.
            If R_objSW("ContactID").Value = 0 Then
                R_objSW("ContactID").Value = NewSeqID(Sys.objCommonDB, "Results_Contacts", "ContactID", "SeqNumbers", "Results_Contacts", False)
                'UPDATE THE OBJECT
                R_objSW("ContactID").Changed = True
                Sys.CountContactRecords = Sys.CountContactRecords + 1
            End If

            ' Update city state zip and phone fields
            R_objSW("CityStateZip").Value = SetCityStateZip(R_objSW)
            R_objSW("CityStateZip").Changed = True
            R_objSW("AllPhoneNumbers").Value = SetAllPhoneNumbers(R_objSW)
            R_objSW("AllPhoneNumbers").Changed = True

            'UPDATE THE SECUSER TABLE WITH THE LAST CONTACTID AS A SHORTCUT
            'IF WE HAVE DROPPED OUT OF THE CONTACTS TAB BEFORE THE TAB VALIDATE KICKS IN
            l_strSQL = "UPDATE SecUsers SET LastContactID = " & R_objSW("ContactID").Value & " " & "WHERE Field4 = '" & Replace(xx_crypt(UCase(Sys.objSecurity.UserID)), "'", "''") & "'"
            ' Single quotes in the encoded user ID are doubled so the value stays inside the SQL
            ' literal.
            Call Sys.objCommonDB.ExecuteSQL(l_strSQL)
            ' Keeps the in-memory value in step with the SecUsers row just written.
            Sys.objSecurity.LastContactID = R_objSW("ContactID").Value
            'call the script for this form

            Call IsResultsDisplayName(R_objSW, True)

            '''''''''''''''''''''''''''''''''
            ' Special Case:
            ' if this is not available in the Contacts Tab, then we need to validate the fields manually
            If v_lngTableNumber = 64 Then

                If Sys.Value("CFG_SourceReq") = "Y" And Len(Trim(R_objSW("ContactSource").Value)) = 0 Then
                    ' m_strErrors is overwritten, so only the last failing check's message
                    ' survives, while the result stays False.
                    Sys.m_strErrors = "The Source cannot be blank.  Please enter a Source in the Summary Tab."
                    ValidateContacts = False
                End If

                If Sys.Value("CFG_TerritoryReq") = "Y" And Len(Trim(R_objSW("Territory").Value)) = 0 Then
                    Sys.m_strErrors = "The Territory cannot be blank.   Please enter a Territory in the Summary Tab."
                    ValidateContacts = False
                End If

                ' Also false when the display name check failed, so no auto event fires for an
                ' invalid record.
                If ValidateContacts Then
                    'AutoEvent
                    Call CheckAutoEvent(Sys, R_objSW("ContactID").Value, R_objSW("ContactType").Value)
                End If

            End If
            '''''''''''''''''''''''''''''''''''''

        End If

    End Function
    Private Sub CheckAutoEvent(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngContactID As Long, ByVal v_strContactType As String, Optional ByVal v_strNotes As String = "")
        'GAP-43 : This autoevent gets executed only a new Contact is created with the Contact Type specified in the CMS tool.
        Dim l_strSQL As String
        Dim l_rs As CommonDBLayer.Arrayset
        Dim l_rsTemp As CommonDBLayer.Arrayset
        Dim l_rs2 As CommonDBLayer.Arrayset
        Dim l_blnAutoAddress As Boolean

        l_strSQL = ""
        l_rs = New CommonDBLayer.Arrayset
        l_rs2 = New CommonDBLayer.Arrayset
        l_rsTemp = New CommonDBLayer.Arrayset
        l_blnAutoAddress = False

        If v_strContactType = "QUICK_ADD" Then
            l_blnAutoAddress = True
        End If

        l_strSQL = "SELECT ContactType FROM Results_Contacts WHERE ContactId = " & v_lngContactID
        If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rs) Then
            If Not l_rs.IsEmptySet Then
                ' The event runs only when the passed type differs from the stored one. If no row
                ' exists yet, the lookup below still runs.
                If l_rs("ContactType").Value(0) = v_strContactType Then
                    Exit Sub
                Else
                    If l_blnAutoAddress Then
                        ' For QUICK_ADD the stored type picks the event, and the auto-address flag
                        ' stays set for it.
                        v_strContactType = l_rs("ContactType").Value(0)
                    End If
                End If
            End If
        End If

        l_strSQL = "SELECT EventID FROM Lookup_ContactTypes WHERE Code = '" & Replace(v_strContactType, "'", "''") & "'"
        If Sys.objCommonDB.OpenArraySet(l_strSQL, l_rsTemp) Then
            If Not l_rsTemp.IsEmptySet Then
                If l_rsTemp("EventID").Value(0) > 0 Then
                    'Execute Event procedure script in Results
                    ExecuteAutoEvent(Sys, l_rsTemp("EventID").Value(0), v_lngContactID, l_blnAutoAddress, v_strNotes, 0, 0, "")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds "City, State Zip", leaving out missing parts.
    ''' </summary>
    Function SetCityStateZip(ByRef R_objSW As Object)
        ' Example: "Austin", "TX", "78701" gives "Austin, TX 78701". With city only, "Austin, " is
        ' trimmed to "Austin,". With no city the result is "TX 78701".
        SetCityStateZip = Trim(Trim(R_objSW("city").Value) & IIf(Len(Trim(R_objSW("city").Value)) > 0, ", ", "") & Trim(R_objSW("State").Value) & " " & Trim(R_objSW("zipCode").Value))
        ' Strip trailing , due to no state and zip existing
        If Right$(SetCityStateZip, 1) = "," Then
            ' Removes the comma left when state and zip are both blank.
            SetCityStateZip = Left(SetCityStateZip, Len(SetCityStateZip) - 1)
        End If

    End Function

End Module
