Imports CommonSystem
Imports CommonDBLayer

' SWJustBeforeDelete: held only by the older copy of the site (030 Lib_SW_Results.8.vb).
Partial Public Module Lib_SW_Results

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
						If (arsForDeleting.DefField("RecurrenceID").value(0) > 0 ) Then
							Sys.m_strErrors = "Use recurrence module to remove recurring activities."
							bolOK2Delete = false
						End If
					End If

					sql = "SELECT * FROM Results_Activities WHERE " & strFieldKey & " = " & lngKey.ToString(System.Globalization.CultureInfo.InvariantCulture)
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

    ' The one-line description of a linked record that the activity screens and notifications show, e.g.
    ' LookupLabelInfo(Sys, "CONTACT", "NAME_ADDRESS_PHONE", 12) = "Acme Ltd, 1 High St, Leeds, LS1 1AA, 0113 555".
    Public Function LookupLabelInfo(ByVal Sys As clsSystem, ByVal v_strType As String, ByVal v_strFormat As String, ByVal v_varKey As Object) As String
        Dim strSQL As String
        Dim strColumns As String = "DisplayName"
        If InStr(v_strFormat, "ADDRESS") > 0 Then strColumns &= ", AddressLine1, City, State, ZipCode"
        If InStr(v_strFormat, "PHONE") > 0 Then strColumns &= ", AllPhoneNumbers"
        If InStr(v_strFormat, "EMAIL") > 0 Then strColumns &= ", Email"
        Select Case UCase(v_strType)
            Case "CONTACT"
                strSQL = "SELECT " & strColumns & " FROM Results_Contacts WHERE ContactID = " & Utility.NC(v_varKey)
            Case "ASSOCIATE"
                strSQL = "SELECT " & strColumns & " FROM Results_ContactAssociates WHERE AssociateID = " & Utility.NC(v_varKey)
            Case "ATTACHMENT"
                strSQL = "SELECT Description FROM Results_Documents WHERE DocumentID = " & Utility.NC(v_varKey)
            Case "PROJECT"
                strSQL = "SELECT Code, ProjectName FROM Results_Projects WHERE Code = '" & Utility.ApConv(CStr(v_varKey)) & "'"
            Case Else
                Return ""
        End Select
        Dim ars As New Arrayset
        If Not Sys.objCommonDB.OpenArraySet(strSQL, ars) OrElse ars.IsEmptySet Then Return ""
        Dim parts As New List(Of String)
        For Each strColumn As String In Split(Mid(strSQL, 8, InStr(strSQL, " FROM ") - 8), ", ")
            If Len(Trim(CStr(ars.DefField(strColumn).Value(0) & ""))) > 0 Then parts.Add(Trim(CStr(ars.DefField(strColumn).Value(0))))
        Next
        Return String.Join(", ", parts)
    End Function

End Module
