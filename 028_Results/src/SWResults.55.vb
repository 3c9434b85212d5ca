' Checks a record's city, state and ZIP code against the ZipFind lookup and, when they differ,
' offers the user the looked-up values to write back. It also searches Results_Contacts for rows
' matching a new contact's name or company and asks whether to save anyway. ZipValidate changes
' the record it is given in place, while IsDuplicateContact only reads the database. Both rely on
' modal message boxes for the user's decision.
Partial Module SWResults



#Region "State Zip Code Stuff"

	''' <summary>
	''' Does nothing unless ZIP or City holds non-blank text, and leaves every field untouched when
	''' ZipFind returns False.
	''' </summary>
	Private Sub ZipValidate(ByRef r_objSW As TorviLin.clsSW)

		Dim v_strZipcode As String
		Dim v_strCity As String
		Dim v_strState As String
		Dim v_strCountry As String
		Dim v_blnReplace As Boolean

		If Len(Trim(r_objSW.Fields("zipCode").Value)) > 0 OrElse Len(Trim(r_objSW.Fields("City").Value)) > 0 Then
			If Program.Sys.Configuration.DoNotValidateForeignZip = "Y" Then
				' The exit happens only when Country is non-blank and, uppercased, is neither
				' "USA" nor "U.S.A.", so "Canada" exits while "usa" or a blank country goes on to
				' the lookup.
				If (Len(Trim(r_objSW.Fields("Country").Value)) > 0 AndAlso UCase(r_objSW.Fields("Country").Value) <> "USA") _
				And UCase(r_objSW.Fields("Country").Value) <> "U.S.A." Then Exit Sub
			End If

			v_strZipcode = r_objSW.Fields("ZipCode").Value
			v_strCity = r_objSW.Fields("City").Value
			v_strState = r_objSW.Fields("State").Value
			v_strCountry = r_objSW.Fields("Country").Value

			' The values used from here on are whatever the four locals hold after ZipFind, not
			' necessarily what was read from the record.
			If ZipFind(v_strZipcode, v_strCity, v_strState, v_strCountry) Then

				' A blank city or state, or a ZIP shorter than five characters, is overwritten
				' without asking the user.
				v_blnReplace = Len(Trim(r_objSW.Fields("City").Value)) = 0 OrElse Len(Trim(r_objSW.Fields("State").Value)) = 0 OrElse Len(Trim(r_objSW.Fields("ZipCode").Value)) < 5
				' Keeps the record's ZIP+4, so a record "12345-6789" with a lookup result of
				' "12345" keeps "12345-6789" and is not reported as different.
				If Len(Trim(r_objSW.Fields("ZipCode").Value)) = 10 And Len(Trim(v_strZipcode)) < 10 Then
					If Left(r_objSW.Fields("ZipCode").Value, 5) = Left(v_strZipcode, 5) Then
						v_strZipcode = r_objSW.Fields("ZipCode").Value
					End If
				End If

				' The prompt appears only when the lookup differs, ignoring case and surrounding
				' spaces.
				If Not v_blnReplace And (Trim(UCase(v_strCity)) <> Trim(UCase(r_objSW.Fields("City").Value)) Or Trim(UCase(v_strState)) <> Trim(UCase(r_objSW.Fields("State").Value)) Or Trim(UCase(v_strZipcode)) <> Trim(UCase(r_objSW.Fields("ZipCode").Value))) Then
					v_blnReplace = MsgBox("Replace the current City, State & Zip Code with: " & Trim(v_strCity) & ", " & Trim(v_strState) & " " & Trim(v_strZipcode) & "?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Replace Record Contents") = vbYes
				End If

				' All four fields are flagged Changed together, even those whose value did not
				' differ.
				If v_blnReplace Then
					r_objSW.Fields("City").Value = v_strCity
					r_objSW.Fields("City").Changed = True
					r_objSW.Fields("State").Value = v_strState
					r_objSW.Fields("State").Changed = True
					r_objSW.Fields("ZipCode").Value = v_strZipcode
					r_objSW.Fields("ZipCode").Changed = True
					r_objSW.Fields("Country").Value = v_strCountry
					r_objSW.Fields("Country").Changed = True
				End If
			End If
		End If

	End Sub

