' Builds one display string from a record's work, home, fax, mobile and pager numbers, labelling
' each, separating them with "; " and adding any extension in parentheses.
#Region " Imports "

Imports System.Data.SqlClient

Imports VB = Microsoft.VisualBasic

#End Region

Partial Module Lib_SW_Results
	''' <summary>
	''' R_objSW is indexed by field name, and each indexed item must expose a Value; a phone type is
	''' read and appended only when its trimmed number is non-empty.
	''' </summary>
	Public Function SetAllPhoneNumbers(ByRef R_objSW As Object) As Object

		Dim strAllPhoneNumbers As Object = ""

		'Phones
		If Len(Trim(R_objSW("PhoneWork").Value)) > 0 Then
			' The separator goes in only after an earlier entry, so work "555-1234" with extension
			' "12" plus mobile "555-9" yields "Work: 555-1234 (12); Cell: 555-9".
			strAllPhoneNumbers &= IIf(Len(Trim(strAllPhoneNumbers)) > 0, "; ", "")
			strAllPhoneNumbers = strAllPhoneNumbers & "Work: " & Trim(R_objSW("PhoneWork").Value)
			' The extension is checked only inside the number's branch, so an extension without a
			' number is dropped.
			If Len(Trim(R_objSW("PhoneWorkExt").Value)) > 0 Then
				strAllPhoneNumbers = strAllPhoneNumbers & " (" & Trim(R_objSW("PhoneWorkExt").Value) & ")"
			End If
		End If
		If Len(Trim(R_objSW("PhoneHome").Value)) > 0 Then
			strAllPhoneNumbers &= IIf(Len(Trim(strAllPhoneNumbers)) > 0, "; ", "")
			strAllPhoneNumbers = strAllPhoneNumbers & "Home: " & Trim(R_objSW("PhoneHome").Value)
			If Len(Trim(R_objSW("PhoneHomeExt").Value)) > 0 Then
				strAllPhoneNumbers = strAllPhoneNumbers & " (" & Trim(R_objSW("PhoneHomeExt").Value) & ")"
			End If
		End If
		If Len(Trim(R_objSW("PhoneFax").Value)) > 0 Then
			strAllPhoneNumbers &= IIf(Len(Trim(strAllPhoneNumbers)) > 0, "; ", "")
			strAllPhoneNumbers = strAllPhoneNumbers & "Fax: " & Trim(R_objSW("PhoneFax").Value)
			If Len(Trim(R_objSW("PhoneFaxExt").Value)) > 0 Then
				strAllPhoneNumbers = strAllPhoneNumbers & " (" & Trim(R_objSW("PhoneFaxExt").Value) & ")"
			End If
		End If
		If Len(Trim(R_objSW("PhoneMobile").Value)) > 0 Then
			strAllPhoneNumbers &= IIf(Len(Trim(strAllPhoneNumbers)) > 0, "; ", "")
			strAllPhoneNumbers = strAllPhoneNumbers & "Cell: " & Trim(R_objSW("PhoneMobile").Value)
			If Len(Trim(R_objSW("PhoneMobileExt").Value)) > 0 Then
				strAllPhoneNumbers = strAllPhoneNumbers & " (" & Trim(R_objSW("PhoneMobileExt").Value) & ")"
			End If
		End If
		If Len(Trim(R_objSW("PhonePager").Value)) > 0 Then
			strAllPhoneNumbers &= IIf(Len(Trim(strAllPhoneNumbers)) > 0, "; ", "")
			strAllPhoneNumbers = strAllPhoneNumbers & "Pager: " & Trim(R_objSW("PhonePager").Value)
			If Len(Trim(R_objSW("PhonePagerExt").Value)) > 0 Then
				strAllPhoneNumbers = strAllPhoneNumbers & " (" & Trim(R_objSW("PhonePagerExt").Value) & ")"
			End If
		End If

		' This is an empty string when all five numbers are blank.
		Return strAllPhoneNumbers

	End Function
  
End Module
