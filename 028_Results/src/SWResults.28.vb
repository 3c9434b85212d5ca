' Tidies a contact record's name fields and resolves postal codes against the Lookup_ZipCodes
' table. UpdateAnyBlankNames left-trims the name fields and fills in a missing FullName. When
' FullName is present but first and last names are blank, it splits FullName into its parts, then
' fills a default Salutation and DisplayName. It marks edited fields as Changed only when
' v_blnFromSW is true. ZipFind searches by zip, or by city and optional state, and writes a single
' match straight into its ByRef arguments; with several matches it shows a picker form and reads
' back the chosen row through the shared G_lngZipID.
Imports CommonDBLayer

Partial Module SWResults

    ''' <summary>
    ''' ZipFind resets this to 0 before showing the picker and, once the dialog closes, treats any
    ''' positive value as the ZipID of the row to load.
    ''' </summary>
    Public G_lngZipID As Integer

    ''' <summary>
    ''' The steps run in a fixed order: trimming first, then FullName, then parsing, then
    ''' Salutation, then DisplayName. Later defaults can therefore use values that earlier steps
    ''' filled in.
    ''' </summary>
    Public Sub UpdateAnyBlankNames(ByRef r_objSW As Arrayset, Optional ByVal v_blnFromSW As Boolean = True)

        'Remove preceeding spaces from firstname, lastname, etc

        Dim rsArrset As Arrayset
        rsArrset = r_objSW

        With rsArrset
            ' Appending a space before taking the first character means an empty value also yields
            ' " " and enters this branch. Appending "" on the next line turns a null into a string
            ' before LTrim, so "  Ann" becomes "Ann".
            If Left$(CStr(rsArrset.Fields("firstname").Value & " "), 1) = " " Or IsDBNull(rsArrset.Fields("firstname").Value) Then
                rsArrset.Fields("firstname").Value = LTrim$(CStr(rsArrset.Fields("firstname").Value & ""))
                ' Changed flags are set only for callers that pass v_blnFromSW as True; other
                ' callers get the edited values without the flags.
                If v_blnFromSW Then
                    rsArrset.Fields("firstname").Changed = True
                End If
            End If

            If Left$(CStr(rsArrset.Fields("lastname").Value & " "), 1) = " " Or IsDBNull(rsArrset.Fields("lastname").Value) Then
                rsArrset.Fields("lastname").Value = LTrim$(CStr(rsArrset.Fields("lastname").Value & ""))
                If v_blnFromSW Then rsArrset.Fields("lastname").Changed = True
            End If

            If Left$(CStr(rsArrset.Fields("companyname").Value & " "), 1) = " " Or IsDBNull(rsArrset.Fields("companyname").Value) Then
                rsArrset.Fields("companyname").Value = LTrim$(CStr(rsArrset.Fields("companyname").Value & ""))
                If v_blnFromSW Then rsArrset.Fields("companyname").Changed = True
            End If

            If Left$(CStr(rsArrset.Fields("FullName").Value & " "), 1) = " " Or IsDBNull(rsArrset.Fields("FullName").Value) Then
                rsArrset.Fields("FullName").Value = LTrim$(CStr(rsArrset.Fields("FullName").Value & ""))
                If v_blnFromSW Then rsArrset.Fields("FullName").Changed = True
            End If

            If Left$(CStr(rsArrset.Fields("DisplayName").Value & " "), 1) = " " Or IsDBNull(rsArrset.Fields("DisplayName").Value) Then
                rsArrset.Fields("DisplayName").Value = LTrim$(CStr(rsArrset.Fields("DisplayName").Value & ""))
                If v_blnFromSW Then rsArrset.Fields("DisplayName").Changed = True
            End If

            If Left$(CStr(rsArrset.Fields("Salutation").Value & " "), 1) = " " Or IsDBNull(rsArrset.Fields("Salutation").Value) Then
                rsArrset.Fields("Salutation").Value = LTrim$(CStr(rsArrset.Fields("Salutation").Value & ""))
                If v_blnFromSW Then rsArrset.Fields("Salutation").Changed = True
            End If

            ' The default is built from the whole record. Only SW callers also copy the result
            ' into G_strContactFullName.
            If Len(Trim(rsArrset.Fields("FullName").Value)) = 0 Then
                'give the person a FullName if there is none
                rsArrset.Fields("FullName").Value = SetDefaultFullName(r_objSW)
                If v_blnFromSW Then
                    G_strContactFullName = rsArrset.Fields("FullName").Value
                    rsArrset.Fields("FullName").Changed = True
                End If
            ElseIf Len(Trim(rsArrset.Fields("firstname").Value)) = 0 And Len(Trim(rsArrset.Fields("lastname").Value)) = 0 Then
                Dim p_strPrefix As String
                Dim p_strFirst As String
                Dim p_strMiddle As String
                Dim p_strLast As String
                Dim p_strSuffix As String
                Dim p_strSalutation As String

                ' Prefix, MiddleName and Suffix get "" appended so a null becomes an empty string
                ' before ParseName receives them by reference.
                p_strPrefix = rsArrset.Fields("Prefix").Value & ""
                p_strFirst = rsArrset.Fields("firstname").Value
                p_strMiddle = rsArrset.Fields("MiddleName").Value & ""
                p_strLast = rsArrset.Fields("lastname").Value
                p_strSuffix = rsArrset.Fields("Suffix").Value & ""
                p_strSalutation = rsArrset.Fields("Salutation").Value

                'give the person a ParseName if there is a FullName
                ParseName(rsArrset.Fields("FullName").Value, p_strPrefix, p_strFirst, p_strMiddle, p_strLast, p_strSuffix, p_strSalutation, "", "")

                ' Every parsed part is written back, replacing the record's existing Prefix,
                ' MiddleName, Suffix and Salutation with whatever ParseName returned.
                rsArrset.Fields("Prefix").Value = p_strPrefix
                rsArrset.Fields("firstname").Value = p_strFirst
                rsArrset.Fields("MiddleName").Value = p_strMiddle
                rsArrset.Fields("lastname").Value = p_strLast
                rsArrset.Fields("Suffix").Value = p_strSuffix
                rsArrset.Fields("Salutation").Value = p_strSalutation

                If v_blnFromSW Then
                    rsArrset.Fields("Prefix").Changed = True
                    rsArrset.Fields("firstname").Changed = True
                    rsArrset.Fields("MiddleName").Changed = True
                    rsArrset.Fields("lastname").Changed = True
                    rsArrset.Fields("Suffix").Changed = True
                    rsArrset.Fields("Salutation").Changed = True
                End If
            End If

            ' This runs after parsing, so the default salutation can use a first name, last name
            ' or prefix that was just taken from FullName.
            If Len(Trim(rsArrset.Fields("Salutation").Value)) = 0 Then
                'give the person a Salutation if there is none
                rsArrset.Fields("Salutation").Value = SetDefaultSalutation(rsArrset.Fields("firstname").Value.ToString(), rsArrset.Fields("lastname").Value.ToString(), rsArrset.Fields("Prefix").Value.ToString(), rsArrset.Fields("FullName").Value.ToString())
                If v_blnFromSW Then rsArrset.Fields("Salutation").Changed = True
            End If

            ' DisplayName is filled last, once the other name fields have their final values.
            If Len(Trim(rsArrset.Fields("DisplayName").Value)) = 0 Then
                'give the person a DisplayName if there is none
                rsArrset.Fields("DisplayName").Value = SetDefaultDisplayName(r_objSW)
                If v_blnFromSW Then rsArrset.Fields("DisplayName").Changed = True
            End If

        End With

    End Sub

    ''' <summary>
    ''' Returns True only when one row is found directly or a row is picked in the dialog; only then
    ''' are zipX, cityX, stateX and countryX overwritten. With no match it returns False, after an
    ''' optional warning.
    ''' </summary>
    Public Function ZipFind(ByRef zipX As String, ByRef cityX As String, ByRef stateX As String, ByRef countryX As String) As Boolean

        ' Errors jump to the handler, which reports Erl, the numbered label most recently passed.
        On Error GoTo UI_ErrorHandler

        Dim Sql As String
        Dim rs As CommonDBLayer.Arrayset = Nothing
        'Strip Leading and trailing blanks from the states and zip
        stateX = Trim$(stateX)
        zipX = Trim$(zipX)

