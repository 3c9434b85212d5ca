' Fills in and normalizes the address and name fields of a screen-wizard record. ZipValidate
' copies the zip, city, state and country into locals and passes them by reference to ZipFind.
' ZipFind overwrites them with the first matching row of Lookup_ZipCodes. ZipValidate then writes
' them back and flags each field changed, but only when the record was incomplete or differs from
' the lookup. UpdateAnyBlankNames fills an empty FullName, Salutation or DisplayName from its
' default builder.
Imports ElriVia.Lib_SOLROTIA_Utilities
Imports VBP_Controls.DynamicScreen.ScreenWizard


Partial Module Lib_SW_Results

    Private Sub ZipValidate(ByRef Sys As CommonSystem.clsSystem, ByRef R_objSW As Object)
        Dim intLoop As Integer = 0
        Dim intErrors As Integer = 0
        Dim strZip As String = ""
        Dim strCity As String = ""
        Dim strState As String = ""
        Dim strCountry As String = ""
        Dim blnChanged As Boolean = False


        If Len(Trim(R_objSW!zipCode.Value)) > 0 Then
            ' When CFG_DoNotValidateForeignZip is "Y" and a country other than USA or U.S.A. is
            ' entered, no lookup is done.
            If Sys.Value("CFG_DoNotValidateForeignZip") = "Y" And (Len(Trim(R_objSW!Country.Value)) > 0 And UCase(R_objSW!Country.Value) <> "USA" And UCase(R_objSW!Country.Value) <> "U.S.A.") Then

            Else
                strZip = R_objSW!zipCode.Value
                strCity = R_objSW!city.Value
                strState = R_objSW!State.Value
                strCountry = R_objSW!Country.Value
                If (ZipFind(Sys, strZip, strCity, strState, strCountry)) Then
                    ' A blank city or state, or a zip shorter than five characters, forces the
                    ' write-back.
                    blnChanged = Len(Trim(R_objSW!city.Value)) = 0 Or Len(Trim(R_objSW!State.Value)) = 0 Or Len(Trim(R_objSW!zipCode.Value)) < 5
                    ' ZipFind cuts a 10-character zip such as 12345-6789 to 12345. If the lookup
                    ' zip is shorter but shares the first five characters, the user's full value
                    ' is kept.
                    If Len(Trim(R_objSW!zipCode.Value)) = 10 And Len(Trim(strZip)) < 10 AndAlso Left(R_objSW!zipCode.Value, 5) = Left(strZip, 5) Then
                        strZip = R_objSW!zipCode.Value
                    End If
                    ' Case and surrounding spaces are ignored, so "boston" against "BOSTON" alone
                    ' causes no write.
                    If Not blnChanged And ((Trim(UCase(strCity)) <> Trim(UCase(R_objSW!city.Value))) Or (Trim(UCase(strState)) <> Trim(UCase(R_objSW!State.Value))) Or (Trim(UCase(strZip)) <> Trim(UCase(R_objSW!zipCode.Value)))) Then
                        blnChanged = True
                    End If
                    If blnChanged Then
                        R_objSW!city.Value = strCity
                        R_objSW!city.Changed = True
                        R_objSW!State.Value = strState
                        R_objSW!State.Changed = True
                        R_objSW!zipCode.Value = strZip
                        R_objSW!zipCode.Changed = True
                        R_objSW!Country.Value = strCountry
                        R_objSW!Country.Changed = True
                    End If
                End If
            End If
        End If
    End Sub


    Function ZipFind(ByRef Sys As CommonSystem.clsSystem, ByRef R_strZipX As String, ByRef R_strCityX As String, ByRef R_strStateX As String, ByRef R_strCountryX As String) As Boolean
        Dim strSql As String = ""
        Dim objSet As New CommonDBLayer.Arrayset
        Dim blnReturn As Boolean = False
        R_strZipX = UCase(Trim(R_strZipX))


        ' Only the first five characters of a 10-character zip are searched.
        If Len(R_strZipX) = 10 Then R_strZipX = Left(R_strZipX, 5)
        ' Single quotes are doubled and the wildcard is appended for a prefix match. The ordering
        ' makes the chosen first row predictable.
        strSql = "Select * from Lookup_ZipCodes WHERE ZipCode LIKE '" & Replace(R_strZipX, "'", "''") & Lib_SOLROTIA_Utilities.SQL_WildCard(Sys.DBType, True) & " ORDER BY City, ZipCode"
        Sys.objCommonDB.OpenArraySet(strSql, objSet)
        If objSet.IsEmptySet Then
            ' On no match the function returns False, and the zip argument keeps its trimmed,
            ' uppercased and possibly shortened form.
            If Sys.Value("CFG_ReportZipNotInLookup") = "Y" Then Sys.m_strErrors = "The Zip Code '" & R_strZipX & "' was not found in the lookup table"
        Else
            ' Only row 0 is used, even when several rows match the prefix.
            R_strZipX = objSet.DefField("zipCode").Value(0)
            R_strCityX = objSet.DefField("city").Value(0)
            R_strStateX = objSet.DefField("State").Value(0)
            R_strCountryX = objSet.DefField("Country").Value(0)
            blnReturn = True
        End If
        Return blnReturn
    End Function

    ''' <summary>
    ''' Passing False fills the blanks without setting their Changed flags.
    ''' </summary>
    Sub UpdateAnyBlankNames(ByRef R_objSW As Object, Optional ByVal v_blnFromSW As Boolean = True)
        If Len(Trim(R_objSW!FullName.Value)) = 0 Then
            R_objSW!FullName.Value = SetDefaultFullName(R_objSW)
            If v_blnFromSW Then R_objSW!FullName.Changed = True
        End If
        If Len(Trim(R_objSW!Salutation.Value)) = 0 Then
            R_objSW!Salutation.Value = SetDefaultSalutation(R_objSW)
            If v_blnFromSW Then R_objSW!Salutation.Changed = True
        End If
        If Len(Trim(R_objSW!DisplayName.Value)) = 0 Then
            R_objSW!DisplayName.Value = SetDefaultDisplayName(R_objSW)
            If v_blnFromSW Then R_objSW!DisplayName.Changed = True
        End If


    End Sub


End Module
