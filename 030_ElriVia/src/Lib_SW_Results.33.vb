' Builds parts of an activity results page: a client-side RemoveLink script, a grid of follow-up
' activities and a grid of an activity's products. All three read the current record through
' R_objSW (ActivityID, CategoryCode, ContactID) and build links back to the same web form for
' table 57 or 74, carrying the security UserString. The follow-up grid's delete buttons call
' RemoveLink(rowid), so the script from RemoveLinkScript must also be written to the page for
' those buttons to work. Both grid routines reset r_arrGridData to Nothing and then add one row
' per database record through AddRow.
Option Strict Off
Option Explicit On

Imports CommonDBLayer   'Added for new dblayer/recordset objects
Imports CommonSystem    ' Full reference to AppFunctions.DLL
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.EnterpriseServices
Imports CommonDBFunctions       ' Full reference to DBFunctions.dll
Imports System.Web.UI.HtmlControls
Imports CrystalDecisions.Web
Imports CrystalDecisions.Shared
Imports SmartPDFCommonDll
Imports System.Security

Partial Module Lib_SW_Results


	''' <summary>
	''' Replaces whatever r_strScript held with a script block that defines RemoveLink(rowid). The
	''' function asks for confirmation, then opens the table 57 link in the top frame with
	''' ActType=REMOVELINK and the given ActivityID appended.
	''' </summary>
	Public Sub RemoveLinkScript(ByRef Sys As clsSystem, ByVal v_lngTableNumber As Long, ByRef R_objSW As Object, ByRef r_strScript As String)

		Dim v_strButtonLink As String
		Dim v_strCategoryCode As String
		Dim v_strContactID As String

		r_strScript = ""
		r_strScript = r_strScript & "<SCRIPT LANGUAGE=JavaScript>" & vbCr
		r_strScript = r_strScript & "function RemoveLink(rowid)" & vbCr
		r_strScript = r_strScript & "{" & vbCr

		v_strCategoryCode = CC(R_objSW("CategoryCode").Value)
		v_strContactID = CC(R_objSW("ContactID").Value)

		' A category code takes priority over a contact ID. When both are empty, the raw ContactID
		' value is passed as GetRecordRestrictions' third argument with no extra clause.
		' FillFollowupGrid repeats this same order.
		If v_strCategoryCode.Length > 0 Then
			v_strButtonLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=57&SysRowID=" & GetCgiValue(Sys, "SysRowID") & "&WhereClause=" & GetRecordRestrictions(Sys, 57, "", "Results_Activities.CategoryCode=N'" & v_strCategoryCode & "'", "") & "&Search4=" & GetCgiValue(Sys, "SEARCH4") & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=1"
		ElseIf v_strContactID.Length > 0 Then
			v_strButtonLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=57&SysRowID=" & GetCgiValue(Sys, "SysRowID") & "&WhereClause=" & GetRecordRestrictions(Sys, 57, "", "Results_Activities.ContactID=N'" & v_strContactID & "'", "") & "&Search4=" & GetCgiValue(Sys, "SEARCH4") & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=1"
		Else
			v_strButtonLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=57&SysRowID=" & GetCgiValue(Sys, "SysRowID") & "&WhereClause=" & GetRecordRestrictions(Sys, 57, R_objSW("ContactID").Value, "", "") & "&Search4=" & GetCgiValue(Sys, "SEARCH4") & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=1"
		End If

		' The link is JavaScript-string-encoded before it goes between double quotes, so quotes or
		' backslashes in it cannot end the literal. The rowid is added at run time outside the
		' encoded part, so RemoveLink(42) opens the link ending in &ActivityID=42.
		r_strScript = r_strScript & "if (window.confirm(""Remove the Follow-Up Activity Link for Activity ID?"")) {window.open(""" & HttpUtility.JavaScriptStringEncode(v_strButtonLink & "&ActType=REMOVELINK&ActivityID=") & """+rowid,""_top"");}"

		r_strScript = r_strScript & "}" & vbCr
		r_strScript = r_strScript & "</SCRIPT>" & vbCr

	End Sub

	''' <summary>
	''' Lists the activities whose Followup_ActivityID equals the current ActivityID, in start
	''' date-time order. r_arrGridData stays Nothing when the ActivityID is not positive, the query
	''' fails or no rows return.
	''' </summary>
	Private Sub FillFollowupGrid(ByRef Sys As clsSystem, ByRef R_objSW As Object,
	ByRef r_arrGridData As Object, ByVal v_blnGroupBookings As Boolean, ByRef r_strTarget As String)

		Dim v_strSQL As String
		Dim v_objFollowup As Arrayset
		Dim v_strLink As String = ""
		Dim v_strImage As String = ""
		Dim v_strCategoryCode As String
		Dim v_strContactID As String

		v_strSQL = ""
		v_objFollowup = New Arrayset

		r_arrGridData = Nothing
		r_strTarget = "_top"

		' Records without a saved, positive ActivityID get no query, which leaves the grid empty.
		If R_objSW("ActivityID").Value > 0 Then
			v_strSQL = "SELECT RA.ActivityID, RC.DisplayName, RA.ActivityType, RA.Priority, RA.Completed, RA.StartDate, RA.StartTime, RA.DurationTotal " &
			"FROM Results_Activities RA " &
			"LEFT OUTER JOIN Results_Contacts RC ON RC.ContactID = RA.ContactID " &
			"WHERE RA.Followup_ActivityID = " & R_objSW("ActivityID").Value & " " &
			"ORDER BY RA.StartDateTime"

			If Sys.objCommonDB.OpenArraySet(v_strSQL, v_objFollowup) = True AndAlso v_objFollowup.IsEmptySet = False Then
				With v_objFollowup
					.MoveFirst()
					Do While Not .EOF
						r_arrGridData = AddRow(r_arrGridData, 9)

						' These filter values come from the parent record in R_objSW, not from the
						' follow-up row, so every row's link gets the same WhereClause. Only the
						' SysRowID differs between rows.
						v_strCategoryCode = CC(R_objSW("CategoryCode").Value)
						v_strContactID = CC(R_objSW("ContactID").Value)

						If v_strCategoryCode.Length > 0 Then
							v_strLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=57&SysRowID=" & .DefField("ActivityID").Value(0) & "&HideSearch=Y" & "&WhereClause=" & GetRecordRestrictions(Sys, 57, "", "Results_Activities.CategoryCode=N'" & v_strCategoryCode & "'", "") & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=1"
						ElseIf v_strContactID.Length > 0 Then
							v_strLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=57&SysRowID=" & .DefField("ActivityID").Value(0) & "&HideSearch=Y" & "&WhereClause=" & GetRecordRestrictions(Sys, 57, "", "Results_Activities.ContactID=N'" & v_strContactID & "'", "") & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=1"
						Else
							v_strLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=57&SysRowID=" & .DefField("ActivityID").Value(0) & "&HideSearch=Y" & "&WhereClause=" & GetRecordRestrictions(Sys, 57, R_objSW("ContactID").Value, "", "") & "&UserString=" & Sys.objSecurity.UserString & "&UDFTab=1"
						End If

						' The row index comes from the arrayset's AbsolutePosition, so it must
						' match the row AddRow has just appended.
						r_arrGridData(.AbsolutePosition, 0) = v_strLink

						' Column 1 holds a button that calls RemoveLink with this row's
						' ActivityID, which is the function emitted by RemoveLinkScript.
						v_strImage = "<button onclick=RemoveLink(" & .DefField("ActivityID").Value(0) & ");>" & "<img border=""0"" src=""" & Sys.SWServerName & "Images/Delete.gif"">" & "</button>"
						r_arrGridData(.AbsolutePosition, 1) = v_strImage

						r_arrGridData(.AbsolutePosition, 2) = .DefField("ActivityID").Value(0)
						r_arrGridData(.AbsolutePosition, 3) = .DefField("DisplayName").Value(0)
						r_arrGridData(.AbsolutePosition, 4) = .DefField("ActivityType").Value(0)
						r_arrGridData(.AbsolutePosition, 5) = .DefField("Priority").Value(0)
						r_arrGridData(.AbsolutePosition, 6) = .DefField("Completed").Value(0)
						' The start date is formatted with the current culture's short date
						' pattern. The start time is copied as it is stored.
						r_arrGridData(.AbsolutePosition, 7) = Format(.DefField("StartDate").Value(0), "Short Date")
						r_arrGridData(.AbsolutePosition, 8) = .DefField("StartTime").Value(0)
						r_arrGridData(.AbsolutePosition, 9) = .DefField("DurationTotal").Value(0)
						.MoveNext()
					Loop
				End With
			End If
		End If

	End Sub

	''' <summary>
	''' Lists the current activity's product lines in PrintSequence order. Column 0 holds a link to
	''' table 74 for that product line, and columns 1 to 4 hold quantity, product code, description
	''' and total price. The grid stays Nothing for a non-positive ActivityID, a failed query or no
	''' rows.
	''' </summary>
	Private Sub FillActivityProductsGrid(ByRef Sys As clsSystem, ByRef R_objSW As Object, ByRef r_arrGridData As Object, ByVal v_blnGroupBookings As Boolean, ByRef r_strTarget As String)

		Dim v_strSQL As String
		Dim v_objActivityProducts As Arrayset
		Dim v_strLink As String = ""

		v_strSQL = ""
		v_objActivityProducts = New Arrayset
		Dim v_strContactId As String = ""
		' Unlike the follow-up grid, the category and contact filters here are read from the
		' request's CGI values rather than from R_objSW.
		Dim v_strCatCode As String = CC(GetCgiValue(Sys, "NDFCATEGORYCODE"))
		Dim v_blnFormOnly As Boolean
		Dim v_strNDContactId As String = CC(GetCgiValue(Sys, "NDFCONTACTID"))

		r_arrGridData = Nothing
		r_strTarget = "_top"

		If R_objSW("ActivityID").Value > 0 Then
			v_strSQL = "SELECT Results_ActivitiesProducts.QtyOrdered, Results_ActivitiesProducts.ProductCode, Results_ActivitiesProducts.Description, Results_ActivitiesProducts.TotalPrice, Results_ActivitiesProducts.ActivitiesProductsID " &
			"FROM Results_ActivitiesProducts " &
			"WHERE Results_ActivitiesProducts.ActivityID = " & R_objSW("ActivityID").Value & " " &
			"ORDER BY Results_ActivitiesProducts.PrintSequence"

			If Sys.objCommonDB.OpenArraySet(v_strSQL, v_objActivityProducts) = True AndAlso v_objActivityProducts.IsEmptySet = False Then
				With v_objActivityProducts
					.MoveFirst()
					Do While Not .EOF
						r_arrGridData = AddRow(r_arrGridData, 4)

						v_strLink = Sys.SWServerName & Sys.WebForm & "?TableNumber=" & CStr(74) & "&SysRowID=" & .DefField("ActivitiesProductsID").Value(0) & "&NDFACTIVITYID=" & R_objSW("ActivityID").Value & "&UserString=" & Sys.objSecurity.UserString & "&WHERECLAUSE=Results_ActivitiesProducts.ActivityID=" & R_objSW("ActivityID").Value

						' A category code from the request wins. When only NDFCONTACTID is
						' present, the value appended is the record's ContactID, not the request
						' value.
						If v_strCatCode.Length > 0 Then
							v_strLink &= "&NDFCATEGORYCODE=" & v_strCatCode
						ElseIf v_strNDContactId.Length > 0 Then
							v_strLink &= "&NDFCONTACTID=" & R_objSW("ContactID").Value
						End If

						' Carries the FormOnly=Y request flag into each product link.
						If Utility.CC(GetCgiValue(Sys, "FormOnly")) = "Y" Then v_strLink &= "&FORMONLY=Y"
						' Only spaces are escaped, so a category code "A B" travels as A%20B.
						v_strLink = Replace(v_strLink, " ", "%20")

						r_arrGridData(.AbsolutePosition, 0) = v_strLink
						r_arrGridData(.AbsolutePosition, 1) = .DefField("QtyOrdered").Value(0)
						r_arrGridData(.AbsolutePosition, 2) = .DefField("ProductCode").Value(0)
						r_arrGridData(.AbsolutePosition, 3) = .DefField("Description").Value(0)
						r_arrGridData(.AbsolutePosition, 4) = .DefField("TotalPrice").Value(0)

						.MoveNext()
					Loop
				End With
			End If
		End If

	End Sub

End Module
