' Opens data-entry and report screens for the Results module. LoadRelatedContact reads a relation
' ID from a named field of the record object and looks it up in Results_ContactRelations through
' Program.CommonDB. It then opens either the associate or the contact data-entry form for the
' related party. LoadReports copies its optional settings onto a ReportsForm and shows that form
' modally.
Imports CommonControlsCS
Imports CrystalDecisions.Shared
Imports Infragistics.Documents.Excel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinMaskedEdit
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinExplorerBar
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Web
Imports System.Windows.Forms
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.Security
Imports System.Security.Cryptography
Imports CrystalDecisions.CrystalReports.Engine
Imports Newtonsoft.Json
Imports VB = Microsoft.VisualBasic
Imports TorviLin
Imports VBRichClient
Imports ResultsBusinessLogic
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports ResultsServer
Imports CefSharp.WinForms
Imports System.Data.Sql
Imports CefSharp
Imports System.Xml.Serialization
Imports System.Web.UI.WebControls
Imports System.Data.OleDb
Imports System.Diagnostics.Process
Imports Scripting
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices.ComTypes
Imports Infragistics.Win.Misc
Imports System.ServiceProcess
Imports System.Web.UI
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinSchedule
Imports Telerik.WinControls
Imports System.Text.RegularExpressions.Regex
Imports System.Linq.Enumerable

Partial Module SWResults

	Public Sub LoadRelatedContact(ByVal parentForm As System.Windows.Forms.Form, ByRef r_objSW As TorviLin.clsSW, ByVal V_strGridName As String)        'AQN-335(BSL-44 - SC)
		Dim strSQL As String
		Dim l_rstContactInfo As CommonDBLayer.Arrayset = Nothing

		' IsNumeric guards the lookup, so a blank or non-numeric field, such as when no related
		' row is chosen, shows the warning instead of querying.
		If IsNumeric(r_objSW.Fields(V_strGridName).Value) Then
			' The field value is appended directly as the RelationID criterion, which relies on
			' the IsNumeric check above.
			strSQL = "SELECT RelationWith, RelationWithAssociate FROM Results_ContactRelations " & "WHERE RelationID = " & r_objSW.Fields(V_strGridName).Value
			' If the query fails or finds no relation row, the sub ends silently without opening a
			' form.
			If Program.CommonDB.OpenArraySet(strSQL, l_rstContactInfo) Then
				If Not l_rstContactInfo.IsEmptySet Then
					'Associate
					If l_rstContactInfo.Fields("RelationWithAssociate").Value > 0 Then
						OpenDataEntryForm(parentForm, G_con_intTableContactAssociates, "Associates", "", "", False, True, True, False, CStr(l_rstContactInfo.Fields("RelationWithAssociate").Value))
					Else
						OpenDataEntryForm(parentForm, G_con_intTableContacts, "Contacts", "", "", False, True, True, False, CStr(l_rstContactInfo.Fields("RelationWith").Value))
					End If
				End If
			End If
		Else
			MsgBox("Please select a Related record!", MsgBoxStyle.Exclamation, "No Record Selected")
		End If

	End Sub
	Public Sub LoadReports(ByVal reportModule As String, Optional ByVal defaultFilterExpression As String = "", Optional ByVal byPassUpdate As Boolean = False, Optional ByVal emailAddress As String = "", Optional ByVal noCriteriaMessage As Boolean = False, Optional ByVal advancedQueryRowID As Integer = 0, Optional ByVal reportFrom As String = "", Optional ByVal contactID As Integer = 0) 'AQN-1116, //AQN-822 added 1 more parameter for calling reports from Adhoc screen

		' The Using block disposes the form once the modal dialog closes.
		Using rptForm = New ReportsForm
			With rptForm
				' Every property is assigned before ShowDialog, so the form has all its settings
				' when it loads. Omitted optional arguments arrive as empty strings, False or 0.
				.AdvancedQueryRowID = advancedQueryRowID 'AQN-1116
				.ContactID = contactID 'AQN-822
				.ReportFrom = reportFrom 'AQN-8219, to sepearte the Reports loading logic as per screens
				.ReportModule = reportModule
				.DefaultFilterExpression = defaultFilterExpression
				.ByPassUpdate = byPassUpdate
				.EmailAddress = emailAddress
				.NoCriteriaMessage = noCriteriaMessage
				' ShowDialog blocks the caller until the user closes the reports form.
				.ShowDialog() 'To Define Sequence for Forms
			End With
		End Using
	End Sub

	Public Sub LoadWordMerge(ByVal tableNumber As Integer, ByVal recordID As Integer, ByRef sql As String, ByVal fromClause As String)

	End Sub
End Module
