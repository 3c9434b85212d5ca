' Adjusts the fields of a screen object that is indexed by field name, setting values, lookup
' lists and default where clauses, then flagging each touched field with Changed = True.
' FormatActivityDuration splits a minute count into zero-padded day, hour and minute fields.
' SetLookups picks its work by table number: it sets the first "INCLUDEINLOOKUPLIST" entry of a
' rep, owner or assignee field's lookup to "Y", or narrows product, contact, associate, document
' and category lookups using the current ContactID. Both routines change only the object passed
' in.
Option Strict Off
Option Explicit On 

Imports ServerDocument
Imports CommonDBFunctions
Imports CDBNETCL
Imports System.Web
Imports System.Web.HttpContext
Imports DBObjectCollectionASPNET
Imports SWDetailBaseASPNET
Imports SWListBaseASPNET
Imports SWGridBaseASPNET
Imports SWTableBaseASPNET
Imports SWParamsASPNET
Imports System.Web.UI.WebControls.WebControl

Partial Module Lib_SW_Results


	'***************
	' Activities
	'***************

	Public Sub FormatActivityDuration(ByRef R_objSW As Object, ByVal v_lngDuration As Long)

		Dim v_lngDays As Long
		Dim v_lngHours As Long

		' Example: 1530 minutes gives 1530 \ 1440 = 1 day, leaving 90, then 90 \ 60 = 1 hour,
		' leaving 30 minutes. A zero duration skips all of this, so every part stays 0.
		If v_lngDuration <> 0 Then
			v_lngDays = v_lngDuration \ 1440
			v_lngDuration = v_lngDuration - (v_lngDays * 1440)
			If v_lngDuration <> 0 Then
				v_lngHours = v_lngDuration \ 60
				v_lngDuration = v_lngDuration - (v_lngHours * 60)
			End If
		End If

		' Days are padded to three digits and hours and minutes to two, so 1530 minutes becomes
		' "001", "01" and "30".
		R_objSW("DurationDays").Value = Format(v_lngDays, "000")
		R_objSW("DurationDays").Changed = True
		R_objSW("DurationHours").Value = Format(v_lngHours, "00")
		R_objSW("DurationHours").Changed = True
		R_objSW("DurationMinutes").Value = Format(v_lngDuration, "00")
		R_objSW("DurationMinutes").Changed = True

	End Sub

	''' <summary>
	''' Table numbers with no matching Case leave the object unchanged.
	''' </summary>
	Private Sub SetLookups(ByRef Sys As CommonSystem.clsSystem, ByVal v_lngTableNumber As Long, _
		ByRef R_objSW As Object)

		Dim v_varLookup As Object
		Dim v_lngLastElement As Integer
		Dim v_lngCount As Integer
		Dim v_strRestrictions As String

		Select Case v_lngTableNumber
			Case 66
				v_varLookup = R_objSW("Owner").Lookup
				' The lookup is a two-dimensional array. UBound gives the last row, column 0 holds
				' the key and column 1 its value, and only the first matching row is set.
				v_lngLastElement = UBound(v_varLookup)
				For v_lngCount = 0 To v_lngLastElement
					If v_varLookup(v_lngCount, 0) = "INCLUDEINLOOKUPLIST" Then
						v_varLookup(v_lngCount, 1) = "Y"
						Exit For
					End If
				Next
				' The edited array is written back and the field is flagged even when no row
				' matched.
				R_objSW("Owner").Lookup = v_varLookup
				R_objSW("Owner").Changed = True
			Case 64
				v_varLookup = R_objSW("ContactSalesRep").Lookup
				v_lngLastElement = UBound(v_varLookup)
				For v_lngCount = 0 To v_lngLastElement
					If v_varLookup(v_lngCount, 0) = "INCLUDEINLOOKUPLIST" Then
						v_varLookup(v_lngCount, 1) = "Y"
						Exit For
					End If
				Next
				R_objSW("ContactSalesRep").Lookup = v_varLookup
				R_objSW("ContactSalesRep").Changed = True
			Case 62, 63, 74
				v_varLookup = R_objSW("SalesRep").Lookup
				v_lngLastElement = UBound(v_varLookup)
				For v_lngCount = 0 To v_lngLastElement
					If v_varLookup(v_lngCount, 0) = "INCLUDEINLOOKUPLIST" Then
						v_varLookup(v_lngCount, 1) = "Y"
						Exit For
					End If
				Next
				R_objSW("SalesRep").Lookup = v_varLookup
				R_objSW("SalesRep").Changed = True
				' Table 62 only gets the SalesRep flag; 63 and 74 also limit products to shared or
				' this contact's ones that are not discontinued.
				If v_lngTableNumber = 63 Or v_lngTableNumber = 74 Then
					' Appending "" before Val turns an empty value into 0, so the clause always
					' holds a number.
					R_objSW("ProductCode").DefWhereClause _
					 = "(Results_Products.ContactID=0 OR Results_Products.ContactID Is Null OR Results_Products.ContactID=" _
					 & Val(R_objSW("ContactID").Value & "") & ") AND " _
					 & "(Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
					R_objSW("ProductCode").Changed = True
				End If

			Case 57, 81
				v_varLookup = R_objSW("AssignedTo").Lookup
				v_lngLastElement = UBound(v_varLookup)
				For v_lngCount = 0 To v_lngLastElement
					If v_varLookup(v_lngCount, 0) = "INCLUDEINLOOKUPLIST" Then
						v_varLookup(v_lngCount, 1) = "Y"
						Exit For
					End If
				Next
				R_objSW("AssignedTo").Lookup = v_varLookup
				R_objSW("AssignedTo").Changed = True

				' Table 81 only updates AssignedTo; 57 also limits products to services that are
				' shared or belong to this contact.
				If v_lngTableNumber = 57 Then
					R_objSW("ProductCode").DefWhereClause = "((Results_Products.Service='Y' AND (Results_Products.ContactID=0 OR Results_Products.ContactID Is Null)) OR (Results_Products.Service='Y' AND Results_Products.ContactID=" & Val(R_objSW("ContactID").Value & "") & ")) AND " & "(Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
					R_objSW("ProductCode").Changed = True
				End If

				If v_lngTableNumber = 57 Then
					R_objSW("ContactID").DefWhereClause _
					 = SecurityHTML.GetRecordRestrictions(Sys, 64, "", "", "")
					R_objSW("ContactID").Changed = True
					' Associate, document and category lookups are narrowed only once a contact is
					' chosen.
					If R_objSW("ContactID").Value > 0 Then
						v_strRestrictions = SecurityHTML.GetRecordRestrictions(Sys, 65, "", "", "")
						' The record restriction is joined with AND only when it is non-empty, so
						' an empty one leaves just the ContactID test.
						R_objSW("AssociateID").DefWhereClause _
						 = "Results_ContactAssociates.ContactID = " & Val(R_objSW("ContactID").Value & "") _
						 & IIf(Len(v_strRestrictions) > 0, " AND " & v_strRestrictions, "")
						R_objSW("AssociateID").Changed = True

						v_strRestrictions = SecurityHTML.GetRecordRestrictions(Sys, 66, "", "", "")
						R_objSW("DocumentID").DefWhereClause _
						 = "Results_Documents.ContactID = " & Val(R_objSW("ContactID").Value & "") _
						 & IIf(Len(v_strRestrictions) > 0, " AND " & v_strRestrictions, "")
						R_objSW("DocumentID").Changed = True

						R_objSW("CategoryID").DefWhereClause _
						 = "Results_ContactCategories.ContactID = " & Val(R_objSW("ContactID").Value & "")
						R_objSW("CategoryID").Changed = True
					End If

				End If

			Case 61
				R_objSW("ProductCode").DefWhereClause _
				 = "((Results_Products.Service='Y' AND (Results_Products.ContactID=0 OR Results_Products.ContactID Is Null)) OR (Results_Products.Service='Y' AND Results_Products.ContactID=" _
				 & Val(R_objSW("ContactID").Value & "") _
				 & ")) AND (Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
				R_objSW("ProductCode").Changed = True

			Case 73
				' Unlike table 61, this clause uses no ContactID, so it offers only shared,
				' current service products.
				R_objSW("DefaultProductCode").DefWhereClause _
				 = "Results_Products.Service='Y' AND (Results_Products.ContactID=0 OR Results_Products.ContactID Is Null)" _
				 & " AND (Results_Products.Discontinued <> 'Y' OR Results_Products.Discontinued Is Null OR Results_Products.Discontinued = '')"
				R_objSW("DefaultProductCode").Changed = True
		End Select

	End Sub
End Module
