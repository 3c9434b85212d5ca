' Loads a reference table's setup for the number in TableNumber and applies it to the display
' options held in this class's fields. InitReference first lets the parent control adjust those
' options through a clsSWInit carrier. It then reads the global flags and the table's RefParent
' row, where any "Y" column can only turn an option on. Setup finishes with SetupControls,
' SetupGrid and Scatter in order, stopping at the first failure.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic

Partial Public Class clsReference
	
	''' <summary>
	''' Key used both for the Tab_Linkid lookup in RefParent and for the parent's WrapLoad and
	''' CommonRef.GetDBSpecific calls.
	''' </summary>
	Public TableNumber As Long
    Public Default2New As Boolean = False
    Public objParent As ctlReference
    Public Default2Replicate As Boolean = False
	Public HelpFile As String
	Public objNewDefaults As New DefFields
	Public SilentCount As Boolean
	Public SilentSort As Boolean
	Public SysRowID As Object
	Public ViewOnly As Boolean
	Public FormOnly As Boolean
	Public intDBType As Integer
	Public InitDir As String
	Public WhereClause As String
	Public WildChar As String
	Public HideAdd As Boolean
	Public HideReplicate As Boolean
	Public HideDelete As Boolean
	Public HidePrint As Boolean
    Public MaxRows As Long = 200
	Public UseQueryBuilder As Boolean
	Public UseLetters As Boolean
	Public objSWCommonDB As CommonDBLayer.clsCommonDBLayer
	Public objQBCommonDB As CommonDBLayer.clsCommonDBLayer
	Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
	Public UseSWFields As Boolean
	Public MyIcon As System.Drawing.Icon
	Public MailUserName As String
	Public MailPassword As String
	Public MailLogonUI As Boolean
	Public MailToCol_ID As Long
	Public Flags As String
    Public CustomTabs As String
    Public CustomHiddenFlags As Object

	' variables added 12/18/99 for program behavior change
	Public NewTop As Long
	Public NewLeft As Long
	Public NewWidth As Long
	Public NewHeight As Long
	' variables added 12/22/99 for audit trail logic
	Public FirstName As String
	Public LastName As String
	Public StationID As String
	' variable to handle special minimal lookup load searching  IM6370
    Public strActivity As String
    Public arrSearch As Object

    ''' <summary>
    ''' Working flag string: the caller's Flags if non-blank, otherwise the upper-cased Flags value
    ''' from RefProperties.
    ''' </summary>
    Private m_strFlags As String
	Private strSysRowID As String
	Private strSysRowIDType As String
	Private strTableName As String
	Private bolViewOnly As Boolean
	Private bolGridOnly As Boolean
	Private bolFormOnly As Boolean
	Private strDefWhereClause As String
	Private bolBusLock As Boolean
	Private strColumns As String
	Public strFrom As String
	Private strJoin As String
	Private strScatterTables As String
	Private strScatterCols As String
	Private strScatterJoin As String
    Private arrFieldProp As Object
    Private arrSort As Object
    Private arrMasterGrids As Object
    Private arrGridProp As Object

