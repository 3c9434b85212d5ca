' Hosts the ctlSearch control as a dialog. The caller fills the public fields and calls
' ShowSearch, which copies them into the control, shows it and sizes the form to fit. When the
' control raises CommandExit, its results are copied back into SearchByOR, OK2Search, arrSearch,
' MaxRows and ResetSearch, and the form closes so the caller can read them.
Imports CommonDBLayer
Imports VBP_Search
Public Class frmSearch
	Public intDBType As Integer
	Public objRefCommonDB As clsCommonDBLayer
	Public objSWCommonDB As clsCommonDBLayer
	Public TableNumber As Long
	Public WildChar As String
	Public Flags As String
	Public arrSearch As Object
	Public strTitle As String
	Public MaxRows As Long
	Public IsEmptySearch As Boolean
	Public HelpFile As String
	Public SearchContextID As Long
	Public SearchByOR As Boolean
	Public ResetSearch As Boolean
	Public OK2Search As Boolean
	Public MyIcon As Icon
	Private Sub frmSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' MyIcon must be assigned before the form loads.
		Me.Icon = MyIcon
	End Sub
	Public Sub ShowSearch()
		Dim lngDiX, lngDiY As Long
		' When the border size cannot be read, 7 by 25 is used instead.
		If Not GetBorders(Me, lngDiX, lngDiY) Then
			lngDiX = 7
			lngDiY = 25
		End If
		lngDiY = lngDiY + 7
		Me.Text = "Search Condition On " & strTitle
		With ctlSearch1
			.intDBType = intDBType
			.objRefCommonDB = objRefCommonDB
			.objSWCommonDB = objSWCommonDB
			.TableNumber = TableNumber
			.WildChar = WildChar
			.Flags = Flags
			.MaxRows = MaxRows
			.IsEmptySearch = IsEmptySearch
			.HelpFile = HelpFile
			.SearchContextID = SearchContextID
			.ResetSearch = ResetSearch
			.arrSearch = arrSearch
		End With
		ctlSearch1.ShowSearch()
		' With a 300-high control and the fallback borders, the height is 300 + 25 + 7 = 332.
		Me.Height = CInt(ctlSearch1.Height + lngDiY)
	End Sub
	Private Sub ctlSearch1_CommandExit(ByRef r_objSearch As VBP_Search.ctlSearch) Handles ctlSearch1.CommandExit
		SearchByOR = ctlSearch1.SearchByOR
		OK2Search = ctlSearch1.OK2Search
		arrSearch = ctlSearch1.arrSearch
		MaxRows = ctlSearch1.MaxRows
		ResetSearch = ctlSearch1.ResetSearch
		' Fields are copied before closing so they hold the control's final state.
		Me.Close()
	End Sub
End Class
