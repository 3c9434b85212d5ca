' Tidies the person-name fields of a clsSW record and fills blank ones from the others.
' UpdateAnyBlankNamesNew strips leading spaces, builds FullName from its parts or splits FullName
' into parts, then defaults Salutation and DisplayName; UpdateAnyBlankNames does only the
' defaulting. SetDefaultFullName and the two salutation functions build those defaults. When
' v_blnFromSW is True, each field rewritten is also flagged Changed. IsResultsDisplayName keeps
' Static copies of the name fields between calls, so its result depends on the record seen in the
' previous call.
Imports ScreenWizard

Partial Public Module Lib_SW_Results

    Public Sub UpdateAnyBlankNamesNew(ByRef sys As CommonSystem.clsSystem, ByRef R_objSW As clsSW, Optional v_blnFromSW As Boolean = True)
        ' Appending a space before Left makes the test read a space for an empty value too, so a
        ' field is rewritten when it is empty or starts with a space; LTrim turns "  Ann" into
        ' "Ann".
        If R_objSW.DefField("FirstName").Value.ToString.Length = 0 Or Left(R_objSW.DefField("firstname").Value & " ", 1) = " " Then
            R_objSW.DefField("firstname").Value = LTrim(R_objSW.DefField("firstname").Value)
            If v_blnFromSW Then R_objSW.DefField("firstname").Changed = True
        End If

        If R_objSW.DefField("lastname").Value.ToString.Length = 0 Or Left(R_objSW.DefField("lastname").Value & " ", 1) = " " Then
            R_objSW.DefField("lastname").Value = LTrim(R_objSW.DefField("lastname").Value)
            If v_blnFromSW Then R_objSW.DefField("lastname").Changed = True
        End If

        If R_objSW.DefField("companyname").Value.ToString.Length = 0 Or Left(R_objSW.DefField("companyname").Value & " ", 1) = " " Then
            R_objSW.DefField("companyname").Value = LTrim(R_objSW.DefField("companyname").Value)
            If v_blnFromSW Then R_objSW.DefField("companyname").Changed = True
        End If

        If R_objSW.DefField("FullName").Value.ToString.Length = 0 Or Left(R_objSW.DefField("FullName").Value & " ", 1) = " " Then
            R_objSW.DefField("FullName").Value = LTrim(R_objSW.DefField("FullName").Value)
            If v_blnFromSW Then R_objSW.DefField("FullName").Changed = True
        End If

        ' DisplayName and Salutation are checked for Nothing first, so both their trim step and
        ' their later defaulting are skipped when the field holds no value.
        If R_objSW.DefField("DisplayName").Value IsNot Nothing Then
            If R_objSW.DefField("DisplayName").Value.ToString.Length = 0 Or Left(R_objSW.DefField("DisplayName").Value & " ", 1) = " " Then
                R_objSW.DefField("DisplayName").Value = LTrim(R_objSW.DefField("DisplayName").Value)
                If v_blnFromSW Then R_objSW.DefField("DisplayName").Changed = True
            End If
        End If

        If R_objSW.DefField("Salutation").Value IsNot Nothing Then
            If R_objSW.DefField("Salutation").Value.ToString.Length = 0 Or Left(R_objSW.DefField("Salutation").Value & " ", 1) = " " Then
                R_objSW.DefField("Salutation").Value = LTrim(R_objSW.DefField("Salutation").Value)
                If v_blnFromSW Then R_objSW.DefField("Salutation").Changed = True
            End If
        End If

        ' Runs after the leading-space trims, so a FullName of only spaces counts as blank here
        ' and is rebuilt from Prefix, first, middle and last name and Suffix.
        If Len(Trim(R_objSW.DefField("FullName").Value)) = 0 Then
            R_objSW.DefField("FullName").Value = SetDefaultFullName(R_objSW)
            If v_blnFromSW Then
                ' The global copy of the full name is refreshed only on this path, when the full
                ' name was defaulted and the call is flagged v_blnFromSW.
                G_strContactFullName = CStr(R_objSW.DefField("FullName").Value)
                R_objSW.DefField("FullName").Changed = True
            End If
        Else
            ' FullName is present but both name parts are blank, so FullName is split instead; the
            ' current field values go in and whatever the variables hold after the call is written
            ' back to all six fields.
            If Len(Trim(R_objSW.DefField("firstname").Value)) = 0 And Len(Trim(R_objSW.DefField("lastname").Value)) = 0 Then
                Dim strTitle, strFirstName, strMiddleName, strLastName, strSuffix As String
                Dim strSalutation As String
                strTitle = CStr(R_objSW.DefField("Prefix").Value)
                strFirstName = CStr(R_objSW.DefField("firstname").Value)
                strMiddleName = CStr(R_objSW.DefField("MiddleName").Value)
                strLastName = CStr(R_objSW.DefField("lastname").Value)
                strSuffix = CStr(R_objSW.DefField("Suffix").Value)
                strSalutation = CStr(R_objSW.DefField("Salutation").Value)
                ParseName(CStr(R_objSW.DefField("FullName").Value), strTitle, strFirstName, strMiddleName, strLastName, strSuffix, strSalutation, "", "")
                R_objSW.DefField("Prefix").Value = strTitle
                R_objSW.DefField("firstname").Value = strFirstName
                R_objSW.DefField("MiddleName").Value = strMiddleName
                R_objSW.DefField("lastname").Value = strLastName
                R_objSW.DefField("Suffix").Value = strSuffix
                R_objSW.DefField("Salutation").Value = strSalutation
                If v_blnFromSW Then
                    R_objSW.DefField("Prefix").Changed = True
                    R_objSW.DefField("firstname").Changed = True
                    R_objSW.DefField("MiddleName").Changed = True
                    R_objSW.DefField("lastname").Changed = True
                    R_objSW.DefField("Suffix").Changed = True
                    R_objSW.DefField("Salutation").Changed = True
                End If
            End If
        End If

        ' Salutation is defaulted only after FullName and the name parts are settled, so it is
        ' built from the values just parsed or assembled.
        If R_objSW.DefField("Salutation").Value IsNot Nothing Then
            If Len(Trim(R_objSW.DefField("Salutation").Value)) = 0 Then
                ' Example: first name "Ann", last name "Lee", Prefix "Ms" gives "Ms Lee"; with no
                ' Prefix the FullName is used.
                R_objSW.DefField("Salutation").Value = SetDefaultSalutationNew(R_objSW.DefField("firstname").Value, R_objSW.DefField("lastname").Value, R_objSW.DefField("Prefix").Value, R_objSW.DefField("FullName").Value)
                If v_blnFromSW Then R_objSW.DefField("Salutation").Changed = True
            End If
        End If

        ' DisplayName comes last, after every other name field has been filled.
        If R_objSW.DefField("DisplayName").Value IsNot Nothing Then
            If Len(Trim(R_objSW.DefField("DisplayName").Value)) = 0 Then
                R_objSW.DefField("DisplayName").Value = SetDefaultDisplayNameNew(sys, R_objSW)
                If v_blnFromSW Then R_objSW.DefField("DisplayName").Changed = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike UpdateAnyBlankNamesNew, leading spaces are not stripped, FullName is never parsed
    ''' into parts and no global value is updated; the same order of FullName, then Salutation, then
    ''' DisplayName is kept.
    ''' </summary>
    Public Sub UpdateAnyBlankNames(ByRef R_objSW As clsSW, Optional v_blnFromSW As Boolean = True)

        If Len(Trim(R_objSW.DefField("FullName").Value)) = 0 Then
            R_objSW.DefField("FullName").Value = SetDefaultFullName(R_objSW)
            If v_blnFromSW Then R_objSW.DefField("FullName").Changed = True
        End If

        'Avoid blank Salutation
        If Len(Trim(R_objSW.DefField("Salutation").Value)) = 0 Then
            R_objSW.DefField("Salutation").Value = SetDefaultSalutation(R_objSW)
            If v_blnFromSW Then R_objSW.DefField("Salutation").Changed = True
        End If

        If Len(Trim(R_objSW.DefField("DisplayName").Value)) = 0 Then
            R_objSW.DefField("DisplayName").Value = SetDefaultDisplayName(R_objSW)
            If v_blnFromSW Then R_objSW.DefField("DisplayName").Changed = True
        End If
    End Sub

    Public Function SetDefaultFullName(ByRef R_objSW As clsSW) As String
        Dim strFullName As String
        ' Each blank part collapses to "" through LTrim(Trim(x) & " "), so no double spaces
        ' appear. Example: Prefix "Dr", first "Ann", middle blank, last "Lee", Suffix "Jr" gives
        ' "Dr Ann Lee, Jr".
        strFullName = LTrim(Trim(R_objSW.DefField("Prefix").Value) & " ") & LTrim(Trim(R_objSW.DefField("firstname").Value) & " ") & LTrim(Trim(R_objSW.DefField("MiddleName").Value) & " ") & LTrim(Trim(R_objSW.DefField("lastname").Value)) & IIf(Len(Trim(R_objSW.DefField("Suffix").Value)) > 0, ", " & Trim(R_objSW.DefField("Suffix").Value), "")
        Return strFullName
    End Function

    Public Function SetDefaultSalutation(ByRef R_objSW As clsSW) As String
        Dim strSalutation As String
        ' Three cases in order: with no first or last name the fixed "Sir/Madam"; with a Prefix
        ' and last name "Prefix Lastname"; otherwise the FullName as it stands, which may itself
        ' be blank.
        If Len(Trim(R_objSW.DefField("firstname").Value)) = 0 And Len(Trim(R_objSW.DefField("lastname").Value)) = 0 Then
            strSalutation = "Sir/Madam"
        ElseIf Len(Trim(R_objSW.DefField("Prefix").Value)) > 0 And Len(Trim(R_objSW.DefField("lastname").Value)) > 0 Then
            strSalutation = LTrim(Trim(R_objSW.DefField("Prefix").Value) & " ") & Trim(R_objSW.DefField("lastname").Value)
        Else
            strSalutation = R_objSW.DefField("FullName").Value
        End If
        Return strSalutation
    End Function

    ''' <summary>
    ''' Same three rules as SetDefaultSalutation, applied to plain strings instead of fields.
    ''' </summary>
    Public Function SetDefaultSalutationNew(ByVal V_strFirstName As String, ByVal V_strLastName As String, ByVal V_strPrefix As String, ByVal v_strFullName As String) As String
        Dim strSalutation As String
        If Len(Trim(V_strFirstName)) = 0 And Len(Trim(V_strLastName)) = 0 Then
            strSalutation = "Sir/Madam"
        ElseIf Len(Trim(V_strPrefix)) > 0 And Len(Trim(V_strLastName)) > 0 Then
            strSalutation = LTrim(Trim(V_strPrefix) & " ") & Trim(V_strLastName)
        Else
            strSalutation = v_strFullName
        End If
        Return strSalutation
    End Function

    ''' <summary>
    ''' Returns True when DisplayName was blank or matched one of the forms generated from the
    ''' cached names, and in both cases rewrites it; a match keeps the same form for the record's
    ''' current names.
    ''' </summary>
    Private Function IsResultsDisplayName(ByRef R_objSW As clsSW, ByVal l_blnReset As Boolean) As Boolean
        Dim blnIsResultsDisplayName As Boolean
        ' Static, so these cached names survive between calls and are shared by every caller of
        ' this function.
        Static c_strFirstName, c_strLastName, c_strMiddleName, c_strSuffix, c_strCompanyName As String
        Dim v_objSW As New clsSW
        Dim v_objField As SWField
        Dim colVariables As Object
        Dim lngNumberOfNames As Integer
        Dim r As Integer

        ' Static strings start as Nothing, whose trimmed length is 0, so the first call always
        ' loads the cache; a reset reloads it from this record.
        If Len(Trim(c_strFirstName)) = 0 Or l_blnReset Then
            c_strFirstName = R_objSW.DefField("firstname").Value
            c_strLastName = R_objSW.DefField("lastname").Value
            c_strMiddleName = R_objSW.DefField("MiddleName").Value
            c_strSuffix = R_objSW.DefField("Suffix").Value
            c_strCompanyName = R_objSW.DefField("companyname").Value
        End If

        ' The cached values are copied into a separate record so that SetDisplayName can list the
        ' display names the previous names would have produced.
        v_objField = New SWField
        v_objField.Name = "FirstName"
        v_objField.Value = c_strFirstName
        v_objSW.Fields.Add(v_objField, v_objField.Name)
        v_objField = New SWField
        v_objField.Name = "MiddleName"
        v_objField.Value = c_strMiddleName
        v_objSW.Fields.Add(v_objField, v_objField.Name)
        v_objField = New SWField
        v_objField.Name = "LastName"
        v_objField.Value = c_strLastName
        v_objSW.Fields.Add(v_objField, v_objField.Name)
        v_objField = New SWField
        v_objField.Name = "Suffix"
        v_objField.Value = c_strSuffix
        v_objSW.Fields.Add(v_objField, v_objField.Name)
        v_objField = New SWField
        v_objField.Name = "CompanyName"
        v_objField.Value = c_strCompanyName
        v_objSW.Fields.Add(v_objField, v_objField.Name)

        blnIsResultsDisplayName = False

        ' On this path the cache is not refreshed, so the next call still compares against the
        ' names loaded earlier.
        If Len(Trim(R_objSW.DefField("DisplayName").Value)) = 0 Then
            blnIsResultsDisplayName = True
            R_objSW.DefField("DisplayName").Value = SetDefaultDisplayName(R_objSW)
            R_objSW.DefField("DisplayName").Changed = True
        Else
            colVariables = SetDisplayName(v_objSW)
            ' Only column 0 of each row of the array is compared, and the loop walks rows 0 to its
            ' upper bound.
            lngNumberOfNames = UBound(colVariables, 1)
            For r = 0 To lngNumberOfNames
                If R_objSW.DefField("DisplayName").Value = colVariables(r, 0) Then
                    blnIsResultsDisplayName = True
                    Exit For
                End If
            Next r

            ' Without an Exit For the loop leaves r one past the bound, for example 4 when the
            ' bound is 3, so this branch runs only on a match; row r of the list built from the
            ' current record then holds the same form as the one matched.
            If r <= lngNumberOfNames Then
                colVariables = SetDisplayName(R_objSW)
                R_objSW.DefField("DisplayName").Value = colVariables(r, 0)
                R_objSW.DefField("DisplayName").Changed = True
            End If

            ' The cache is updated to this record so the next call compares against these names.
            c_strFirstName = R_objSW.DefField("firstname").Value
            c_strLastName = R_objSW.DefField("lastname").Value
            c_strMiddleName = R_objSW.DefField("MiddleName").Value
            c_strSuffix = R_objSW.DefField("Suffix").Value
            c_strCompanyName = R_objSW.DefField("companyname").Value
        End If

        Return blnIsResultsDisplayName
    End Function

End Module