#Region "CLASS METHOD DEFINITIONS"

	Public Function InitReference() As Boolean
		Dim bolResult As Boolean
		Dim objSWInit As clsSWInit
		Dim colLoad As New Microsoft.VisualBasic.Collection
		Dim strTemp As String = ""
		Dim strSQL As String
		Dim objArrayset As CommonDBLayer.Arrayset = Nothing

		objSWInit = New clsSWInit
		objSWInit.HideAdd = HideAdd
		objSWInit.HideDelete = HideDelete
		objSWInit.HidePrint = HidePrint
		objSWInit.HideReplicate = HideReplicate
		objSWInit.UseLetters = UseLetters
		objSWInit.WhereClause = WhereClause
		objSWInit.ViewOnly = ViewOnly
		' With no parent the copied values pass straight back unchanged, so the copies below are
		' no-ops in that case.
		If Not IsNothing(objParent) Then objParent.WrapLoad(TableNumber, objNewDefaults, strTemp, objSWInit, colLoad)
		HideAdd = objSWInit.HideAdd
		HideDelete = objSWInit.HideDelete
		HidePrint = objSWInit.HidePrint
		HideReplicate = objSWInit.HideReplicate
		UseLetters = objSWInit.UseLetters
		ViewOnly = objSWInit.ViewOnly
		WhereClause = objSWInit.WhereClause
		' Set before the setup steps below run.
		strActivity = "LOAD"

		' A reference connection with all four connection settings empty falls back to the shared
		' objSWCommonDB object, so every later query uses whichever one is chosen here.
		If Len(objRefCommonDB.MSAccessDBName) = 0 And Len(objRefCommonDB.ODBCDSName) = 0 And Len(objRefCommonDB.OLEDBConnect) = 0 And Len(objRefCommonDB.Connect) = 0 Then objRefCommonDB = objSWCommonDB

		bolResult = True
		' Caller's Flags take precedence; for example Flags = "  " trims to empty, so the database
		' value replaces it.
		m_strFlags = Flags
		strSQL = "SELECT Flags FROM RefProperties"
		If objRefCommonDB.OpenArraySet(strSQL, objArrayset) Then
			If Not objArrayset.IsEmptySet() Then
				If Len(Trim(m_strFlags)) = 0 Then m_strFlags = UCase(Utility.CC(objArrayset.DefField("Flags").Value))
			End If
		End If

		' CInt raises an overflow error for a TableNumber outside the Integer range; a False
		' result here skips all later loading and InitReference returns False.
		If Not CommonRef.GetDBSpecific(objRefCommonDB, intDBType, CInt(TableNumber), strSysRowID, strSysRowIDType) Then
			bolResult = False
		Else
			strSQL = "SELECT * FROM RefParent WHERE Tab_Linkid = " & TableNumber
			' OrElse keeps IsEmptySet from being called when the set could not be opened.
			If Not objRefCommonDB.OpenArraySet(strSQL, objArrayset) OrElse objArrayset.IsEmptySet() Then
				bolResult = False
			Else
				strTableName = UCase(objArrayset.DefField("TableName").Value)
				' The table row can turn ViewOnly on; it keeps a True from the caller or WrapLoad.
				ViewOnly = Utility.CC(objArrayset.DefField("ViewOnly").Value) = "Y" Or ViewOnly
				' Unlike ViewOnly and FormOnly, grid-only comes from the table row alone.
				bolGridOnly = Utility.CC(objArrayset.DefField("gridonly").Value) = "Y"
				bolFormOnly = Utility.CC(objArrayset.DefField("FormOnly").Value) = "Y" Or FormOnly
				strDefWhereClause = Utility.CC(objArrayset.DefField("DefWhereClause").Value)
				bolBusLock = Utility.CC(objArrayset.DefField("BUSLOCK").Value) = "Y"
				' Each table column can only set an option to True; a True already set by the
				' caller or WrapLoad is never cleared.
				If Utility.CC(objArrayset.DefField("HideAdd").Value) = "Y" Then HideAdd = True
				If Utility.CC(objArrayset.DefField("HideDelete").Value) = "Y" Then HideDelete = True
				If Utility.CC(objArrayset.DefField("HidePrint").Value) = "Y" Then HidePrint = True
				If Utility.CC(objArrayset.DefField("HideReplicate").Value) = "Y" Then HideReplicate = True
				If Utility.CC(objArrayset.DefField("ShowLetters").Value) = "Y" Then UseLetters = True

				' ElseIf chain runs each step only if the previous one succeeded, so the grid is
				' never built over failed controls and Scatter never runs without a grid.
				If Not SetupControls() Then
					bolResult = False
				ElseIf Not SetupGrid() Then
					bolResult = False
				ElseIf Not Scatter(SysRowID, True) Then
					bolResult = False
				Else
					' Reached only after all three steps succeed; its return value is not checked
					' and does not affect the result.
					ValidCol("", 14, False, 0, Nothing, False)
				End If
			End If
		End If

		Return bolResult
	End Function

#End Region

#Region "PRIVATE FUNCTION DEFINITIONS"
#End Region

End Class
