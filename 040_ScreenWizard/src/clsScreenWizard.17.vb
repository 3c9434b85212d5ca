' Builds the HTML form markup for one table record. Unless the activity is an add, it first reads
' the row by its system row ID and switches to new-entry mode when no row comes back. It then runs
' several ValidCol passes over the field properties and applies lookups for existing rows. Finally
' it wraps each visible tab's columns in a div and appends one last ScatterColumns pass. Several
' ByRef arguments, such as Activity, HideDelete, arrData and the button strings, are set along the
' way for the caller.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web
Imports System.Web.UI

Imports CommonSystem.clsLogging
Imports CommonDBLayer
Imports CommonDBLayer.clsCommonDB
Imports CommonDBLayer.clsDBConnBase
Imports CommonSystem.clsSystem
Imports CommonDBLayer.clsMsSqlDBConn
Imports CommonSystem.CommonRef

Partial Public Class clsScreenWizard

    Private Function Scatter(ByRef Sys As clsSystem, ByRef arrColumns As Object, ByRef arrFieldProp As Object, ByVal v_varSysRowID As Object, ByVal TableNumber As Long, ByRef Activity As String, ByVal ViewOnly As Boolean, ByVal DefWhereClause As String, ByRef g_strAction As String, ByVal GridOnly As Boolean, ByVal strTableName As String, ByVal strScatterTables As String, ByVal strScatterCols As String, ByVal strScatterJoin As String, ByVal strSysRowID As String, ByVal strSysRowIDType As String, ByVal v_strSearchParam As String, ByVal WhereClause As String, ByVal NewDefaults As String, ByVal HideAdd As Boolean, ByRef HideDelete As Boolean, ByVal FormOnly As Boolean, ByRef r_strBarButton As String _
																, ByRef r_strDisableButtons As String, ByVal v_blnShowCombo As Boolean, ByRef arrData As Object, ByRef r_strBarButtonScript As String, ByRef r_strJustBeforeSubmit As String) As String
		' ************************************************************************************************
		' DESCRIPTION:
		' Put the data values from the Arrayset into the Table Mask


		Dim i_intTabMax As Integer
		Dim strScatter As String
		Dim strSelect As String
		Dim rsData As Object = Nothing
		Dim strTabs As String
		Dim arrGetData As Object = Nothing
		Dim strNewActivity As String
		Dim arrTabs As CommonDBLayer.Arrayset = Nothing
		Dim A As Integer

		strScatter = ""
		If Activity <> "NEW" And Activity <> "SHOWCOMBOADD" Then
			' Matches the row on the converted row ID column; the default WHERE clause and the
			' join condition are each added with AND only when they are not blank.
			strSelect = "SELECT " & strScatterCols & " FROM " & strScatterTables & " WHERE " & ConvertSysRowID(strTableName, strSysRowID) & " = " & SQLSysRowIDType(v_varSysRowID, strSysRowIDType)

			If Len(Trim(DefWhereClause)) > 0 Then
				strSelect = strSelect & " AND " & DefWhereClause
			End If

			If Len(Trim(strScatterJoin)) > 0 Then
				strSelect = strSelect & " AND " & strScatterJoin
			End If

			If Not Sys.objSWCommonDB.OpenSQL(strSelect, arrData, rsData) Then
				' A failed query skips all rendering, so the function returns an empty string.
				GoTo ExitFunction
			End If

			' An empty result turns the request into an add, so later steps render a blank entry.
			If IsNothing(arrData) Then
				Activity = "NEW"
			End If
		End If

		' REPLICATE and SHOWCOMBOADD are passed to ValidCol as NEW; for example, Activity
		' "REPLICATE" gives strNewActivity "NEW".
		strNewActivity = IIf(Activity = "NEW" Or Activity = "REPLICATE" Or Activity = "SHOWCOMBOADD", "NEW", Activity)
		ValidCol(Sys, arrFieldProp, , 2, TableNumber, strNewActivity, g_strAction, HideDelete, , arrData, , , , , , arrGetData, , , , WhereClause)

        ' This extra mode-0 pass with "NEW" runs only on a first load that is neither a postback
        ' nor a save-and-add.
        If (strNewActivity = "NEW" Or strNewActivity = "REPLICATE") And Not m_blnIsPostBack And Not m_blnSaveAdd Then ValidCol(Sys, arrFieldProp, , 0, TableNumber, "NEW", g_strAction, HideDelete, , ,,,,, , arrGetData,,,, WhereClause)

		ValidCol(Sys, arrFieldProp, , 10, TableNumber, strNewActivity, g_strAction, HideDelete, , arrData, , , , , , arrGetData, , , , WhereClause)

		'Do not do lookups when adding new entries to the Database
		If Activity <> "NEW" And Activity <> "REPLICATE" Then
			SetLookups(Sys, arrFieldProp, arrData, TableNumber)
		End If

		' If this query fails or returns no row, i_intTabMax stays 0, the tab loop does not run,
		' and only the final ScatterColumns call renders. Otherwise the count is at least 1, so a
		' MaxTabs of 3 renders tabs 1 to 3.
		strSelect = "SELECT Max(TabID) As MaxTabs FROM RefTab WHERE Tab_LinkID = " & TableNumber
		If Sys.objRefCommonDB.OpenArraySet(strSelect, arrTabs) Then
			If Not arrTabs.IsEmptySet Then
				i_intTabMax = Utility.Max(1, arrTabs.DefField("MaxTabs").Value(-1))
			End If
		End If

		strTabs = ""
		For A = 1 To i_intTabMax
			' A single-tab table is rendered even when TabVisible(1) is false. Every tab except
			' Sys.CurrentTab is written hidden with display none.
			If Sys.TabVisible(A).Value Or (i_intTabMax = 1 And A = 1) Then
				strTabs = strTabs & "<div id=""Tab" & A & """ " & IIf(Sys.CurrentTab <> A, "style=""display: none""", "") & ">" & Chr(13)

				strTabs = strTabs & ScatterColumns(Sys, arrColumns, arrFieldProp, arrData, 0, GridOnly, Activity, ViewOnly, TableNumber, strTableName, strSysRowID, strSysRowIDType, v_varSysRowID, g_strAction, v_strSearchParam, WhereClause, NewDefaults, HideAdd, HideDelete, FormOnly, 0, , r_strBarButton, r_strDisableButtons, v_blnShowCombo, arrGetData, r_strBarButtonScript, r_strJustBeforeSubmit, A)

				strTabs = strTabs & "</div>"
			End If
		Next A

		' This call passes True where the tab calls pass nothing and gives no tab number; its
		' output follows the tab divs.
		strScatter = strTabs & ScatterColumns(Sys, arrColumns, arrFieldProp, arrData, 0, GridOnly, Activity, ViewOnly, TableNumber, strTableName, strSysRowID, strSysRowIDType, v_varSysRowID, g_strAction, v_strSearchParam, WhereClause, NewDefaults, HideAdd, HideDelete, FormOnly, 0, True, r_strBarButton, r_strDisableButtons, v_blnShowCombo, arrGetData, r_strBarButtonScript, r_strJustBeforeSubmit)

ExitFunction:
		Scatter = strScatter

	End Function
	

End Class
