' Builds data for two results screens. One routine loads an invoice's order-detail rows into a
' grid array, adding a link for each row. The other locks or unlocks the timing fields on an
' activity screen and fills in the recurrence label. Both read and set fields on R_objSW by name,
' and mark each field they change as Changed.
Imports VB = Microsoft.VisualBasic
Partial Module Lib_SW_Results

	''' <summary>
	''' Leaves r_arrGridData as Nothing when InvoiceID is not positive or the query returns no rows.
	''' r_strTarget is set to "_top" in every case.
	''' </summary>
	Private Sub FillOrdersDetailGrid(ByRef Sys As CommonSystem.clsSystem, ByRef R_objSW As Object, ByRef r_arrGridData As Object, ByVal v_blnGroupBookings As Boolean, ByRef r_strTarget As String)
		Dim arrData As CommonDBLayer.Arrayset = New CommonDBLayer.Arrayset
		Dim strSQL As String = ""
		Dim blnOK As Boolean
		Dim strItemLink As String = ""
		Dim strCategoryCode As String

		r_arrGridData = Nothing
		r_strTarget = "_top"

		If R_objSW("InvoiceID").Value > 0 Then

			strSQL = "SELECT Results_OrdersDetail.ProductCode, Results_OrdersDetail.Description, Results_OrdersDetail.QtyOrdered, Results_OrdersDetail.QtyShipped, Results_OrdersDetail.TaxAmount, Results_OrdersDetail.TotalPrice , Results_OrdersDetail.PrintSequence, Results_OrdersDetail.OrdersDetailID FROM Results_OrdersDetail WHERE Results_OrdersDetail.InvoiceID = " & CLng(R_objSW("InvoiceID").Value) & " " & "ORDER BY Results_OrdersDetail.PrintSequence"

			' Rows are filled only when the query opens and returns at least one row.
			blnOK = Sys.objCommonDB.OpenArraySet(strSQL, arrData) And Not arrData.IsEmptySet
			If blnOK Then
				With arrData
					.MoveFirst()
					Do While Not .EOF

						' Rows are indexed by .AbsolutePosition, so that position must match the
						' row AddRow has just added. Columns 0 to 7 are written below.
						r_arrGridData = Utility.AddRow(r_arrGridData, 7)
						strCategoryCode = Utility.CC(R_objSW("CategoryCode").Value)

						' The link points back to the web form for this detail row. It carries the
						' invoice ID both as a parameter and inside a WHERE clause.
						strItemLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CStr(63) & "&SysRowID=" & .DefField("OrdersDetailID").Value(0) & "&NDFINVOICEID=" & R_objSW("InvoiceID").Value & "&UserString=" & Sys.objSecurity.UserString & "&WHERECLAUSE=Results_OrdersDetail.InvoiceID=" & R_objSW("InvoiceID").Value

						' The contact ID is added only when the current request itself carried
						' NDFCONTACTID.
						If Utility.CC(UtilityWeb.GetCgiValue(Sys, "NDFCONTACTID")).Length > 0 Then strItemLink &= "&NDFCONTACTID=" & Utility.CC(R_objSW("ContactID").Value)
						' Spaces become %20 so the link can be used as a URL.
						strItemLink = Replace(strItemLink, " ", "%20")

						r_arrGridData(.AbsolutePosition, 0) = strItemLink
						r_arrGridData(.AbsolutePosition, 1) = .DefField("ProductCode").Value(0)
						r_arrGridData(.AbsolutePosition, 2) = .DefField("Description").Value(0)
						r_arrGridData(.AbsolutePosition, 3) = .DefField("QtyOrdered").Value(0)
						r_arrGridData(.AbsolutePosition, 4) = .DefField("QtyShipped").Value(0)
						r_arrGridData(.AbsolutePosition, 5) = .DefField("TaxAmount").Value(0)
						r_arrGridData(.AbsolutePosition, 6) = .DefField("TotalPrice").Value(0)
						r_arrGridData(.AbsolutePosition, 7) = .DefField("PrintSequence").Value(0)
						.MoveNext()

					Loop
				End With
			End If
		End If
	End Sub

	''' <summary>
	''' Passing True disables the start, end, duration and all-day fields, and False enables them
	''' again.
	''' </summary>
	Public Sub RecurrenceScreenFormat(ByRef Sys As CommonSystem.clsSystem, ByRef R_objSW As Object, ByVal V_blnEditRecurrence As Boolean)

		R_objSW("StartDate").Enabled = Not V_blnEditRecurrence
		R_objSW("StartDate").Changed = True
		R_objSW("enddate").Enabled = Not V_blnEditRecurrence
		R_objSW("enddate").Changed = True
		R_objSW("StartTime").Enabled = Not V_blnEditRecurrence
		R_objSW("StartTime").Changed = True
		R_objSW("EndTime").Enabled = Not V_blnEditRecurrence
		R_objSW("EndTime").Changed = True
		R_objSW("DurationDays").Enabled = Not V_blnEditRecurrence
		R_objSW("DurationDays").Changed = True
		R_objSW("DurationHours").Enabled = Not V_blnEditRecurrence
		R_objSW("DurationHours").Changed = True
		R_objSW("DurationMinutes").Enabled = Not V_blnEditRecurrence
		R_objSW("DurationMinutes").Changed = True

		R_objSW("AllDayActivity").Enabled = Not V_blnEditRecurrence
		R_objSW("AllDayActivity").Changed = True

		' The label shows the recurrence pattern only when RecurrenceID is positive; otherwise it
		' is blanked and hidden.
		If R_objSW("RecurrenceID").Value > 0 Then
			R_objSW("lbl_Recurrence").Value = ActivityRecurrencePattern(Sys, R_objSW("RecurrenceID").Value)
		Else
			R_objSW("lbl_Recurrence").Value = ""
		End If

		R_objSW("lbl_Recurrence").Visible = R_objSW("RecurrenceID").Value > 0
		R_objSW("lbl_Recurrence").Changed = True
	End Sub

End Module
