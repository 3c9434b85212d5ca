' The contact name and address helpers of the record screens, the VAT and product lookups and the
' time parsing that the rule handlers share. The web site's copies (061 Lib_SW_Results) carry the
' same rules; here the record is a clsSW or an Arrayset, both read through Fields(name).Value.
Partial Module SWResults

    ''' <summary>
    ''' Both names blank gives "Sir/Madam", then prefix plus last name (e.g. "Dr Lee"), otherwise the
    ''' full name.
    ''' </summary>
    Public Function SetDefaultSalutation(ByVal V_strFirstName As String, ByVal V_strLastName As String, ByVal V_strPrefix As String, Optional ByVal v_strFullName As String = "") As String
        If Len(Trim(V_strFirstName)) = 0 And Len(Trim(V_strLastName)) = 0 Then
            Return "Sir/Madam"
        ElseIf Len(Trim(V_strPrefix)) > 0 And Len(Trim(V_strLastName)) > 0 Then
            Return LTrim(Trim(V_strPrefix) & " ") & Trim(V_strLastName)
        End If
        Return v_strFullName
    End Function

    ''' <summary>
    ''' "Last, First (Company)"; a part that is blank drops its separator.
    ''' </summary>
    Public Function SetDefaultDisplayName(ByRef R_objSW As Object) As String
        Dim strLast As String = Trim(CStr(R_objSW.Fields("lastname").Value & ""))
        Dim strFirst As String = Trim(CStr(R_objSW.Fields("firstname").Value & ""))
        Dim strCompany As String = Trim(CStr(R_objSW.Fields("companyname").Value & ""))
        Return strLast & IIf(Len(strFirst) > 0 And Len(strLast) > 0, ", ", "") & strFirst &
            IIf((Len(strFirst) > 0 Or Len(strLast) > 0) And Len(strCompany) > 0, " (", "") & strCompany &
            IIf((Len(strFirst) > 0 Or Len(strLast) > 0) And Len(strCompany) > 0, ")", "")
    End Function

    ''' <summary>
    ''' Prefix, first, middle and last name with ", Suffix"; e.g. Dr, Ann, (blank), Lee, Jr gives "Dr Ann Lee, Jr".
    ''' </summary>
    Public Function SetDefaultFullName(ByRef R_objSW As Object) As String
        With R_objSW
            Return LTrim(Trim(CStr(.Fields("Prefix").Value & "")) & " ") & LTrim(Trim(CStr(.Fields("firstname").Value & "")) & " ") &
                LTrim(Trim(CStr(.Fields("MiddleName").Value & "")) & " ") & LTrim(Trim(CStr(.Fields("lastname").Value & ""))) &
                IIf(Len(Trim(CStr(.Fields("Suffix").Value & ""))) > 0, ", " & Trim(CStr(.Fields("Suffix").Value & "")), "")
        End With
    End Function

    ''' <summary>
    ''' "Springfield, IL 62704"; with no city the comma is left out.
    ''' </summary>
    Public Function SetCityStateZip(ByRef R_objSW As Object) As String
        Dim strCity As String = Trim(CStr(R_objSW.Fields("city").Value & ""))
        Dim strResult As String = Trim(strCity & IIf(Len(strCity) > 0, ", ", "") & Trim(CStr(R_objSW.Fields("State").Value & "")) & " " & Trim(CStr(R_objSW.Fields("zipCode").Value & "")))
        If Strings.Right(strResult, 1) = "," Then strResult = Strings.Left(strResult, Len(strResult) - 1)
        Return strResult
    End Function

    ''' <summary>
    ''' The phone numbers in the order Work, Home, Fax, Cell, Pager, skipping blank ones, e.g.
    ''' "Work: 555-0100 (12); Cell: 555-0199".
    ''' </summary>
    Public Function SetAllPhoneNumbers(ByRef R_objSW As Object) As String
        Dim strResult As String = ""
        For Each phone As String() In {New String() {"PhoneWork", "Work"}, New String() {"PhoneHome", "Home"}, New String() {"PhoneFax", "Fax"},
                                        New String() {"PhoneMobile", "Cell"}, New String() {"PhonePager", "Pager"}}
            Dim strNumber As String = Trim(CStr(R_objSW.Fields(phone(0)).Value & ""))
            If Len(strNumber) > 0 Then
                strResult &= IIf(Len(strResult) > 0, "; ", "") & phone(1) & ": " & strNumber
                Dim strExt As String = Trim(CStr(R_objSW.Fields(phone(0) & "Ext").Value & ""))
                If Len(strExt) > 0 Then strResult &= " (" & strExt & ")"
            End If
        Next
        Return strResult
    End Function

    ''' <summary>
    ''' The time part of a value, or the current time when it is not a time.
    ''' </summary>
    Public Function SOLROTIA_TimeValue(ByVal v_dtmDate As Object) As Object
        Try
            Return TimeValue(CStr(v_dtmDate))
        Catch ex As InvalidCastException
            Return TimeValue(CStr(Now))
        End Try
    End Function

    ''' <summary>
    ''' The contact's own VAT code when it has one, else the product's.
    ''' </summary>
    Public Function ContactVATCodeOverride(ByVal v_lngContactID As Object, ByVal v_strProductVatCode As String) As String
        ContactVATCodeOverride = v_strProductVatCode
        If Not IsNumeric(v_lngContactID) Then Exit Function
        Dim rsTmp As CommonDBLayer.Arrayset = Nothing
        If Program.CommonDB.OpenArraySet("SELECT VATCode FROM Results_Contacts WHERE ContactID = " & Val(v_lngContactID), rsTmp) AndAlso Not rsTmp.IsEmptySet Then
            If Trim(CStr(rsTmp.Fields("VATCode").Value & "")) <> "" Then ContactVATCodeOverride = Trim(CStr(rsTmp.Fields("VATCode").Value))
        End If
    End Function

    ''' <summary>
    ''' The WHERE fragment for service products that are unassigned or belong to this contact and
    ''' are not discontinued.
    ''' </summary>
    Private Function SQLProductCode(ByVal v_lngContactID As Object) As String
        Return "((Results_Products.Service='Y' AND (Results_Products.ContactID=0 OR Results_Products.ContactID Is Null))" &
            " OR (Results_Products.Service='Y' AND Results_Products.ContactID=" & Val(v_lngContactID) & "))" &
            " AND (Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
    End Function

End Module
