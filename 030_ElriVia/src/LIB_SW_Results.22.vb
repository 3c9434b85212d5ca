' Builds the set of alternative display names for a record's name fields, as a two-column array
' whose second column is always left empty. SetDisplayName starts with the form from
' SetDefaultDisplayName, then adds full-name, company and first/last variants only when the fields
' they need are non-empty, growing the array one row at a time through Utility.AddRow.
Partial Module Lib_SW_Results
    Private Function SetDisplayName(ByRef R_objSW) As Object
        '***************************************************************
        ' Purpose: set the display name in the combo boxes
        ' Inputs:  R_objSW (the record holding the name fields)
        ' Outputs: a two-column array with name display and value
        ' Returns: name display array
        '***************************************************************
        Dim arrNames
        'first load the "default" view
        arrNames = Utility.AddRow(arrNames, 1)
        arrNames(UBound(arrNames), 0) = SetDefaultDisplayName(R_objSW)
        arrNames(UBound(arrNames), 1) = ""
        ' The comma appears only when the last name is non-blank. For example, last "Smith", first
        ' "Ann" and middle "" give "Smith, Ann " before RTrim and "Smith, Ann" after.
        Dim nameLine As String = RTrim(IIf(Len(Trim(R_objSW("lastname").Value)) > 0, RTrim(R_objSW("lastname").Value) & ", ", "") & RTrim(R_objSW("firstname").Value) & " " & RTrim(R_objSW("MiddleName").Value))
        ' nameLine is blank only when the last, first and middle names are all blank, and then
        ' both person rows are skipped.
        If Len(Trim(nameLine)) > 0 Then
            arrNames = Utility.AddRow(arrNames, 1)
            arrNames(UBound(arrNames), 0) = nameLine
            arrNames(UBound(arrNames), 1) = ""
            arrNames = Utility.AddRow(arrNames, 1)
            ' The middle name is left out of the natural-order form when it is empty, so first and
            ' last are joined by a single space.
            If Len(R_objSW("MiddleName").Value) > 0 Then
                arrNames(UBound(arrNames), 0) = RTrim(RTrim(R_objSW("firstname").Value) & " " & RTrim(R_objSW("MiddleName").Value) & " " & RTrim(R_objSW("lastname").Value) & " " & RTrim(R_objSW("Suffix").Value))
            Else
                arrNames(UBound(arrNames), 0) = RTrim(RTrim(R_objSW("firstname").Value) & " " & RTrim(R_objSW("lastname").Value) & " " & RTrim(R_objSW("Suffix").Value))
            End If
            arrNames(UBound(arrNames), 1) = ""
        End If
        If Len(R_objSW("companyname").Value) > 0 Then
            arrNames = Utility.AddRow(arrNames, 1)
            arrNames(UBound(arrNames), 0) = RTrim(R_objSW("companyname").Value)
            arrNames(UBound(arrNames), 1) = ""
            If Len(Trim(nameLine)) > 0 Then
                arrNames = Utility.AddRow(arrNames, 1)
                ' With company "Acme" and nameLine "Smith, Ann", this row reads "Acme (Smith,
                ' Ann)".
                arrNames(UBound(arrNames), 0) = RTrim(R_objSW("companyname").Value) & " (" & nameLine & ")"
                arrNames(UBound(arrNames), 1) = ""
            End If
        End If
        If Len(R_objSW("firstname").Value) > 0 Then
            arrNames = Utility.AddRow(arrNames, 1)
            arrNames(UBound(arrNames), 0) = RTrim(R_objSW("firstname").Value)
            arrNames(UBound(arrNames), 1) = ""
            If Len(R_objSW("lastname").Value) > 0 Then
                arrNames = Utility.AddRow(arrNames, 1)
                arrNames(UBound(arrNames), 0) = RTrim(R_objSW("lastname").Value) & ", " & RTrim(R_objSW("firstname").Value)
                arrNames(UBound(arrNames), 1) = ""
            End If
        End If
        Return arrNames
    End Function
    ''' <summary>
    ''' Each part is trimmed, and the separators depend on which fields are present. The comma
    ''' appears only when both first and last names are present, and the parentheses only when a
    ''' person name and a company both exist. For example, "Smith", "Ann" and "Acme" give "Smith,
    ''' Ann (Acme)", while a company alone gives just "Acme".
    ''' </summary>
    Public Function SetDefaultDisplayName(ByRef R_objSW) As String
        'lastname, firstname (companyname)
        Return Trim(R_objSW("lastname").Value) & IIf((Len(Trim(R_objSW("firstname").Value)) > 0 And Len(Trim(R_objSW("lastname").Value)) > 0), ", ", "") & Trim(R_objSW("firstname").Value) & IIf((Len(Trim(R_objSW("firstname").Value)) > 0 Or Len(Trim(R_objSW("lastname").Value)) > 0) And Len(Trim(R_objSW("companyname").Value)) > 0, " (", "") & Trim(R_objSW("companyname").Value) & IIf((Len(Trim(R_objSW("firstname").Value)) > 0 Or Len(Trim(R_objSW("lastname").Value)) > 0) And Len(Trim(R_objSW("companyname").Value)) > 0, ")", "")
    End Function
End Module
