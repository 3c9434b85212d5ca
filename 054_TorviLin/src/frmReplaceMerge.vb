' Shows a dialog for choosing a new value that replaces or merges into one field value of a table,
' and checks the database before accepting it. The caller fills the public fields, shows the form
' and then reads DoIt and NewValue. Load chooses the numeric, text or date input pair from
' FieldType. The DoIt button builds a SELECT on the new value, tests whether matching rows exist
' for the mode, asks for confirmation, then stores the value and closes.
Imports CommonDBLayer

Public Class frmReplaceMerge
#Region "Import Properties"
    ''' <summary>
    ''' Set to False in Load and to True only after the user confirms, so the caller should act on
    ''' NewValue only when this is True.
    ''' </summary>
    Public DoIt As Boolean
    Public objSWCommonDB As clsCommonDBLayer

    Public ReplaceMerge As Integer
    'Are we running Replace == 1 or Merge == 2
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
    ''' <summary>
    ''' Only the exact value "Y" makes text values pass through Utility.xx_crypt before they go into
    ''' the query.
    ''' </summary>
    Public Encrypt As String
    Public MergeContextID As Long
    Public HelpFile As String
    Public TableName As String
    Public FieldName As String
    Public DefWhereClause As String
    Public DBType As Integer
#End Region

#Region "Control Resize Functions"
    ''' <summary>
    ''' Handles the Cancel click and closes while DoIt is still False.
    ''' </summary>
    Private Sub cmdCancel_ClientSizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
    Private Sub cmdDoIt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDoIt.Click
        Dim strSQL As String
        Dim cm_rst As Arrayset = Nothing
        Dim blIsOK As Boolean
        Dim strMergeString As String = ""

        ' The new value is appended after "=" below, in a form that depends on FieldType.
        strSQL = "SELECT " & FieldName &
            " FROM " & TableName &
            " WHERE " & FieldName & " = "

        'Get the New Value (Screen Specific)
        Select Case FieldType
            Case "N", "S", "A"
                strSQL = strSQL & CStr(dblNewValue.Value)

                strMergeString = CStr(dblOrigValue.Value) & " With " & CStr(dblNewValue.Value)
            Case "C"
                If Len(Trim(txtNewValue.Text)) = 0 Then
                    MsgBox("A Value is Required!", vbExclamation + vbOKOnly, "Replacement Error")
                    Exit Sub
                End If
                ' The text is encrypted if required, passed through Utility.ApConv, then wrapped
                ' in single quotes.
                strSQL = strSQL & "'" & Utility.ApConv(CStr(CheckEncrypt(Encrypt, txtNewValue.Text, False))) & "'"

                strMergeString = txtOrigValue.Text & " With " & txtNewValue.Text
            Case "D"
                ' Utility.SQLDate formats the date literal for the database type in DBType.
                strSQL = strSQL & Utility.SQLDate(DBType, dteNewValue.Value, Nothing)

                strMergeString = Format(dteOrigValue.Value, "Short Date") & " With " & Format(dteNewValue.Value, "Short Date")
        End Select
        ' Adds the caller's filter, so only rows within that scope count toward the existence
        ' check.
        If Len(Trim(DefWhereClause)) > 0 Then
            strSQL = strSQL & " AND " & DefWhereClause
        End If
        'Check to see if Replacement/Merge Value exists
        If objSWCommonDB.OpenArraySet(strSQL, cm_rst) = False Then
            Exit Sub
        End If
        blIsOK = True

        ' Replace rejects a value already in use, while merge requires one. Replacing 5 with 7
        ' fails if a row with 7 exists, but merging 5 with 7 needs that row.
        If ReplaceMerge = 1 Then
            If Not cm_rst.IsEmptySet() Then
                MsgBox("Replacement Value Exists!  Please Choose Another Value!", vbExclamation + vbOKOnly, "Replacement Error")
                blIsOK = False
            End If
        ElseIf ReplaceMerge = 2 Then
            If cm_rst.IsEmptySet() Then
                MsgBox("Merge Value Does Not Exist!  Please Choose Another Value!", vbExclamation + vbOKOnly, "Merge Error")
                blIsOK = False
            End If
        End If
        ' Returns focus to the visible input so the user can enter another value.
        If blIsOK = False Then
            Select Case FieldType
                Case "N", "S", "A"
                    dblNewValue.Focus()
                Case "C"
                    txtNewValue.Focus()
                Case "D"
                    dteNewValue.Focus()
            End Select
            Exit Sub
        End If
        ' Answering No leaves the form open so the user can change the value.
        If MsgBox(IIf(ReplaceMerge = 1, "Replace ", "Merge ") & strMergeString & "!", vbQuestion + vbCritical + vbYesNo, IIf(ReplaceMerge = 1, "Replace ", "Merge ") & " Confirmation") = vbNo Then
            Exit Sub
        End If

        DoIt = True

        'Set NewValue (Screen Specific)
        Select Case FieldType
            Case "N", "S", "A"
                NewValue = dblNewValue.Value
            ' The stored text is the plain input, not the encrypted form used in the query.
            Case "C"
                NewValue = txtNewValue.Text
            Case "D"
                NewValue = dteNewValue.Value
        End Select
        Close()
    End Sub

    Private Sub frmReplaceMerge_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        DoIt = False
        If ReplaceMerge = 2 Then
            Text = "Merge Primary Field"
            cmdDoIt.Text = "Merge"
        End If
        Select Case FieldType
            Case "N", "S", "A"
                dblOrigValue.Visible = True
                dblOrigValue.Value = CDbl(OrigValue)
                dblNewValue.Visible = True
                dblNewValue.DecimalPlaces = FmtDecDigits
            Case "C"
                txtOrigValue.Visible = True
                txtOrigValue.Text = CStr(OrigValue)
                txtNewValue.Visible = True
                ' Casts the integer setting to the text box's case style enumeration.
                txtNewValue.CaseStyle = CType(CaseStyle, VBP_Controls.ctlTextBox.CaseStyleType)
                txtNewValue.MaxLength = MaxLength
            Case "D"
                dteOrigValue.Visible = True
                dteOrigValue.Value = CDate(OrigValue)
                dteNewValue.Visible = True
        End Select
    End Sub
#End Region

#Region "Local Functions"
    ''' <summary>
    ''' Returns the encrypted string only when strEncrypted is "Y" and otherwise returns the value
    ''' unchanged.
    ''' </summary>
    Private Function CheckEncrypt(ByVal strEncrypted As String, ByVal varValue As Object, Optional ByVal bolEncrypted As Boolean = False) As Object
        If strEncrypted = "Y" Then
            CheckEncrypt = Utility.xx_crypt(CStr(varValue))
            bolEncrypted = True
        Else
            CheckEncrypt = varValue
            bolEncrypted = False
        End If
    End Function
#End Region
End Class
