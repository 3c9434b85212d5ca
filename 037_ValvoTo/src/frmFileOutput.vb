' Exports query results to a comma- or tab-delimited text file. The caller fills the public fields
' (database type, both database layers, table number, field collections and where clause) before
' showing the form. OK asks for a file name, confirms any overwrite, then passes everything to
' CommonQuery.WriteTextFile and closes on success.
Imports CommonDBLayer

Public Class frmFileOutput

    Private Const pACCESS = 0
    Private Const pSQLSERVER = 1
    Private Const pORACLE = 2

    'declarations
    Public intDBType As Integer
    Public objSWCommonDB As clsCommonDBLayer
    Public objRefCommonDB As clsCommonDBLayer
    Public TableNumber As Long
    Public objQBFields As Collection
    Public colSelect As Collection
    Public colWhere As Collection
    Public WhereClause As String
    Public UseWhereForJoins As Boolean

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim strDelim As String
        strDelim = ""

        SaveDialog.InitialDirectory = "C:\"
        ' set the filter to csvs if we are saving with commas
        If optComma.Checked Then _
            SaveDialog.Filter = "csv files (*.csv)|*.csv|All files (*.*)|*.*" _
        Else : SaveDialog.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"

        ' Index 1 preselects the csv or txt entry, whichever filter was just set.
        SaveDialog.FilterIndex = 1
        If SaveDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        If Len(Trim(SaveDialog.FileName)) > 0 Then
            ' Dir returns the matched file name, so a nonzero length means the file already
            ' exists.
            If Len(Dir(SaveDialog.FileName)) > 0 Then
                If MsgBox("Overwrite " & Trim(SaveDialog.FileName) & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "File Exists") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
            ' Disabled while writing so the form cannot be used mid-export.
            Me.Enabled = False
            'output to file
            If optComma.Checked Then
                ' WriteTextFile takes a one-letter delimiter code; if neither option is checked,
                ' strDelim stays empty.
                strDelim = "C"
            ElseIf optTab.Checked Then
                strDelim = "T"
            End If


            If CommonQuery.WriteTextFile(intDBType, objSWCommonDB, objRefCommonDB, TableNumber, _
                                   colSelect, colWhere, objQBFields, SaveDialog.FileName, _
                                   chkHeader.Checked, strDelim, WhereClause, UseWhereForJoins) Then
                MsgBox("Finished Writing to File!", MsgBoxStyle.Exclamation)
                Me.Close()
            End If
            ' Re-enables the form after a failed write so the user can retry.
            Me.Enabled = True
        End If

    End Sub

End Class
