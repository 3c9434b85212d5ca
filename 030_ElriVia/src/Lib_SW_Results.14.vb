' Recalculates derived fields on a contact's screen object. A full check rebuilds the display-name
' and salutation choice lists. For users without the private-flag override, it also restricts the
' activities grid when the contact is assigned to the current user. Blank name fields are then
' filled whenever a last name exists. SetSalutation supplies the salutation choices as rows of a
' two-column array.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports CommonSystem.Utilities
Imports System.Data.SqlClient
Imports CommonSystem.CommonDBFunctions
Imports CommonDBLayer
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports VB = Microsoft.VisualBasic
Imports VBP_Controls

Imports System.Net.Mail
Imports devBiz.Net.Mail
Imports devBiz.Net.Mail.Imap

Partial Module Lib_SW_Results

#Region "Contacts"
	
	Private Sub RecalcContactAssociates(ByRef Sys As CommonSystem.clsSystem, ByVal V_blnCheckAll As Boolean, ByVal V_strColumnName As String, ByRef R_objSW As Object, ByVal V_strActivity As String)
		Dim R_rsArr As CommonDBLayer.Arrayset
		Dim V_strSQL As String
		Dim V_lngContactID As Long
		
		If V_blnCheckAll Then
			R_objSW("DisplayName").ComboData = SetDisplayName(R_objSW)
			R_objSW("DisplayName").Changed = True
			
			R_objSW("Salutation").ComboData = SetSalutation(R_objSW)
			R_objSW("Salutation").Changed = True
			
			If Not Sys.objSecurity.OverridePrivateFlag Then
				V_strSQL = ""
				R_rsArr = New CommonDBLayer.Arrayset
				' ContactID must parse as a Long before it is placed in the SQL text; otherwise
				' the SQL stays empty and the lookup is skipped.
				If Long.TryParse(Utility.CC(R_objSW("ContactID").Value), V_lngContactID) Then
					V_strSQL = "SELECT AssignedTo FROM Results_Contacts WHERE ContactID = " & V_lngContactID.ToString(System.Globalization.CultureInfo.InvariantCulture)
				End If
				If V_strSQL.Length > 0 AndAlso Sys.objCommonDB.OpenArraySet(V_strSQL, R_rsArr) AndAlso Not R_rsArr.IsEmptySet Then
					' Only the first row's AssignedTo is compared, and the upper-casing on both
					' sides makes the match case-insensitive.
					If (Utility.CC(R_rsArr.DefField("AssignedTo").Value(0)).ToUpper = Sys.objSecurity.ProperUserID.ToUpper) Then
						R_objSW("Activities").GridSQLWhere = SecurityHTML.GetRecordRestrictions(Sys, ModEnum.ObjectIDs.Activity, "", "", "")
						R_objSW("Activities").Changed = True
					End If
				End If
			End If
		End If
		' This runs even when the full check is off, but needs a non-blank last name.
		If Utility.CC(R_objSW("LastName").value).Trim.Length > 0 Then
			UpdateAnyBlankNames(R_objSW, True)
		End If
	End Sub
	
	Private Function SetSalutation(ByRef R_objSW As Object) As Object
		Dim V_varReturn As Object
		V_varReturn = Nothing
		' Starting from Nothing, each AddRow call adds a row that is then filled at UBound. The
		' default salutation always comes first, followed by first, full and display names only
		' when non-empty, so the list holds 1 to 4 entries.
		V_varReturn = Utility.AddRow(V_varReturn, 1)
		V_varReturn(UBound(V_varReturn), 0) = SetDefaultSalutation(R_objSW)
		V_varReturn(UBound(V_varReturn), 1) = ""
		If Len(R_objSW("firstname").Value) > 0 Then
			V_varReturn = Utility.AddRow(V_varReturn, 1)
			V_varReturn(UBound(V_varReturn), 0) = RTrim(R_objSW("firstname").Value)
			V_varReturn(UBound(V_varReturn), 1) = ""
		End If
		If Len(R_objSW("FullName").Value) > 0 Then
			V_varReturn = Utility.AddRow(V_varReturn, 1)
			V_varReturn(UBound(V_varReturn), 0) = RTrim(R_objSW("FullName").Value)
			V_varReturn(UBound(V_varReturn), 1) = ""
		End If
		If Len(R_objSW("DisplayName").Value) > 0 Then
			V_varReturn = Utility.AddRow(V_varReturn, 1)
			V_varReturn(UBound(V_varReturn), 0) = RTrim(R_objSW("DisplayName").Value)
			V_varReturn(UBound(V_varReturn), 1) = ""
		End If
		SetSalutation = V_varReturn
	End Function
	
#End Region
	
	
End Module
