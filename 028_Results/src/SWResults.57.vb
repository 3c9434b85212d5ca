' Turns a quote's detail lines into activity records after the user confirms, and can also turn
' the quote's linked sales opportunity into a project. The user first picks a full or a
' service-only conversion, and on SolreRio installations must also enter their password. The quote
' is then stamped as converted, and a contact and assignee are taken from the linked project or
' else from the quote. Next, one activity is created per detail line, and in service-only mode the
' non-service lines are copied as products onto the first activity. The On Error handlers report
' each failing statement and resume at the next one rather than stopping.
Imports CrystalDecisions.Shared
Imports ResultsBusinessLogic
Imports System.Windows.Forms
Imports System.Security.Permissions
Imports System.Runtime.Serialization.Formatters
Imports Common = TorviLin.Common
Imports Constants = TorviLin.Constants
Imports Errors = Legacy
Imports DBAPI = Legacy
Imports SKCLNET
Imports TorviLin.clsCustomTable

Partial Module SWResults
#Region " Conversions "

#Region " ConvertQuote2Activities "
	''' <summary>
	''' r_objSW supplies the quote's fields and receives the RefreshGrid flag at the end.
	''' </summary>
	Private Sub ConvertQuote2Activities(ByRef r_objSW As TorviLin.clsSW, _
	 ByVal parentForm As Form)
		Dim strSQL As String
		Dim lngContactID As Integer
		' The same variable is passed to each OpenArraySet call in turn (project lookup, detail
		' lines, non-service lines), so each set of rows is used up before the next query reuses
		' it.
		Dim aryICSETS As CommonDBLayer.Arrayset = Nothing
		Dim strProductCode As String
		Dim strUpdatedBy As String = ""
		Dim strActDescrip As String
		Dim strMonthRef As String = ""
		Dim lngShipToAssociateID As Integer = 0
		Dim strNoteText As String = CStr(0)
		Dim lngActivityID As Integer = 0
		Dim strMsg As String
		Dim blnAlreadyHasActivities As Boolean
		Dim typeOfConvert As Integer
		Dim intFirstAct As Integer
		' Counts the activities created; while it is 0 it also marks the first loop pass for
		' relinking documents.
		Dim intProdActCount As Integer = 0
		Dim intActivitiesProductsID As Integer
		Dim blnServiceOnlyConvert As Boolean
		Dim blnConvertProject As Boolean
		Dim lngMonthRef As String
		' Counts the product rows inserted in service-only mode; EH2 subtracts one for each insert
		' that fails.
		Dim intID As Integer = 0
		Dim strPassword As String = ""

		strMsg = "Do you want to Convert the entire Quote's details to Activities? Click Yes to convert all the details, No to convert just the service items, or Cancel to abort."
		strMsg += vbCrLf & vbCrLf & "(Note: Any documents linked to this quote will be linked to the first activity created.)"
		On Error GoTo EH1
		' A non-empty ConvertedToActivitiesBy means an earlier conversion happened; if reading the
		' field raises an error, EH1 reads the value from Results_Quotes instead.
		blnAlreadyHasActivities = r_objSW.Fields("ConvertedToActivitiesBy").Value <> ""
		On Error GoTo 0

		If blnAlreadyHasActivities Then
			strMsg = "This Quote has already been converted to Activities.  Do you still wish to Convert this Quote into activities?" & vbCrLf & vbCrLf
			strMsg += "If so, do you want to Convert the entire Quote's details to Activities? Click Yes to convert all the details, No to convert just the service items, or Cancel to abort."
			strMsg += vbCrLf & vbCrLf & "(Note: any documents linked to the quote will stay with the original activity)"
		End If

		' Yes converts every detail line, No converts only service lines, and Cancel leaves before
		' anything is written.
		typeOfConvert = MsgBox(strMsg, vbYesNoCancel, "Convert Quote to Activities")

		If typeOfConvert = vbCancel Then
			Exit Sub
		End If

		blnServiceOnlyConvert = (typeOfConvert = vbNo)

		' On SolreRio installations a second prompt and a password check must pass; the check
		' upper-cases both sides, so it ignores case, and a refusal or mismatch exits before any
		' update.
		If Program.isSolreRio Then
			If Len(Trim(r_objSW.Fields("CategoryCode").Value)) > 0 Then
				strMsg = "Has all necessary paperwork been received?" & vbCr & vbCr & "This quote will become a Sales Order and the Sales Opportunity will become a Project." & vbCr & vbCr & "Do you wish to proceed?"""
			Else
				strMsg = "Has all necessary paperwork been received?" & vbCr & vbCr & "WARNING: This quote does NOT have a Sales Opportunity linked to it.  If it is converted to a Sales Order no project will be automatically created for it." & vbCr & vbCr & "Do you wish to proceed?"""
			End If
			If MsgBox(strMsg, vbYesNo, "Convert a Quote") = vbYes Then
				If UCase(InputBox("To proceed with the Conversion, please Enter your Password.", "", strPassword, -1, -1)) <> UCase(QBIDAO.GetSecUserPassword(Program.Security.ProperUserID, False)) Then
					MsgBox("The Password is invalid and the Conversion will be cancelled.")
					Exit Sub
				End If
			Else
				MsgBox("The Conversion has been cancelled.")
				Exit Sub
			End If
		End If

		'Update the Quote that was converted to activities.
		strSQL = "UPDATE Results_Quotes SET  " & _
		 "ConvertedToActivitiesBy = " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ", " & _
		 "ConvertedToActivitiesOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & _
		 "UpdatedBy = '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', " & _
		 "UpdatedOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & _
		 " WHERE QuoteID = " & r_objSW.Fields("QuoteID").Value
		' The quote is stamped before any activity is created, so it stays marked as converted
		' even if later steps fail; EH3 reports an error here and carries on.
		On Error GoTo EH3
		Call Program.CommonDB.ExecuteSQL(strSQL)
		On Error GoTo 0

		' When the linked project row is found, its contact, assignee and associate replace the
		' quote's values, and AssignedTo becomes the owner passed to each activity.
		If r_objSW.Fields("CategoryCode").value <> "" Then
			strSQL = "Select ContactID, AssignedTo, AssociateID from Results_Projects"
			strSQL = strSQL & " WHERE Code = " & WinAPIUtilities.SQLString(r_objSW.Fields("CategoryCode").value)
			If Program.CommonDB.OpenArraySet(strSQL, aryICSETS) Then
				lngContactID = NullZ(aryICSETS.Fields("ContactID").value)
				strUpdatedBy = NullB(aryICSETS.Fields("AssignedTo").value)
				lngShipToAssociateID = NullZ(aryICSETS.Fields("AssociateID").value)
			End If
		End If

		' The quote's values are also used when the project's ContactID is null or 0; in that case
		' the project's associate and assignee are overwritten too.
		If lngContactID = 0 Then
			lngContactID = r_objSW.Fields("ContactID").Value
			lngShipToAssociateID = r_objSW.Fields("ShipToAssociateID").Value
			strUpdatedBy = Program.Security.ProperUserID
		End If

		strSQL = "SELECT * FROM Results_QuotesDetail" & " WHERE QuoteID = " & r_objSW.Fields("QuoteID").Value & " ORDER BY PrintSequence"

		' The inner join drops detail lines whose product code has no Results_Products row, as
		' well as non-service lines.
		If blnServiceOnlyConvert Then
			strSQL = "SELECT Results_QuotesDetail.* FROM Results_QuotesDetail INNER JOIN Results_Products "
			strSQL = strSQL & "ON Results_QuotesDetail.ProductCode = Results_Products.ProductCode"
			strSQL = strSQL & " WHERE Service='Y' And QuoteID = " & r_objSW.Fields("QuoteID").Value & " ORDER BY PrintSequence"
		End If

		If Program.CommonDB.OpenArraySet(strSQL, aryICSETS) Then
			If Not aryICSETS.IsEmptySet Then
				Do While Not aryICSETS.EOF
					strProductCode = aryICSETS.Fields("ProductCode").Value
					' From here, a failing statement shows "Error in CQA" and execution continues
					' with the next statement, so one bad line does not stop the loop.
					On Error GoTo EH
					strNoteText = NullB(aryICSETS.Fields("Description").Value)
					' Text over 254 characters is passed in two forms: the first 254 characters as
					' the short note and the full text as the long description. For example, a
					' 300-character description gives a 254-character note plus all 300
					' characters, while a 100-character one gives the note and an empty
					' description.
					strActDescrip = IIf(Len(strNoteText) > 254, strNoteText, "")
					' The activity code is cut to 20 characters and upper-cased, but the full
					' product code is passed again further down the argument list.
					strProductCode = IIf(Len(strProductCode) > 20, Left$(strProductCode, 20), strProductCode)
					lngActivityID = LoadActivityRecord(strProductCode.ToUpper(), 0, Left(strNoteText, 254), strUpdatedBy, _
					 Date.MinValue, lngContactID, "", strActDescrip, 0, lngShipToAssociateID, "", "", strMonthRef, 0, _
					 "AUTOEVENT", 0, 0, 0, _
					 strNoteText, "", "", 0, "", "", "", "", CDbl(-9999), aryICSETS.Fields("ProductCode").Value, _
					 "", 0, _
					 r_objSW.Fields("CategoryCode").value, "")
					' Only when the ConvSrvcWithQtyandPrice setting is "Y" are the line's quantity
					' and unit price passed on, together with the new activity ID.
					If Program.Sys.Configuration.ConvSrvcWithQtyandPrice = "Y" Then
						ActivityDurationFixService(aryICSETS.Fields("ProductCode").Value, aryICSETS.Fields("QtyOrdered").value, aryICSETS.Fields("UnitPrice").value, lngActivityID)
					End If

					' The first activity created is remembered so the non-service products can be
					' attached to it.
					If intFirstAct = 0 Then intFirstAct = lngActivityID
					' Documents linked to the quote move to the first new activity only on a first
					' conversion; after that they stay with the earlier activity.
					If blnAlreadyHasActivities = False And intProdActCount = 0 Then
						strSQL = "Update Results_Documents set ActivityID = " & lngActivityID & " WHERE "
						strSQL = strSQL & "QuoteID = " & r_objSW.Fields("QuoteID").Value
						Call Program.CommonDB.ExecuteSQL(strSQL)
					End If
					intProdActCount = intProdActCount + 1
					aryICSETS.MoveNext()
				Loop

				' In service-only mode a second pass reads the Service='N' lines and records them
				' as products instead of activities.
				If blnServiceOnlyConvert Then
					strSQL = "SELECT Results_QuotesDetail.* FROM Results_QuotesDetail INNER JOIN Results_Products "
					strSQL = strSQL & "ON Results_QuotesDetail.ProductCode = Results_Products.ProductCode"
					strSQL = strSQL & " WHERE Service='N' And QuoteID = " & r_objSW.Fields("QuoteID").Value & " ORDER BY PrintSequence"

					If Program.CommonDB.OpenArraySet(strSQL, aryICSETS) Then
						If Not aryICSETS.IsEmptySet Then
							Dim PD2 As Integer
							' PD2 is increased before each use, so the inserted print sequences
							' are 20, 30, 40 and so on.
							PD2 = 10
							Do While Not aryICSETS.EOF
								PD2 = PD2 + 10
								intActivitiesProductsID = SWUtilities.NewSeqID(Program.CommonDB, "Results_ActivitiesProducts", "ActivitiesProductsID", "SeqNumbers", "ActivitiesProductsID", False)
								strSQL = "Insert into Results_ActivitiesProducts ("
								strSQL = strSQL & "ActivitiesProductsID,INVOICEID,CONTACTID,"
								strSQL = strSQL & "ACTIVITYID,CATEGORYID,PRODUCTCODE,"
								strSQL = strSQL & vbCrLf
								strSQL = strSQL & "CategoryCode,PRINTSEQUENCE,ORDEREDDATE,"
								strSQL = strSQL & "Description,UNITOFMEASURE,TOTALWEIGHT,"
								strSQL = strSQL & vbCrLf
								strSQL = strSQL & "QTYORDERED,QTYSHIPPED,QTYBACKORDERED,"
								strSQL = strSQL & "DISCOUNTRATE,UNITPRICE,COSTATPOS,"
								strSQL = strSQL & vbCrLf
								strSQL = strSQL & "TOTALPRICE,TAXABLE,TAXAMOUNT,"
								strSQL = strSQL & "SALESREP,REMARKS,ADDEDBY,"
								strSQL = strSQL & vbCrLf
								strSQL = strSQL & "ADDEDON,UPDATEDBY,UPDATEDON"
								strSQL = strSQL & ") VALUES ("
								strSQL = strSQL & vbCrLf
								' Numeric fields go into the statement unquoted, text goes through
								' SQLString, and InvoiceID and CategoryID are written as Null.
								With aryICSETS
									strSQL = strSQL & intActivitiesProductsID & ", Null," & .Fields("ContactID").Value & ","
									strSQL = strSQL & intFirstAct & ",  Null, " & WinAPIUtilities.SQLString(.Fields("ProductCode").Value) & "," & vbCrLf
									strSQL = strSQL & WinAPIUtilities.SQLString(.Fields("CategoryCode").Value) & "," & PD2 & "," & _
									 SWUtilities.SQLDate(Program.Sys.DB_Type, .Fields("OrderedDate").Value, Nothing) & ","
									strSQL = strSQL & WinAPIUtilities.SQLString(.Fields("Description").Value) & "," & WinAPIUtilities.SQLString(.Fields("UnitOfMeasure").Value) & "," & .Fields("TotalWeight").Value & ","
									strSQL = strSQL & vbCrLf
									strSQL = strSQL & .Fields("QtyOrdered").Value & "," & .Fields("QTYSHIPPED").Value & "," & .Fields("QtyBackOrdered").Value & ","
									strSQL = strSQL & .Fields("DiscountRate").Value & "," & .Fields("UnitPrice").Value & "," & .Fields("CostAtPOS").Value & ","
									strSQL = strSQL & vbCrLf
									strSQL = strSQL & .Fields("TotalPrice").Value & "," & WinAPIUtilities.SQLString(.Fields("Taxable").Value) & "," & .Fields("TaxAmount").Value & ","
									strSQL = strSQL & WinAPIUtilities.SQLString(.Fields("SalesRep").Value) & "," & WinAPIUtilities.SQLString(.Fields("Remarks").Value) & "," & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & ","
									strSQL = strSQL & vbCrLf
									strSQL = strSQL & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & ", " & WinAPIUtilities.SQLString(Program.Security.ProperUserID) & "," & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & vbCrLf
									strSQL = strSQL & ")"
								End With
								' A failing insert goes to EH2, which copies the statement to the
								' clipboard and takes back the count before resuming.
								On Error GoTo EH2
								Call Program.CommonDB.ExecuteSQL(strSQL)
								On Error GoTo 0
								intID = intID + 1
								aryICSETS.MoveNext()
							Loop
						End If
					End If
				End If
			End If
		End If

		' The project-conversion question is asked only when the quote has a non-blank
		' CategoryCode; otherwise blnConvertProject stays False.
		If Len(Trim(r_objSW.Fields("CategoryCode").Value)) > 0 Then
			blnConvertProject = MsgBox("Would you like the system to automatically Convert the Linked Sales Opportunity to a Project?" & vbCrLf & vbCrLf & _
			 "WARNING: This option will eliminate the Sales Opportunity record and automatically Convert it to a Project with the same Code and all linked data." & vbCrLf & vbCrLf & _
			 "NOTE: If you want to keep the Sales Opportunity record, for audit purposes or reporting on completed/closed Sales Opportunities, " & vbCrLf & _
			 "click 'No' for this option and Manually add the Project record.", MsgBoxStyle.YesNo, "Option to Convert the Sales Opportunity to a Project record.") = MsgBoxResult.Yes
		End If

		' lngMonthRef holds the quote's CategoryCode text, which is matched against
		' Results_Projects.Code.
		lngMonthRef = r_objSW.Fields("CategoryCode").Value
		If blnConvertProject Then

			If Len(Trim(lngMonthRef)) > 0 Then

				' The opportunity becomes a project by setting IsOpportunity to 'N' and copying
				' Opp_Amount into ContractAmount on the row with the same Code.
				strSQL = "UPDATE Results_Projects SET IsOpportunity = 'N', " & _
				 "ContractAmount = Opp_Amount, " & _
				 "UpdatedBy = '" & SWUtilities.ApostropheConvert(Program.Security.ProperUserID) & "', " & _
				 "UpdatedOn = " & SWUtilities.SQLDate(Program.Sys.DB_Type, Now, Now) & _
				 " WHERE CODE = '" & SWUtilities.ApostropheConvert(lngMonthRef) & "'"

				Call Program.CommonDB.ExecuteSQL(strSQL)

				MsgBox("The Sales Opportuntity, that this Quote is Linked to, has been Converted to a Project.")

			End If

		End If

		' For example, 3 activities and 1 product produce "3 new Activities have been added! (and
		' 1 Product)"; the product part appears only in service-only mode.
		strMsg = intProdActCount & " new " & IIf(intProdActCount = 1, "Activity", "Activities") & " have been added!"
		If blnServiceOnlyConvert Then
			strMsg = strMsg & " (and " & intID & " " & IIf(intID = 1, "Product", "Products") & ")"
		End If

		MsgBox(strMsg, MsgBoxStyle.Exclamation, "Conversion is Complete")
		' Tells the caller that its grid needs reloading.
		r_objSW.RefreshGrid = True

		Exit Sub
' General handler for the activity loop; Resume Next continues after the statement that failed.
EH:
		MsgBox("Error in CQA: " & Err.Description)
		Resume Next
' Fallback for reading the converted flag; Resume Next goes back to the line after the failed
' read.
EH1:
		Dim fks As CommonDBLayer.Arrayset = Nothing
		strSQL = "Select ConvertedToActivitiesBy from Results_Quotes where QuoteID = " & r_objSW.Fields("QuoteID").Value
		Program.CommonDB.OpenArraySet(strSQL, fks)
		blnAlreadyHasActivities = (NullB(fks.Fields("ConvertedToActivitiesBy").value) <> "")
		Resume Next
' The statement is kept on the clipboard for inspection, and fnVELRIVIATesting decides whether to
' break into the debugger.
EH2:
		Clipboard.SetText(strSQL)
		MsgBox("Error AP in SQL: " & Err.Description)
		If fnVELRIVIATesting() Then
			Debugger.Break()
		End If
		intID = intID - 1
		Resume Next
' Same reporting as EH2, but no counter changes, so the conversion goes on even if the quote stamp
' failed.
EH3:
		Clipboard.SetText(strSQL)
		MsgBox("Error in SQL: " & Err.Description)
		If fnVELRIVIATesting() Then
			Debugger.Break()
		End If
		Resume Next
	End Sub
#End Region
#End Region
End Module
