' Builds default full names, salutations and display names from the name fields of a ScreenWizard
' record, read by field name. IsResultsDisplayName keeps the names from its previous call in
' module fields. That lets it find which display-name option was picked and rebuild that same
' option from the current names. Each call compares against the state left by the call before, so
' call order matters.
Imports ScreenWizard

Partial Module Lib_SW_Results

	Private m_strCompanyName, m_strFirstName, m_strLastName, m_strMiddleName, m_strSuffix As String

	Public Function SetDefaultFullName(ByRef R_objSW As Object) As String

		' Each part is trimmed and followed by a space, and LTrim drops that lone space when the
		' part is empty, so blank parts leave no gaps; Prefix "Dr", first "Ann", no middle, last
		' "Lee", suffix "Jr" gives "Dr Ann Lee, Jr".
		SetDefaultFullName = LTrim(Trim(R_objSW("Prefix").Value) & " ") & _
												LTrim(Trim(R_objSW("firstname").Value) & " ") & _
		                    	LTrim(Trim(R_objSW("MiddleName").Value) & " ") & _
                                LTrim(Trim(R_objSW("lastname").Value)) & _
                                IIf(Len(Trim(R_objSW("Suffix").Value)) > 0, ", " & Trim(R_objSW("Suffix").Value), "")

    End Function

    Public Function SetDefaultSalutation(ByRef R_objSW As Object) As String

        If Len(Trim(R_objSW("firstname").Value)) = 0 And _
            Len(Trim(R_objSW("lastname").Value)) = 0 Then
            Return "Sir/Madam"

        ElseIf Len(Trim(R_objSW("Prefix").Value)) > 0 And _
            Len(Trim(R_objSW("lastname").Value)) > 0 Then
            Return (LTrim(Trim(R_objSW("Prefix").Value) & " ") & _
                                    Trim(R_objSW("lastname").Value))
        Else
            Return R_objSW("FullName").Value
        End If

    End Function

	Private Function IsResultsDisplayName(ByRef R_objSW As Object, _
								         Optional ByVal l_blnReset As Boolean = False) As Boolean
		Dim l_blnFound As Boolean
		Dim l_strOptions As Object
		Dim l_intStart, l_intCounter As Integer
		Dim l_objSW As clsSW
		Dim l_objSWField As SWField
		
		'--Reset to the default screen fields
        If Len(Trim(m_strFirstName)) = 0 Or l_blnReset Then
            m_strFirstName = R_objSW("firstname").Value
            m_strLastName = R_objSW("lastname").Value
            m_strMiddleName = R_objSW("MiddleName").Value
            m_strSuffix = R_objSW("Suffix").Value
            m_strCompanyName = R_objSW("companyname").Value
        End If
		
		' Holds the previous names, so the options built from it are the ones the current display
		' name could have been chosen from.
		l_objSW = New clsSW
		
		l_objSWField = New SWField
		l_objSWField.Name = "FirstName"
        l_objSWField.Value = m_strFirstName
		l_objSW.Fields.Add(l_objSWField, l_objSWField.Name)
		
		l_objSWField = New SWField
		l_objSWField.Name = "MiddleName"
        l_objSWField.Value = m_strMiddleName
		l_objSW.Fields.Add(l_objSWField, l_objSWField.Name)

		l_objSWField = New SWField
		l_objSWField.Name = "LastName"
        l_objSWField.Value = m_strLastName
		l_objSW.Fields.Add(l_objSWField, l_objSWField.Name)
		
		l_objSWField = New SWField
		l_objSWField.Name = "Suffix"
        l_objSWField.Value = m_strSuffix
		l_objSW.Fields.Add(l_objSWField, l_objSWField.Name)
		
		l_objSWField = New SWField
		l_objSWField.Name = "CompanyName"
        l_objSWField.Value = m_strCompanyName
		l_objSW.Fields.Add(l_objSWField, l_objSWField.Name)
		
		l_blnFound = False
		If Len(Trim(R_objSW("DisplayName").Value)) = 0 Then
			l_blnFound = True
            R_objSW("DisplayName").Value = SetDefaultDisplayName(R_objSW)
			R_objSW("DisplayName").Changed = True
		Else
			l_strOptions = SetDisplayName(l_objSW)
			l_intStart = UBound(l_strOptions, 1)
			For l_intCounter = 0 To l_intStart
				If R_objSW("DisplayName").Value = l_strOptions(l_intCounter, 0) Then
					l_blnFound = True
					Exit For
				End If
			Next l_intCounter
			
			' With no match the loop leaves the counter at UBound plus one, so this runs only on a
			' match; a match at index 2 of options 0 to 3 takes option 2 built from the current
			' names.
			If l_intCounter <= l_intStart Then
				l_strOptions = SetDisplayName(R_objSW)
                R_objSW("DisplayName").Value = l_strOptions(l_intCounter, 0)
				R_objSW("DisplayName").Changed = True
			End If
		
			'--Set the default for the handling code fields
            m_strFirstName = R_objSW("firstname").Value
            m_strLastName = R_objSW("lastname").Value
            m_strMiddleName = R_objSW("MiddleName").Value
            m_strSuffix = R_objSW("Suffix").Value
            m_strCompanyName = R_objSW("companyname").Value
		End If

		IsResultsDisplayName = l_blnFound
		
	End Function

End Module
