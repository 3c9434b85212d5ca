' Runs table-specific checks and side effects just before a record is deleted, choosing the branch
' by table number. Some branches refuse the delete by setting the by-reference flag to False and
' leaving a message in Sys.m_strErrors. Others load the row being deleted and pass it to a save
' routine with the "DEL" action. Each branch builds its query from the key and acts only if
' OpenArraySet succeeds.
Imports clsGeneral.clsGeneral
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.OleDb
Imports system.Math

Imports System.Web
Imports System.Web.Mail

Imports CommonDBLayer.modDatabase
Imports CommonDBLayer
Imports CommonSystem

Imports devBiz.Net.Mail
Imports devBiz.Net.Mail.Imap

Partial Module Lib_SW_Results

	''' <summary>
	''' bolOK2Delete is only ever set to False here, so a refusal made earlier by the caller still
	''' stands. Table numbers not listed leave everything unchanged.
	''' </summary>
	Public Sub SWJustBeforeDelete(ByRef Sys As clsSystem, ByVal lngTableNumber As Long, ByVal strFieldKey As Object, ByVal strKey As String, ByRef bolOK2Delete As Boolean)
		Dim sql As String = ""
		Dim arsForDeleting As New Arrayset
		Dim lngKey As Long
		
		Select Case lngTableNumber
			
			Case 57
				'Recurring activities must be deleted through the recurrence function
				If Long.TryParse(strKey, lngKey) Then
					sql = "SELECT RecurrenceID FROM Results_Activities WHERE ActivityID = " & lngKey.ToString(System.Globalization.CultureInfo.InvariantCulture)
					
					If Sys.objCommonDB.OpenArraySet(sql, arsForDeleting) Then
						' A RecurrenceID above zero marks the activity as part of a recurrence,
						' and that blocks the delete.
						If (arsForDeleting.DefField("RecurrenceID").value(0) > 0 ) Then
							Sys.m_strErrors = "Use recurrence module to remove recurring activities."
							bolOK2Delete = false
						End If
					End If

					sql = "SELECT * FROM Results_Activities WHERE " & strFieldKey & " = " & lngKey.ToString(System.Globalization.CultureInfo.InvariantCulture)
					' Testing the flag first means a refused recurring activity never reaches
					' SaveActivities.
					If bolOK2Delete AndAlso Sys.objCommonDB.OpenArraySet(sql, arsForDeleting) Then
						SaveActivities(Sys, arsForDeleting, "DEL")
					End If
				End If
			
			Case 63, 74
				'Detail lines don't include Amount value so need to calculate it!
				sql = "SELECT d.InvoiceID, d.OrdersDetailID, d.ProductCode, 0 AS QtyOrdered" _
					 & ", d.QtyOrdered AS Dbl_OldQtyOrdered, 0 AS QtyShipped" _
					 & ", d.QtyShipped AS Dbl_OldQtyShipped, 0 AS TotalPrice" _
					 & ", d.TotalPrice AS Dbl_OldTotalPrice, d.ContactID" _
					 & ", 'N' AS Taxable, d.Taxable AS Str_OldTaxable" _
					 & ", 0 AS TaxAmount, d.TaxAmount AS Dbl_OldTaxAmount" _
					 & ", p.TrackQtyOnHand AS Str_TrackQty" _
					 & " FROM Results_OrdersDetail d INNER JOIN Results_Products p " _
					 & " ON d.ProductCode = p.ProductCode" _
					 & " WHERE OrdersDetailID = "
				' Current quantity, price and tax are selected as zero, with the stored values
				' under Old-prefixed aliases, so SaveOrdersDetail sees the line going from its old
				' values to nothing.
				If Long.TryParse(strKey, lngKey) Then
					sql = sql & lngKey.ToString(System.Globalization.CultureInfo.InvariantCulture)
					If Sys.objCommonDB.OpenArraySet(sql, arsForDeleting) Then
						SaveOrdersDetail(Sys, arsForDeleting, "DEL")
					End If
				End If
			
			Case 72
				'Get rid of the SecGroupUsers and SecUsers.
				sql = "SELECT UserID FROM SecUsers WHERE " & strFieldKey & " = '" & Replace(strKey, "'", "''") & "'"
				If Sys.objCommonDB.OpenArraySet(sql, arsForDeleting) Then
					'Do NOT delete the '...UsersGroups' if it is the 'Admin' user.
					If Not arsForDeleting.IsEmptySet Then
						' UCase makes the check match Admin in any letter case. An empty result
						' leaves the delete allowed.
						If UCase(arsForDeleting.DefField("UserID").Value(0)) = "ADMIN" Then
							Sys.m_strErrors = "Unable to Delete the standard 'Admin' User record!"
							bolOK2Delete = False
						End If
					End If
				End If
			
			Case 1
				'Restrictions on some Default Groups which cannot be deleted.
				sql = "SELECT Field2 FROM SecGroups WHERE " & strFieldKey & " = '" & Replace(strKey, "'", "''") & "'"
				If Sys.objCommonDB.OpenArraySet(sql, arsForDeleting) Then
					If Not arsForDeleting.IsEmptySet Then
						' Field2 goes through Utility.xx_uncrypt before the upper-cased
						' comparison, so either protected group name matches in any letter case.
						If UCase(Utility.xx_uncrypt(CStr(arsForDeleting.DefField("Field2").Value(0)))) = "ADMINISTRATORS" _
								Or UCase(Utility.xx_uncrypt(CStr(arsForDeleting.DefField("Field2").Value(0)))) = "ALL_USERS" Then
							Sys.m_strErrors = "Unable to Delete the 'Administrators' Group or 'All_Users' Group!" _
									& vbCr & vbCr _
									& "These are standard Security Groups!"
							bolOK2Delete = False
						End If
					End If
				End If
		End Select
		
	End Sub

End Module
