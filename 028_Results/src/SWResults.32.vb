' Fills in the default fields of a new project or sales-opportunity record before it is saved,
' with table number 89 taking the opportunity branch. Each assignment also sets the field's
' Changed flag. The configured Code template is expanded in stages: date tokens first, then
' contact-based tokens, then the first SEQn token, which becomes the next number after the highest
' existing code with the same prefix. When isSOMA or isZENTEZO is set, the template result is
' overwritten with a new sequence ID.
Option Strict Off
Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinDock
Imports ResultsBusinessLogic.SWUtilities
Imports Infragistics.Win.UltraWinExplorerBar
Imports Telerik.WinControls.RadDock
Imports ResultsFramework
Imports System.Reflection
Imports Microsoft.VisualBasic.Compatibility

Partial Module SWResults

	Private Sub BeforeNewProjectORSalesOpp(ByVal v_lngTableNumber As Integer, ByRef r_objSW As TorviLin.clsSW, ByVal v_blnReplicate As Boolean)
		Dim v_strSQL As String
		Dim v_intPos As Short
		Dim v_strChar As String
		Dim rsTemp As CommonDBLayer.Arrayset = Nothing
		Dim v_strSeqNum As String
		Dim v_lngSeqNum As Integer
		If (v_lngTableNumber = 89) Then
			r_objSW.Fields("ProjectType").Value = Program.Sys.Configuration.DefaultSalesOppType
			r_objSW.Fields("ProjectType").Changed = True
			r_objSW.Fields("ProjectStatus").Value = Program.Sys.Configuration.DefaultSalesOppStatus
			r_objSW.Fields("ProjectStatus").Changed = True
			r_objSW.Fields("ProjectStage").Value = Program.Sys.Configuration.DefaultSalesOppStage
			r_objSW.Fields("ProjectStage").Changed = True
			r_objSW.Fields("Opp_Created").Value = Now
			r_objSW.Fields("Opp_Created").Changed = True
			r_objSW.Fields("IsOpportunity").Value = "Y"
			r_objSW.Fields("IsOpportunity").Changed = True
			r_objSW.Fields("Code").Value = UCase(Program.Sys.Configuration.SalesOppCodeDefault)
			'NON-NLS
		Else
            r_objSW.Fields("ProjectType").Value = Program.Sys.Configuration.DefaultProjectType
            r_objSW.Fields("ProjectType").Changed = True
            r_objSW.Fields("ProjectStatus").Value = Program.Sys.Configuration.DefaultProjectStatus
            r_objSW.Fields("ProjectStatus").Changed = True
            r_objSW.Fields("ProjectStage").Value = Program.Sys.Configuration.DefaultProjectStage
            r_objSW.Fields("ProjectStage").Changed = True
            r_objSW.Fields("ProjectStarted").Value = Now
            r_objSW.Fields("ProjectStarted").Changed = True
            r_objSW.Fields("IsOpportunity").Value = "N"
            r_objSW.Fields("IsOpportunity").Changed = True
            r_objSW.Fields("Code").Value = UCase(Program.Sys.Configuration.ProjectCodeDefault)
            'NON-NLS
        End If
		' YYYY must be replaced before YY, or each half of a four-digit token would turn into the
		' two-digit year.
		If Len(Trim(r_objSW.Fields("Code").Value)) > 0 Then
			r_objSW.Fields("Code").Value = Replace(r_objSW.Fields("Code").Value, "YYYY", Left(VB6.Format(Now, "YYYYMMDD"), 4))
			'NON-NLS
			r_objSW.Fields("Code").Value = Replace(r_objSW.Fields("Code").Value, "YY", Mid(VB6.Format(Now, "YYYYMMDD"), 3, 2))
			'NON-NLS
			r_objSW.Fields("Code").Value = Replace(r_objSW.Fields("Code").Value, "MM", Mid(VB6.Format(Now, "YYYYMMDD"), 5, 2))
			'NON-NLS
			r_objSW.Fields("Code").Value = Replace(r_objSW.Fields("Code").Value, "DD", Mid(VB6.Format(Now, "YYYYMMDD"), 7, 2))
			'NON-NLS
			r_objSW.Fields("Code").Changed = True
		End If
		' If either field cannot be read, the matching variable stays 0 and the steps below run as
		' if no ID were set.
		On Error Resume Next
		Dim v_lngContactID As Integer = NullZ(r_objSW.Fields("ContactID").Value)
		Dim v_lngAssociateID As Integer = NullZ(r_objSW.Fields("AssociateID").Value)
		On Error GoTo 0
		' An associate's contact is looked up only when no contact is set yet, so an existing
		' ContactID is never replaced.
		If v_lngContactID = 0 And v_lngAssociateID > 0 Then
			v_strSQL = "SELECT ContactID, DisplayName, Addressline1, Addressline2, City, State, Zipcode, Country, Remarks FROM Results_ContactAssociates WHERE AssociateID = " & v_lngAssociateID
			'NON-NLS
			If Program.CommonDB.OpenArraySet(v_strSQL, rsTemp) AndAlso Not rsTemp.IsEmptySet Then
				v_lngContactID = NullZ(rsTemp.Fields("ContactID").Value)
				r_objSW.Fields("ContactID").Value = v_lngContactID
				r_objSW.Fields("ContactID").Changed = True
				If Program.isDradaVio Then
					If InStr(1, r_objSW.Fields("CODE").Value, "<", CompareMethod.Text) > 0 Then
						' Replaces the text from the first "<" through the first ">" with the
						' display name, so "A<x>B" becomes "A" & name & "B".
						r_objSW.Fields("CODE").Value = Left(r_objSW.Fields("CODE").Value, InStr(1, r_objSW.Fields("CODE").Value, "<", CompareMethod.Text) - 1) & rsTemp.Fields("DisplayName").Value & Right(r_objSW.Fields("CODE").Value, Len(r_objSW.Fields("CODE").Value) - InStr(1, r_objSW.Fields("CODE").Value, ">", CompareMethod.Text))
						'NON-NLS
						r_objSW.Fields("CODE").Changed = True
					End If
					r_objSW.Fields("PROJECTNAME").Value = UCase(rsTemp.Fields("DisplayName").Value & " " & rsTemp.Fields("AddressLine1").Value & " " & rsTemp.Fields("AddressLine2").Value & " " & rsTemp.Fields("City").Value & ", " & rsTemp.Fields("State").Value & " " & rsTemp.Fields("ZipCode").Value)
					r_objSW.Fields("PROJECTNAME").Changed = True
					r_objSW.Fields("DESCRIPTION").Value = rsTemp.Fields("Remarks").Value
					r_objSW.Fields("DESCRIPTION").Changed = True
				End If
			End If
		End If
		' ContactID may have been set just above from the associate lookup.
		If r_objSW.Fields("ContactID").Value > 0 Then
			v_strSQL = "SELECT AssignedTo, ContactSalesRep, ContactSource, DisplayName FROM Results_Contacts WHERE ContactID = " & CInt(r_objSW.Fields("ContactID").Value)
			'NON-NLS
			If Program.CommonDB.OpenArraySet(v_strSQL, rsTemp) Then
				If Not rsTemp.IsEmptySet Then
					' Contact values fill only blank fields, so values already on the record are
					' kept.
					If Len(Trim(r_objSW.Fields("assignedto").Value)) = 0 Then
						r_objSW.Fields("assignedto").Value = rsTemp.Fields("assignedto").Value
						r_objSW.Fields("assignedto").Changed = True
					End If
					If Len(Trim(r_objSW.Fields("SalesRep").Value)) = 0 Then
						r_objSW.Fields("SalesRep").Value = rsTemp.Fields("ContactSalesRep").Value
						r_objSW.Fields("SalesRep").Changed = True
					End If
					If Len(Trim(r_objSW.Fields("ProjectSource").Value)) = 0 Then
						r_objSW.Fields("ProjectSource").Value = rsTemp.Fields("ContactSource").Value
						r_objSW.Fields("ProjectSource").Changed = True
					End If
					' A digit after DISPLAYNAME gives how many leading characters of the contact's
					' display name to insert, so "DISPLAYNAME3" with "Smith" gives "Smi".
					v_intPos = InStr(1, r_objSW.Fields("Code").Value, "DISPLAYNAME", CompareMethod.Text)
					If v_intPos > 0 Then
						v_strChar = Mid(r_objSW.Fields("Code").Value, v_intPos + 11, 1)
						If Val(v_strChar) > 0 Then
							r_objSW.Fields("Code").Value = Replace(r_objSW.Fields("Code").Value, "DISPLAYNAME" & v_strChar, Left(rsTemp.Fields("DisplayName").Value, Val(v_strChar)), 1, -1, CompareMethod.Binary)
						End If
					End If
					r_objSW.Fields("Code").Value = Replace(r_objSW.Fields("Code").Value, "CONTACTID", r_objSW.Fields("ContactID").Value, 1, -1, CompareMethod.Binary)
					r_objSW.Fields("Code").Changed = True
				End If
			End If
		Else
			' With no contact, CONTACTID becomes the literal "ID???" in the code.
			r_objSW.Fields("Code").Value = Replace(r_objSW.Fields("Code").Value, "CONTACTID", "ID???", 1, -1, CompareMethod.Binary)
			r_objSW.Fields("Code").Changed = True
            ' The current user is assigned only when the field is blank and the DefaultAssignedTo
            ' setting is "Y".
            If (Len(Trim(r_objSW.Fields("assignedto").Value)) = 0) And (Program.Sys.Configuration.DefaultAssignedTo = "Y") Then
                r_objSW.Fields("assignedto").Value = Program.Security.ProperUserID
                r_objSW.Fields("assignedto").Changed = True
            End If
        End If
		' Skips any "SEQ" not followed by a digit from 1 to 9. The appended space makes a trailing
		' "SEQ" read as 0 rather than past the end.
		v_intPos = InStr(1, r_objSW.Fields("Code").Value, "SEQ", CompareMethod.Binary)
		Do While v_intPos > 0 AndAlso Val(Mid(r_objSW.Fields("Code").Value & " ", v_intPos + 3, 1)) = 0
			v_intPos = InStr(v_intPos + 1, r_objSW.Fields("Code").Value, "SEQ", CompareMethod.Binary)
		Loop
		If v_intPos > 0 Then
			v_strChar = Mid(r_objSW.Fields("Code").Value & " ", v_intPos + 3, 1)
			If Val(v_strChar) > 0 Then
				' Starting value when no earlier code matches: the last n characters of the
				' string, so SEQ3 gives "001".
				v_strSeqNum = Right("00000000001", Val(v_strChar))
				On Error Resume Next
				' Matches existing codes that start with the text before SEQ, with quotes doubled.
				' The descending sort puts the highest code, by string order, in the first row.
				v_strSQL = "SELECT Code FROM Results_Projects WHERE CODE LIKE '" & Replace(Left(r_objSW.Fields("Code").Value, v_intPos - 1), "'", "''") & SQLWildCard(Program.Sys.DB_Type, True) & "' ORDER BY CODE DESC"
				If Program.CommonDB.OpenArraySet(v_strSQL, rsTemp) Then
					If Not rsTemp.IsEmptySet Then
						' Reads n characters at the same position in that code and adds 1, then
						' pads. With prefix "P-", SEQ3 and top code "P-007", this reads "007" and
						' gives "008".
						v_strSeqNum = Right("0000000000" & Val(Mid(rsTemp.Fields("Code").Value, v_intPos, Val(v_strChar))) + 1, Val(v_strChar))
					End If
					' If the query cannot be opened, the SEQn token stays in the code.
					r_objSW.Fields("Code").Value = Replace(r_objSW.Fields("Code").Value, "SEQ" & v_strChar, v_strSeqNum, 1, -1, CompareMethod.Binary)
				End If
				On Error GoTo 0
			End If
		End If
		' Overwrites the template result with ContactID, a dash and a new sequence ID.
		' Opportunities (table 89) keep their template code.
		If Program.isSOMA And v_lngTableNumber <> 89 Then
			v_lngSeqNum = NewSeqID(Program.CommonDB, "", "", "SeqNumbers", "Results_Projects", True)
			r_objSW.Fields("Code").Value = r_objSW.Fields("ContactID").Value & "-" & v_lngSeqNum
		End If
		' Runs after the isSOMA step, so when both flags are set, this bare sequence ID is the
		' final code.
		If Program.isZENTEZO And v_lngTableNumber <> 89 Then
			v_lngSeqNum = NewSeqID(Program.CommonDB, "", "", "SeqNumbers", "Results_Projects", True)
			r_objSW.Fields("Code").Value = v_lngSeqNum
		End If
	End Sub

End Module