10:     ZipFind = False

        zipX = UCase(zipX)
        ' A ten-character zip such as "12345-6789" is cut to "12345", so the prefix search finds
        ' the base code.
        If Len(zipX) = 10 Then
            'Ensure that when we search on 9-Digit Zip Codes, we ignore if they typed them without the dash
            zipX = Left(zipX, 5)
        End If

20:     If Len(zipX) > 0 Then
            ' The zip search doubles single quotes and adds the wildcard for the current database
            ' type. The city search below replaces quotes with spaces and adds an exact State
            ' filter only when a state was given.
            Sql = "SeLECT * FROM Lookup_ZipCodes " &
            "WHERE ZipCode LIKE '" & Replace(zipX, "'", "''") & SQLWildCard(Sys.DB_Type, True) & " " &
            "ORDER BY City, ZipCode"
        Else
            Sql = "SELeCT * FROM Lookup_ZipCodes " &
            "WHERE City LIKE " & SQLString(Replace(cityX, "'", " ") & SQLWildCard(Sys.DB_Type, False)) &
            IIf(Len(Trim$(stateX)) > 0, " AND State = '" & Replace(stateX, "'", "''") & "'", "") &
            " ORDER BY City, ZipCode"
        End If

30:     CommonDB.OpenArraySet(Sql, rs)

