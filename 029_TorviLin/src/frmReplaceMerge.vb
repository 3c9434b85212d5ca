' Dialog that lets the user pick a new value for one field and checks it against the table before
' accepting a replace or a merge. The caller sets the public fields before showing the form. Load
' shows the editor controls that match FieldType. The action button queries the table for the new
' value, applies the mode rule and asks for confirmation. On acceptance it sets DoIt and NewValue
' and closes, so the caller reads those two fields afterwards.
Imports CommonDBLayer
Imports VALROTIA_Controls

Public Class frmReplaceMerge
	Public DoIt As Boolean
	Public objSWCommonDB As clsCommonDBLayer
	''' <summary>
	''' 1 rejects a value that already exists and 2 rejects one that does not; any other number
	''' skips the existence check, and its confirmation says "Merge".
	''' </summary>
	Public ReplaceMerge As Integer
	Public OrigValue As Object
	Public NewValue As Object
	''' <summary>
	''' "N", "S" and "A" use the numeric controls, "C" the text boxes and "D" the date pickers.
	''' </summary>
	Public FieldType As String
	Public CaseStyle As Integer
	Public FmtIntDigits As Integer
	Public FmtDecDigits As Integer
	Public MaxLength As Integer
	Public Encrypt As String
	Public MergeContextID As Long
	Public HelpFile As String
	Public TableName As String
	Public FieldName As String
	Public DefWhereClause As String
	Public DBType As Integer

	Private Sub cmdCancel_ClientSizeChanged(ByVal sender As Object,
	                                        ByVal e As System.EventArgs) Handles cmdCancel.Click

		Me.Close()

	End Sub

	Private Sub cmdDoIt_Click(ByVal sender As Object,
	                          ByVal e As System.EventArgs) Handles cmdDoIt.Click
		Dim strSQL As String
		Dim rstCheck As Arrayset = Nothing
		Dim blnReplace As Boolean
		Dim strMsg As String = ""

		' For FieldName Code, TableName Parts and text ABC, this becomes SELECT Code FROM Parts
		' WHERE Code = 'ABC' before any default clause is added.
		strSQL = "SELECT " & FieldName & " FROM " & TableName & " WHERE " & FieldName & " = "

		Select Case FieldType
			Case "N", "S", "A"
				strSQL = strSQL & dblNewValue.Value
				strMsg = dblOrigValue.Value & " With " & dblNewValue.Value

			Case "C"
				If Len(Trim(txtNewValue.Text)) = 0 Then
					MsgBox("A Value is Required!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Replacement Error")
					Exit Sub
				End If
				' When Encrypt is "Y" the text goes through CheckEncrypt before quoting, so the
				' lookup uses the converted form.
				strSQL = strSQL & "'" & ApConv(CheckEncrypt(Encrypt, txtNewValue.Text, False)) & "'"

				strMsg = txtOrigValue.Text & " With " & txtNewValue.Text

			Case "D"
				strSQL = strSQL & SQLDate(DBType, dteNewValue.Value, Nothing)

				strMsg = Format$(dteOrigValue.Value, "Short Date") & " With " & Format$(dteNewValue.Value, "Short Date")

		End Select

		' A blank or whitespace-only default clause adds nothing.
		If Len(Trim(DefWhereClause)) > 0 Then
			strSQL = strSQL & " AND " & DefWhereClause
		End If

		' If the query cannot be opened, nothing is shown and the form stays open.
		If objSWCommonDB.OpenArraySet(strSQL, rstCheck) Then

			blnReplace = True

			If ReplaceMerge = 1 Then
				If Not rstCheck.IsEmptySet() Then
					MsgBox("Replacement Value Exists!  Please Choose Another Value!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Replacement Error")
					blnReplace = False
				End If
			ElseIf ReplaceMerge = 2 Then
				If rstCheck.IsEmptySet() Then
					MsgBox("Merge Value Does Not Exist!  Please Choose Another Value!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Merge Error")
					blnReplace = False
				End If
			End If

			If blnReplace Then
				' Any answer other than No counts as confirmation.
				If MsgBox(IIf(ReplaceMerge = 1, "Replace ", "Merge ") & strMsg & "!", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, IIf(ReplaceMerge = 1, "Replace ", "Merge ") & " Confirmation") <> MsgBoxResult.No Then

					DoIt = True
					Select Case FieldType
						Case "N", "S", "A"
							' NewValue holds the raw entry, never the converted text used in the
							' lookup.
							NewValue = dblNewValue.Value
						Case "C"
							NewValue = txtNewValue.Text
						Case "D"
							NewValue = dteNewValue.Value
					End Select
					Me.Close()
				End If
			Else
				' After a rejected value, focus goes back to the editor so the user can try again.
				Select Case FieldType
					Case "N", "S", "A"
						dblNewValue.Focus()
					Case "C"
						txtNewValue.Focus()
					Case "D"
						dteNewValue.Focus()
				End Select
			End If
		End If

	End Sub

	Private Sub frmReplaceMerge_Load(ByVal sender As System.Object,
	                                 ByVal e As System.EventArgs) Handles MyBase.Load
		' Reset here, so closing by Cancel or the window leaves DoIt False.
		DoIt = False

		If ReplaceMerge = 2 Then
			Me.Text = "Merge Primary Field"
			cmdDoIt.Text = "Merge"
		End If

		Select Case FieldType
			Case "N", "S", "A"
				dblOrigValue.Visible = True
				dblOrigValue.Value = OrigValue
				dblNewValue.Visible = True
				dblNewValue.DecimalPlaces = FmtDecDigits

			Case "C"
				txtOrigValue.Visible = True
				txtOrigValue.Text = OrigValue
				txtNewValue.Visible = True
				txtNewValue.CaseStyle = CaseStyle
				txtNewValue.MaxLength = MaxLength

			Case "D"
				dteOrigValue.Visible = True
				dteOrigValue.Value = OrigValue
				dteNewValue.Visible = True

		End Select

	End Sub

	''' <summary>
	''' Returns the value from xx_crypt when strEncrypted is "Y", otherwise the value unchanged.
	''' </summary>
	Private Function CheckEncrypt(ByVal strEncrypted As String, ByVal varValue As Object, _
								  Optional ByVal bolEncrypted As Boolean = False) As Object
		If strEncrypted = "Y" Then
			CheckEncrypt = xx_crypt(varValue)
			bolEncrypted = True
		Else
			CheckEncrypt = varValue
			bolEncrypted = False
		End If
	End Function
End Class