#End Region

#Region "Contact Stuff"


	''' <summary>
	''' Returns True only when matches exist and the user answers No, and False in every other case,
	''' including a failed query.
	''' </summary>
	Public Function IsDuplicateContact(ByVal v_strFirstName As String, ByVal v_strLastName As String, ByVal v_strCompanyName As String) As Boolean

		Dim rs As CommonDBLayer.Arrayset = Nothing
		Dim v_strSQL As String
		Dim v_strMessage As String
		Dim v_strConcat As String
		Dim i As Integer = 0

		v_strConcat = ""

		IsDuplicateContact = False

		v_strSQL = "Select ContactID, FirstName, LastName, FullName, CompanyName, DisplayName, AddressLine1, AddressLine2, City, State, ZipCode, PhoneWork, email "
		v_strSQL = v_strSQL & "FROM Results_Contacts WHERE "

		'Match on First and Last Name, or on Company Name

		If Len(Trim(v_strLastName)) > 0 Then v_strConcat = v_strConcat & Iif(Len(Trim(v_strConcat)) > 0, " AND ", "") & "LastName = " & WinAPIUtilities.SQLString(v_strLastName)
		If Len(Trim(v_strFirstName)) > 0 Then v_strConcat = v_strConcat & Iif(Len(Trim(v_strConcat)) > 0, " AND ", "") & "FirstName = " & WinAPIUtilities.SQLString(v_strFirstName)
		' No parentheses are added, so the clause reads "LastName AND FirstName OR CompanyName",
		' and because SQL binds AND first, a row matches on the name pair or on the company alone.
		If Len(Trim(v_strCompanyName)) > 0 Then v_strConcat = v_strConcat & Iif(Len(Trim(v_strConcat)) > 0, " OR ", "") & "CompanyName = " & WinAPIUtilities.SQLString(v_strCompanyName)
		v_strSQL = v_strSQL & v_strConcat

		If Program.CommonDB.OpenArraySet(v_strSQL, rs) Then

			v_strMessage = ""
			' At most three matching rows go into the message.
			Do While Not rs.EOF And i < 3

				v_strMessage = v_strMessage & "ID#: " & rs.DefField("ContactID").Value & "  Full Name: " & rs.DefField("FullName").Value & "  Company Name: " & rs.DefField("CompanyName").Value & vbCrLf
				v_strMessage = v_strMessage & "Address: " & rs.DefField("AddressLine1").Value & " " & rs.DefField("AddressLine2").Value & " " & rs.DefField("City").Value & " " & rs.DefField("State").Value & " " & rs.DefField("zipCode").Value
				v_strMessage = v_strMessage & "  Phone: " & rs.DefField("PhoneWork").Value & "  Email: " & rs.DefField("email").Value
				v_strMessage = v_strMessage & vbCrLf & vbCrLf
				i = i + 1
				' The note is added as soon as the third row is listed, whether or not more rows
				' remain.
				If i = 3 Then v_strMessage = v_strMessage & "Note: Only the first three potential duplicates are displayed." & vbCrLf & vbCrLf
				rs.MoveNext()

			Loop

			' An empty message means no rows matched, so the result stays False and no prompt is
			' shown.
			If v_strMessage <> "" Then

				v_strMessage = "Potentially Duplicate Contacts for: " & Trim(v_strFirstName) & " " & Trim(v_strLastName) & Iif(Len(Trim(v_strCompanyName)) > 0, " (", "") & Trim(v_strCompanyName) & Iif(Len(Trim(v_strCompanyName)) > 0, ")", "") & vbCrLf & vbCrLf & v_strMessage
				v_strMessage = v_strMessage & vbCrLf & "Do you want to save this Contact record anyway?"

				'Yes means save anyway, so we return False, meaning NOT a duplicate
				If MsgBox(v_strMessage, MsgBoxStyle.YesNo, "Duplicate Contacts") = MsgBoxResult.No Then IsDuplicateContact = True

			End If

		End If

		Return IsDuplicateContact

	End Function

#End Region

#Region "Jurisdiction Stuff"

#End Region

End Module
