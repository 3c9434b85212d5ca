' Validates and normalises one record held in the late-bound R_objSW object, choosing the rules
' from the table number. Contacts, activities, orders, order detail, payments, users and groups go
' to their own validators, which set r_blnValid. When the whole record is checked, money fields
' are rounded to two decimals and sensitive fields are masked. A valid full check then clears the
' Private flag for unassigned or unowned records and stamps who changed the record and when. Every
' field written here also has Changed set, so callers can tell which fields were touched.
Imports CrystalDecisions.CrystalReports.Engine

Imports devBiz.Net
Imports devBiz.Net.Mail
Imports devBiz.Net.Mail.Imap
Imports System.Net.mime



Partial Module Lib_SW_Results

	''' <summary>
	''' v_blnCheckAll selects a whole-record check rather than one for the single column
	''' v_strColumnName; r_blnValid is both read and written.
	''' </summary>
	Public Sub SWValidInput( ByRef Sys As CommonSystem.clsSystem, _
		v_lngTableNumber As Long, _
		v_blnCheckAll As Boolean, _
		v_strColumnName As String, _
		ByRef R_objSW As Object, _
		ByRef r_blnValid As Boolean, _
		v_strActivity As String _
		)

		Dim lngErrorCode As Integer
		Dim lngJunk As Integer


		lngJunk = 0
		lngErrorCode = 0

		' Tables with no matching Case, and Cdactivity and Prices, leave r_blnValid as the caller
		' passed it.
		Select Case v_lngTableNumber

			Case Tables.Contacts, _
			 Tables.MAPTCD

				r_blnValid = ValidateContacts(Sys, R_objSW, v_blnCheckAll, v_strColumnName, v_strActivity, v_lngTableNumber)

				If (v_lngTableNumber = Tables.MAPTCD) And (v_blnCheckAll = True) Then
					' Math.Round defaults to banker's rounding, so a midpoint such as 0.125
					' becomes 0.12, not 0.13.
					R_objSW("User19").Value = System.Math.Round(R_objSW("User19").Value, 2)
					R_objSW("User19").Changed = True
					R_objSW("User20").Value = System.Math.Round(R_objSW("User20").Value, 2)
					R_objSW("User20").Changed = True
					R_objSW("INVYTDBILLED").Value = System.Math.Round(R_objSW("INVYTDBILLED").Value, 2)
					R_objSW("INVYTDBILLED").Changed = True
					R_objSW("INVHTDBILLED").Value = System.Math.Round(R_objSW("INVHTDBILLED").Value, 2)
					R_objSW("INVHTDBILLED").Changed = True
					R_objSW("INVYTDPAID").Value = System.Math.Round(R_objSW("INVYTDPAID").Value, 2)
					R_objSW("INVYTDPAID").Changed = True
					R_objSW("INVHTDPAID").Value = System.Math.Round(R_objSW("INVHTDPAID").Value, 2)
					R_objSW("INVHTDPAID").Changed = True
					R_objSW("INVBalanceDue").Value = System.Math.Round(R_objSW("INVBalanceDue").Value, 2)
					R_objSW("INVBalanceDue").Changed = True
					R_objSW("InvCreditLimit").Value = System.Math.Round(R_objSW("InvCreditLimit").Value, 2)
					R_objSW("InvCreditLimit").Changed = True
				End If

			Case Tables.Cdactivity

				If v_blnCheckAll = True Then
					R_objSW("ExpenseAmount").Value = System.Math.Round(R_objSW("ExpenseAmount").Value, 2)
					R_objSW("ExpenseAmount").Changed = True
				End If

			Case Tables.Activities
				r_blnValid = ValidateActivities(Sys, R_objSW, v_blnCheckAll, v_strColumnName, v_strActivity)

			Case Tables.Orders
				' Orders is the only validator that also receives the current r_blnValid.
				r_blnValid = ValidateOrders(Sys, r_blnValid, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)

			Case Tables.Spro, Tables.Bspr
				r_blnValid = ValidateOrdersDetail(Sys, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)

			Case Tables.Payments
				r_blnValid = ValidatePayments(Sys, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)
				'Masked password field
				R_objSW("PaymentReference").PasswordChar = "*"
				' The payment reference is masked on every call, not only on full checks.
				R_objSW("PaymentReference").Changed = True
			Case Tables.Users
				r_blnValid = ValidateUsers(Sys, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)

			Case Tables.Groups
				r_blnValid = ValidateGroup(Sys, v_blnCheckAll, v_strColumnName, R_objSW, v_strActivity)

			Case Tables.Prices
				'Masked cost field
				R_objSW("Cost").PasswordChar = "*"
				R_objSW("Cost").Changed = True

				If v_blnCheckAll = True Then
					R_objSW("Cost").Value = System.Math.Round(R_objSW("Cost").Value, 2)
					R_objSW("Cost").Changed = True
					R_objSW("Price").Value = System.Math.Round(R_objSW("Price").Value, 2)
					R_objSW("Price").Changed = True
				End If

		End Select

		' Events and CDCONTACT have no Case above, so these updates run for them only if the
		' caller's r_blnValid was already True.
		If r_blnValid = True And v_blnCheckAll = True Then
			If (v_lngTableNumber = Tables.Contacts) Or (v_lngTableNumber = Tables.CDCONTACT) Then
				If Len(Trim(R_objSW("AssignedTo").Value)) = 0 Then
					R_objSW("Private").Value = "N"
					R_objSW("Private").Changed = True
				End If
			End If

			If (v_lngTableNumber = Tables.Events) Then
				If Len(Trim(R_objSW("Owner").Value)) = 0 Then
					R_objSW("Private").Value = "N"
					R_objSW("Private").Changed = True
				End If
			End If

			' Now() gives local machine time.
			R_objSW("UpdatedOn").Value = Now()
			R_objSW("UpdatedOn").Changed = True

			R_objSW("UpdatedBy").Value = Sys.objSecurity.ProperUserID
			R_objSW("UpdatedBy").Changed = True

		End If

	End Sub


End Module
