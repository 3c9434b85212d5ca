' Builds candidate display names from a screen record's name and company fields, and validates
' user and group records before they are saved. SetDisplayName collects several name formats into
' a two-column array grown through AddRow, starting with SetDefaultDisplayName's result, while
' SetDefaultDisplayNameNew picks one format from a system setting. ValidateUsers and ValidateGroup
' report a problem by setting Sys.m_strErrors and returning False. ValidateUsers also writes
' derived values back into record fields and marks them Changed.
Imports CommonSystem
Imports CommonDBLayer
Imports ScreenWizard
Imports BelnoRen.Proto
Imports BelnoRen.Rest

Partial Public Module Lib_SW_Results

#Region "Display Name Functions"

    ''' <summary>
    ''' Returns rows whose column 0 holds a candidate name and column 1 an empty string, in this
    ''' order: the default name, "Last, First Middle", "First Middle Last Suffix", the company,
    ''' "Company (Last, First Middle)", the first name alone, and "Last, First". Rows are added only
    ''' when their source fields are non-empty, and repeated names are kept.
    ''' </summary>
    Private Function SetDisplayName(ByRef R_objSW As clsSW) As Object

        Dim aryNames As Object
        Dim strNewName As String

        ' aryNames is grown only through AddRow, and each new row is filled at UBound straight
        ' after the call.
        aryNames = Nothing

        aryNames = AddRow(aryNames, 1) 'add new row to set

        aryNames(UBound(aryNames), 0) = SetDefaultDisplayName(R_objSW)
        aryNames(UBound(aryNames), 1) = ""

        ' The comma appears only when lastname is non-blank, and RTrim drops the trailing space
        ' left by an empty middle name. For example, "Smith", "Ann" and "" give "Smith, Ann", and
        ' a blank lastname with "Ann" gives "Ann".
        strNewName =
            RTrim(
                IIf(Len(Trim(R_objSW.DefField("lastname").Value)) > 0, RTrim(R_objSW.DefField("lastname").Value) &
                                                                        ", ", "") & RTrim(R_objSW.DefField("firstname").Value) &
                " " & RTrim(R_objSW.DefField("MiddleName").Value))

        ' Trim makes a name built only from spaces count as empty, so neither person-name row is
        ' added.
        If Len(Trim(strNewName)) > 0 Then
            aryNames = AddRow(aryNames, 1) 'add new row to set

            aryNames(UBound(aryNames), 0) = strNewName
            aryNames(UBound(aryNames), 1) = ""

            aryNames = AddRow(aryNames, 1) 'add new row to set

            'firstname lastname
            If Len(R_objSW.DefField("MiddleName").Value) > 0 Then
                ' For example, "Ann", "B", "Lee" and an empty suffix give "Ann B Lee", because the
                ' outer RTrim removes the trailing space.
                aryNames(UBound(aryNames), 0) =
                    RTrim(
                        RTrim(R_objSW.DefField("firstname").Value) & " " & RTrim(R_objSW.DefField("MiddleName").Value) & " " &
                        RTrim(R_objSW.DefField("lastname").Value) & " " & RTrim(R_objSW.DefField("Suffix").Value))

            Else
                aryNames(UBound(aryNames), 0) =
                    RTrim(
                        RTrim(R_objSW.DefField("firstname").Value) & " " & RTrim(R_objSW.DefField("lastname").Value) & " " &
                        RTrim(R_objSW.DefField("Suffix").Value))

            End If
            aryNames(UBound(aryNames), 1) = ""
        End If

        ' The company row is added even without a person name, but the combined row needs
        ' strNewName, as in "Acme (Smith, Ann)".
        If Len(R_objSW.DefField("companyname").Value) > 0 Then
            aryNames = AddRow(aryNames, 1) 'add new row to set

            aryNames(UBound(aryNames), 0) = RTrim(R_objSW.DefField("companyname").Value)
            aryNames(UBound(aryNames), 1) = ""

            If Len(Trim(strNewName)) > 0 Then
                aryNames = AddRow(aryNames, 1) 'add new row to set

                aryNames(UBound(aryNames), 0) = RTrim(R_objSW.DefField("companyname").Value) & " (" & strNewName & ")"
                aryNames(UBound(aryNames), 1) = ""
            End If
        End If

        ' These rows can repeat earlier ones: with no middle name, "Smith, Ann" matches
        ' strNewName.
        If Len(R_objSW.DefField("firstname").Value) > 0 Then
            aryNames = AddRow(aryNames, 1)
            aryNames(UBound(aryNames), 0) = RTrim(R_objSW.DefField("firstname").Value)
            aryNames(UBound(aryNames), 1) = ""
            If Len(R_objSW.DefField("lastname").Value) > 0 Then
                aryNames = AddRow(aryNames, 1)
                aryNames(UBound(aryNames), 0) = RTrim(R_objSW.DefField("lastname").Value) & ", " & RTrim(R_objSW.DefField("firstname").Value)
                aryNames(UBound(aryNames), 1) = ""
            End If

        End If

        SetDisplayName = aryNames
    End Function

    ''' <summary>
    ''' Formats one display name according to the CFG_SETDEFAULTDISPLAYNAME setting. In every case
    ''' the comma goes in only when both first and last names are non-blank. A setting value that
    ''' matches no Case leaves strDisplayName unassigned before it is returned.
    ''' </summary>
    Public Function SetDefaultDisplayNameNew(ByRef sys As clsSystem, ByRef R_objSW As clsSW) As String

        Dim strDisplayName As String
        Dim sysDisplayName As String

        sysDisplayName = sys.Value("CFG_SETDEFAULTDISPLAYNAME").ToString
        Select Case sysDisplayName
            Case "Company"
                ' Uses the company name when it is non-blank; otherwise it falls back to "Last,
                ' First".
                strDisplayName = IIf(Len(Trim(R_objSW.DefField("companyname").Value)) > 0, Trim(R_objSW.DefField("companyname").Value),
                                     (Trim(R_objSW.DefField("lastname").Value) &
                                      IIf(Len(Trim(R_objSW.DefField("firstname").Value)) > 0 And
                                          Len(Trim(R_objSW.DefField("lastname").Value)) > 0, ", ", "") &
                                      Trim(R_objSW.DefField("firstname").Value)))

            Case "Last, First (Company)"
                ' The parentheses appear only when a person name and a company both exist. For
                ' example, last "Smith", first "" and company "Acme" give "Smith (Acme)", while a
                ' company alone gives "Acme" without parentheses.
                strDisplayName = (Trim(R_objSW.DefField("lastname").Value) &
                                  IIf(Len(Trim(R_objSW.DefField("firstname").Value)) > 0 And Len(Trim(R_objSW.DefField("lastname").Value)) > 0, ", ", "") &
                                  Trim(R_objSW.DefField("firstname").Value) &
                                  IIf(
                                      (Len(Trim(R_objSW.DefField("firstname").Value)) > 0 Or
                                       Len(Trim(R_objSW.DefField("lastname").Value)) > 0) And
                                      Len(Trim(R_objSW.DefField("companyname").Value)) > 0, " (", "") &
                                  Trim(R_objSW.DefField("companyname").Value) &
                                  IIf(
                                      (Len(Trim(R_objSW.DefField("firstname").Value)) > 0 Or
                                       Len(Trim(R_objSW.DefField("lastname").Value)) > 0) And
                                      Len(Trim(R_objSW.DefField("companyname").Value)) > 0, ")", ""))

            ' An empty setting is treated the same as "Last, First".
            Case "Last, First", ""
                strDisplayName = (Trim(R_objSW.DefField("lastname").Value) &
                                  IIf(Len(Trim(R_objSW.DefField("firstname").Value)) > 0 And Len(Trim(R_objSW.DefField("lastname").Value)) > 0, ", ", "") &
                                  Trim(R_objSW.DefField("firstname").Value))

        End Select

        SetDefaultDisplayNameNew = strDisplayName

    End Function

    ''' <summary>
    ''' Builds the same "Last, First (Company)" format as the matching case above, without reading
    ''' the system setting. SetDisplayName uses it as its first row.
    ''' </summary>
    Public Function SetDefaultDisplayName(ByRef R_objSW As clsSW) As String

        Dim strDisplayName As String

        strDisplayName = (Trim(R_objSW.DefField("lastname").Value) &
                          IIf(Len(Trim(R_objSW.DefField("firstname").Value)) > 0 And Len(Trim(R_objSW.DefField("lastname").Value)) > 0, ", ", "") &
                          Trim(R_objSW.DefField("firstname").Value) &
                          IIf((Len(Trim(R_objSW.DefField("firstname").Value)) > 0 Or Len(Trim(R_objSW.DefField("lastname").Value)) > 0) And Len(Trim(R_objSW.DefField("companyname").Value)) > 0, " (", "") &
                          Trim(R_objSW.DefField("companyname").Value) &
                          IIf((Len(Trim(R_objSW.DefField("firstname").Value)) > 0 Or Len(Trim(R_objSW.DefField("lastname").Value)) > 0) And Len(Trim(R_objSW.DefField("companyname").Value)) > 0, ")", ""))

        SetDefaultDisplayName = strDisplayName

    End Function

#End Region

#Region "Validations"

    ''' <summary>
    ''' Starts as valid and returns False only when a check-all rule fails. The FullName fill-in
    ''' runs for the FULLNAME or FIELD3 column, or when every field is checked.
    ''' </summary>
    Private Function ValidateUsers(ByRef Sys As clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String) As Boolean

        ValidateUsers = True

        'VALIDATIONS

        If (V_strColumnName = "FULLNAME" Or V_strColumnName = "FIELD3") Or (V_blnCheckAll) Then
            'validate fullname
            If Len(Trim(R_objSW.DefField("FullName").Value)) = 0 Then
                ' For example, Field2 "Ann" and Field3 "Lee" give "Ann Lee". Setting Changed marks
                ' the derived value as modified.
                R_objSW.DefField("FullName").Value = Trim(R_objSW.DefField("Field2").Value) & " " & R_objSW.DefField("Field3").Value
                R_objSW.DefField("FullName").Changed = True
            End If
        End If

        If (V_blnCheckAll) Then

            ' The checks run in order, and the first failure stops the rest, so Field4 and the
            ' popups are skipped when UserID has a space or both flags equal 1.
            If InStr(R_objSW.DefField("UserID").Value, " ") > 0 Then
                Sys.m_strErrors = "Empty Spaces are NOT Allowed in the UserID Field!"
                ValidateUsers = False

            ElseIf ((R_objSW.DefField("ValroRix").Value = 1) And (R_objSW.DefField("WAM").Value = 1)) Then
                Sys.m_strErrors = "Both Time Portal and ValroRix cannot be selected at the same time"
                ValidateUsers = False
            Else
                ' Field4 mirrors UserID in upper case, so "jdoe" becomes "JDOE".
                R_objSW.DefField("Field4").Value = UCase(Trim(R_objSW.DefField("UserID").Value))
                R_objSW.DefField("Field4").Changed = True

                'Show warning message for users w/ Override private flag.
                If R_objSW.DefField("OverridePrivateFlag").Value = "Y" Then
                    Sys.PopupMessage =
                        "Warning: Please note that due to the 'Override (ignore) Private Flags' setting on this record,\nthis user will be able to view and/or edit any Private record(s) that is accessible to them."
                End If

                'the administrator needs exclusive use of the database to change the administrator password
                If (R_objSW.DefField("Field5").Value = "Y") And (UCase(Trim(R_objSW.DefField("UserID").Value)) = "ADMIN") Then
                    ' When both conditions hold, this message replaces the private-flag warning
                    ' set above, because PopupMessage holds only one value.
                    Sys.PopupMessage = "The next time you log in as the administrator you must have exclusive \nuse of the database to change the administrator password!"
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Checks for a duplicate group name only for ADD or NEW activities with check-all set. It
    ''' reads every SecGroups row, decrypts each Field2 with xx_uncrypt and compares it to the
    ''' record's Field2 without regard to case.
    ''' </summary>
    Private Function ValidateGroup(ByRef Sys As clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As clsSW, ByVal V_strActivity As String) As Boolean

        Dim strSql As String = ""
        Dim V_rsGroups As New Arrayset
        Dim V_blnIsValid As Boolean = True

        If (V_strActivity = "ADD" Or V_strActivity = "NEW") And V_blnCheckAll Then
            'check group name duplication
            strSql = "SELECT * FROM SecGroups"
            ' If the query fails or returns no rows, no comparison runs and the result stays True.
            If Sys.objCommonDB.OpenArraySet(strSql, V_rsGroups) Then
                With V_rsGroups
                    If Not .IsEmptySet Then
                        .MoveFirst()
                        While Not .EOF
                            ' The loop continues after a match, so several matches still give the
                            ' same error and a False result.
                            If UCase(xx_uncrypt(.DefField("Field2").Value)) = UCase(R_objSW.DefField("Field2").Value) Then
                                Sys.m_strErrors = "This Group name already exists -- please select another name."
                                V_blnIsValid = False
                            End If
                            .MoveNext()
                        End While
                    End If

                End With

            End If
        End If

        ValidateGroup = V_blnIsValid

    End Function


#End Region

End Module