40:     If rs.IsEmptySet Then
            ' The warning depends on the ReportZipNotInLookup setting being "Y"; the result is
            ' False either way.
            If Sys.Configuration.ReportZipNotInLookup = "Y" Then
                If Len(zipX) > 0 Then
                    MsgBox("The Zip Code '" & zipX & "' was not found in the lookup table")
                Else
                    Dim p_strWarning As String
                    p_strWarning = "The City '" & cityX & "' was not found in the lookup table"
                    If stateX <> "" Then
                        p_strWarning &= " in the state: " & stateX
                    End If
                    MsgBox(p_strWarning)
                End If
            End If
        Else
50:         If rs.ArrayCount = 1 Then
60:             zipX = rs.Fields("zipCode").Value
                cityX = rs.Fields("City").Value
                ' A city whose second character is a space after a leading "O" gets an apostrophe
                ' there, so "O NEILL" becomes "O'NEILL".
                If Mid$(cityX, 2, 1) = " " And Left$(cityX, 1) = "O" Then Mid$(cityX, 2, 1) = "'"
                stateX = rs.Fields("State").Value
                countryX = rs.Fields("Country").Value
                ZipFind = True

            Else
                ' Cleared first, so closing the dialog without a choice leaves 0 and the arguments
                ' stay unchanged.
                G_lngZipID = 0


                Using frmTmp As New SWMainForm
65:                 With frmTmp
                        .CommonDB = CommonDB
                        .RefCommonDB = RefCommonDB
                        ' The picker filter repeats the WHERE condition of the first query, so the
                        ' dialog lists the same rows that were found.
                        If Len(Trim(zipX)) > 0 Then
67:                         .WhereClause = "ZipCode LIKE '" & Replace(zipX, "'", "''") & SQLWildCard(Sys.DB_Type, True)
                        Else
69:                         .WhereClause = "City LIKE " & SQLString(Replace(cityX, "'", " ") & SQLWildCard(Sys.DB_Type, False)) &
                            IIf(Len(Trim(stateX)) > 0, " AND State = '" & Replace(stateX, "'", "''") & "'", "")
                        End If
70:                     .TableNumber = 50
                        .Init()
72:                     .ShowDialog()

                        ' Only a positive ID triggers the reload; the selected row is read again
                        ' by ZipID and gets the same apostrophe repair as a single match.
                        If G_lngZipID > 0 Then
                            Sql = "SELECT ZipCode, City, State, Country FROM Lookup_ZipCodes WHERE ZipID = " & G_lngZipID
74:                         If CommonDB.OpenArraySet(Sql, rs) Then
                                If Not rs.IsEmptySet Then
                                    zipX = rs.Fields("zipCode").Value
                                    cityX = rs.Fields("City").Value
                                    If Mid$(cityX, 2, 1) = " " And Left$(cityX, 1) = "O" Then Mid$(cityX, 2, 1) = "'"
                                    stateX = rs.Fields("State").Value
                                    countryX = rs.Fields("Country").Value
                                    ZipFind = True
                                End If
                            End If
                        End If
                    End With
90:
                End Using
            End If
        End If

        Exit Function

UI_ErrorHandler:
        ' Erl shows which labelled step failed; for example, 30 means the lookup query failed to
        ' open. The function then returns False unless a value was already assigned.
        MsgBox("Error in ZipFind: " & Err.Description & " " & Erl)
        Exit Function

    End Function

End Module
