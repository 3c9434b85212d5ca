' Per-table hooks for a generic results screen: each routine receives a table number and acts only
' for the tables its Select Case lists. For other table numbers it does nothing and leaves its
' arguments unchanged. The hooks adjust field and grid property arrays, decide whether
' add-on-the-fly is allowed, reformat grid cell values, fill special grids and mask or rebuild
' fields on focus. The only state they share is two module-level flags used by the activity-type
' focus logic in SWGotFocus.
Imports TorviLin.clsSW
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module SWResults

	''' <summary>
	''' Acts only for the contacts table when isZalveMex is set, and field mode wins over grid mode
	''' when both flags are true. The array arrives ByVal as Object, but element writes still reach
	''' the caller's array because arrays are reference types.
	''' </summary>
	Public Sub SWChangeContainers(ByVal v_lngTableNumber As Integer, ByVal r_arrFieldProp As Object, ByVal v_blnFields As Boolean, ByVal v_blnGrids As Boolean)

		'r_arrfieldprop is returned as (x,y) array of strings
		'x:		0	fieldname
		'		1	description
		'		2	format
		'		3	mask spec
		'		4	datatype
		'		5	size
		'		6	combo spec
		'		7	sql
		'		8	lookup type
		'		9	lookup link-id
		'		10	lookupspec
		'		11	heading
		'		12	width
		'		13	columnspec
		'		14	active/visible
		'		15	summary
		'		16	mandatory
		'		17	default value
		'		18	max value
		'		19	min value
		'		20	max length
		'		21	generic table name
		'		22	line number
		'		23	column number
		'		24	table number
		'		25	security
		'		26 is the text for the fixed field
		'		27 is the hotspot color
		'		28 is the hotspot image
		'		29 is the RemoveWhereNull flag
		'		30 is the Vertical alignment flag
		'		31 is the RightClick enable flag
		'		32 is the Hyperlink enable flag
		'		33 is the clear option
		'		34 is the tooltip text
		'		35 is the UDFCategory flag
		'		36 is the case sensitive check, valid values will be "Mixed","Upper","Lower"
		'		37 is the visible when
		'		38 is the containerized flag
		'		39 is the ActionClick
		'		40 is the ValidationExpression

		'y - 1..n
		'(count)

		Dim v_intCounter As Short
		Dim v_intNoOfRows As Short

		Select Case v_lngTableNumber
			Case Program.G_con_intTableContacts
				If isZalveMex Then
					If v_blnFields Then
						' UBound gives the upper bound of the first dimension, so rows 0 through
						' that bound are visited inclusive. The code indexes the array as (row,
						' property), so index 0 is the field name and 16 the mandatory flag.
						v_intNoOfRows = UBound(r_arrFieldProp)
						For v_intCounter = 0 To v_intNoOfRows
							' The field name match is case-sensitive, and ActionClick (39) is only
							' set when mandatory is "N". Both attach commands get 4 and the groups
							' command gets 5.
							If r_arrFieldProp(v_intCounter, 0) = "CMD_OPEN_ATTACH" And r_arrFieldProp(v_intCounter, 16) = "N" Then
								r_arrFieldProp(v_intCounter, 39) = 4
							End If
							If r_arrFieldProp(v_intCounter, 0) = "CMD_EMAIL_ATTACH" And r_arrFieldProp(v_intCounter, 16) = "N" Then
								r_arrFieldProp(v_intCounter, 39) = 4
							End If
							If r_arrFieldProp(v_intCounter, 0) = "CMD_LOAD_GROUPS" And r_arrFieldProp(v_intCounter, 16) = "N" Then
								r_arrFieldProp(v_intCounter, 39) = 5
							End If

						Next v_intCounter
					Else
						If v_blnGrids Then
							v_intNoOfRows = UBound(r_arrFieldProp)
							For v_intCounter = 0 To v_intNoOfRows
								' UCase makes the description match case-insensitive, so
								' "Projects" and "PROJECTS" both set column spec 13 to 3.
								If UCase(r_arrFieldProp(v_intCounter, 1)) = "PROJECTS" Then
									r_arrFieldProp(v_intCounter, 13) = 3
								End If
								If UCase(r_arrFieldProp(v_intCounter, 1)) = "DOCUMENTS" Then
									r_arrFieldProp(v_intCounter, 13) = 4
								End If
								If UCase(r_arrFieldProp(v_intCounter, 1)) = "GROUPSTAB" Then
									r_arrFieldProp(v_intCounter, 13) = 5
								End If
								If UCase(r_arrFieldProp(v_intCounter, 1)) = "ORDERS" Then
									r_arrFieldProp(v_intCounter, 13) = 6
								End If
								If UCase(r_arrFieldProp(v_intCounter, 1)) = "PAYMENTS" Then
									r_arrFieldProp(v_intCounter, 13) = 7
								End If
								If UCase(r_arrFieldProp(v_intCounter, 1)) = "PRODUCTS" Then
									r_arrFieldProp(v_intCounter, 13) = 8
								End If
								If UCase(r_arrFieldProp(v_intCounter, 1)) = "EXPENSES" Then
									r_arrFieldProp(v_intCounter, 13) = 14
								End If

							Next v_intCounter
						End If
					End If
				End If
		End Select
	End Sub

	''' <summary>
	''' r_OK2Add is cleared first, so every failed query, empty set or failed check leaves it False.
	''' It becomes True only if all of these hold: the lookup licence, a RefParent row with AddOnFly
	''' "Y", a SecNodes row, a valid user and no lockout.
	''' </summary>
	Public Sub SWCheckForAddOnTheFly(ByVal v_lngTableNumber As Integer, ByRef r_OK2Add As Boolean)
		Dim v_strSQL As String

		Dim v_objRS As CommonDBLayer.Arrayset
		Dim v_objCDBRS As CommonDBLayer.Arrayset
		Dim v_blnIsLockedOut As Boolean

		r_OK2Add = False

		If Sys.LIC_GenericLookup Then
			' The table number is concatenated straight into the SQL as an integer.
			v_strSQL = "SELECT AddOnFly FROM RefParent WHERE Tab_LinkID = " & v_lngTableNumber
			If RefCommonDB.OpenArraySet(v_strSQL, v_objRS) Then

				If Not v_objRS.IsEmptySet Then

					' Only the first returned row's AddOnFly value is examined.
					If v_objRS.Fields("AddOnFly").Value = "Y" Then

						v_strSQL = "SELECT Field3 As Title FROM SecNodes WHERE Field7 = 10"
						If CommonDB.OpenArraySet(v_strSQL, v_objCDBRS) Then
							If Not v_objCDBRS.IsEmptySet Then
								' The stored title is passed through xx_uncrypt before validation,
								' and ValidUser also reports a lockout through its ByRef argument.
								If Security.ValidUser(xx_uncrypt(v_objCDBRS.Fields("Title").Value), v_blnIsLockedOut) Then
									If Not v_blnIsLockedOut Then
										r_OK2Add = True
									End If
								End If
							End If

						End If


					End If
				End If

			End If
		End If


	End Sub

	''' <summary>
	''' Simply mirrors the generic-lookup licence flag.
	''' </summary>
	Public Function SWCheckForLookup() As Boolean

		SWCheckForLookup = Sys.LIC_GenericLookup

	End Function
	''' <summary>
	''' Called per cell as a row is added; r_varValue is rewritten in place. Grid and field names
	''' are upper-cased before matching.
	''' </summary>
	Public Sub SWFillingOfGrid(ByVal v_lngTableNumber As Integer, ByVal v_strGridName As String, ByVal v_strFieldName As String, ByVal r_objItem As Object, ByRef r_varValue As Object) 'adding of row to grid

		Select Case v_lngTableNumber
			Case Program.G_con_intTableContacts, 130, 127, G_con_intTableContactAssociates
				If UCase(v_strGridName) = "ACTIVITIES" Then
					Select Case UCase(v_strFieldName)
						Case "RESULTS_ACTIVITIES.DURATIONTOTAL"
							If IsNumeric(r_varValue) Then
								' Minutes become h:mm using integer division and Mod. For example,
								' 135 becomes "2:15" and 5 becomes "0:05". Non-numeric values pass
								' through untouched.
								r_varValue = ((r_varValue \ 60) & ":" & VB6.Format(r_varValue Mod 60, "00"))
							End If
					End Select
				End If
				If UCase(v_strGridName) = "PRODUCTS" Then
					Select Case UCase(v_strFieldName)
						Case "RESULTS_PRODUCTS.COST"
							' The incoming value is ignored; cost is cell 3 minus cell 4 of the
							' row. Val turns non-numeric text into 0, so "12.5" and "abc" give
							' 12.5.
							r_varValue = Val(r_objItem.Cells(3).Value) - Val(r_objItem.Cells(4).Value)
					End Select
				End If
			' These tables match the bare field name without the RESULTS_ACTIVITIES prefix and
			' apply regardless of grid name.
			Case G_con_intTableActivities, 90, G_con_intTableActivityServices
				Select Case UCase(v_strFieldName)
					Case "DURATIONTOTAL"
						If IsNumeric(r_varValue) Then
							r_varValue = ((r_varValue \ 60) & ":" & VB6.Format(r_varValue Mod 60, "00"))
						End If
				End Select
			Case G_con_intTableProjects
				If UCase(v_strGridName) = "ACTIVITIES" Then
					Select Case UCase(v_strFieldName)
						Case "RESULTS_ACTIVITIES.DURATIONTOTAL"
							If IsNumeric(r_varValue) Then
								r_varValue = ((r_varValue \ 60) & ":" & VB6.Format(r_varValue Mod 60, "00"))
							End If
						Case "RESULTS_ACTIVITIES.BILLQUANTITY"
							If IsNumeric(r_varValue) Then
								' A numeric bill quantity is shown with two decimals, for example
								' 2.5 becomes "2.50".
								r_varValue = VB6.Format(r_varValue, "0.00")
							End If

					End Select
				End If
				If UCase(v_strGridName) = "PRODUCTS" Then
					Select Case UCase(v_strFieldName)
						Case "RESULTS_PRODUCTS.COST"
							r_varValue = Val(r_objItem.Cells(3).Value) - Val(r_objItem.Cells(4).Value)
					End Select
				End If

		End Select
	End Sub

	''' <summary>
	''' Routes a named grid on specific tables to its fill routine, passing Sys and False. Grid
	''' names are matched case-insensitively.
	''' </summary>
	Public Sub SWFillUDFGrid(ByVal v_lngTableNumber As Integer, ByVal v_strGridName As String, ByRef r_objSW As TorviLin.clsSW, ByRef r_arrdata As Object, ByVal r_objParentForm As System.Windows.Forms.Form) 'adding of row to grid


		Select Case v_lngTableNumber
			Case Program.G_con_intTableActivities, 90, G_con_intTableActivityServices
				Select Case UCase(v_strGridName)
					Case "FOLLOWUP"
						FillFollowupGrid(Sys, r_objSW, r_arrdata, False)
				End Select
			Case 71
				Select Case UCase(v_strGridName)
					Case "DOCUMENTS"
						FillProjectDocumentsGrid(Sys, r_objSW, r_arrdata, False)
				End Select
			Case Program.G_con_intTableProjects, 89
				Select Case UCase(v_strGridName)
					Case "LINKEDCONTACTS", "LINKEDCONTACTSGRID"
						FillProjectContactsGrid(Sys, r_objSW, r_arrdata, False)
				End Select

		End Select

	End Sub

	''' <summary>
	''' Always returns Nothing, so callers must handle a missing collection.
	''' </summary>
	Public Function SWGetCustomMergeFields(ByVal v_lngTableNumber As Integer) As Collection

		SWGetCustomMergeFields = Nothing

	End Function

	''' <summary>
	''' columnName is compared without UCase, so it must arrive upper-cased for any branch to match.
	''' </summary>
	Public Sub SWGotFocus(ByVal tableNumber As Integer, ByVal columnName As String, ByRef objSW As TorviLin.clsSW, ByVal activity As String)

		'Called when focus is received by a field
		Select Case tableNumber
			Case Program.G_con_intTableContacts, G_con_intTableContactAssociates, 130, 127
				If columnName = "DISPLAYNAME" Then
					' The two DISPLAYNAME branches run in sequence: blank names are updated before
					' the display-name combo list is rebuilt.
					UpdateAnyBlankNames(objSW, True)
				End If
				If columnName = "DISPLAYNAME" Then
					objSW.Fields("DisplayName").ComboData = SetDisplayName(objSW)
					objSW.Fields("DisplayName").Changed = True
				End If
				If columnName = "SALUTATION" Then
					objSW.Fields("Salutation").ComboData = SetSalutation(objSW)
					objSW.Fields("Salutation").Changed = True
				End If
				If columnName = "ZIPCODE" And Program.Sys.LIC_OptionsPack Then
					' Zip validation runs only with the options pack licensed and only when the
					' zip code is blank after trimming.
					If Len(Trim(objSW.Fields("ZipCode").Value)) = 0 Then
						ZipValidate(objSW)
					End If
				End If
			' Entering ActivityType raises the focus flag. Leaving it for any other field clears
			' G_blnDefaultActivityType if a type was entered, and then drops the focus flag.
			Case G_con_intTableActivities
				If columnName = "ACTIVITYTYPE" Then
					G_blnActivityTypeHasFocus = True
				Else
					If G_blnActivityTypeHasFocus And Len(Trim(objSW.Fields("ActivityType").Value)) > 0 Then
						G_blnDefaultActivityType = False
					End If
					G_blnActivityTypeHasFocus = False
				End If
			' The payment reference is unmasked only while it has focus and shows "*" otherwise.
			' Changed is set in both cases.
			Case Program.G_con_intTablePayments
				If columnName = "PAYMENTREFERENCE" Then
					objSW.Fields("PaymentReference").PasswordChar = ""
				Else
					objSW.Fields("PaymentReference").PasswordChar = "*"
				End If
				objSW.Fields("PaymentReference").Changed = True
			' Same masking rule applied to Cost for this table.
			Case 44
				If columnName = "COST" Then
					objSW.Fields("Cost").PasswordChar = ""
				Else
					objSW.Fields("Cost").PasswordChar = "*"
				End If
				objSW.Fields("Cost").Changed = True
			' Each amount is unmasked only while it is the focused column, so focusing one
			' re-masks the other.
			Case 71
				If columnName = "SUBCONTRACTAMOUNT" Then
					objSW.Fields("SUBCONTRACTAMOUNT").PasswordChar = ""
				Else
					objSW.Fields("SUBCONTRACTAMOUNT").PasswordChar = "*"
				End If
				objSW.Fields("SUBCONTRACTAMOUNT").Changed = True
				If columnName = "CLIENTAMOUNT" Then
					objSW.Fields("CLIENTAMOUNT").PasswordChar = ""
				Else
					objSW.Fields("CLIENTAMOUNT").PasswordChar = "*"
				End If
				objSW.Fields("CLIENTAMOUNT").Changed = True

		End Select

	End Sub

End Module
