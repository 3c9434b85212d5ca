''' <summary>
''' Exports query results to a delimited text file. The caller sets the public fields before OK is
''' pressed. OK passes them unchanged to WriteTextFile, along with the chosen file name, header flag
''' and delimiter code. The form closes only when that call returns True.
''' </summary>
Public Class frmFileOutput

    Private Const pACCESS As Integer = 0
    Private Const pSQLSERVER As Integer = 1
    Private Const pORACLE As Integer = 2

    Public intDBType As Integer

    Public objSWCommonDB As CommonDBLayer.clsCommonDBLayer
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer

    Public TableNumber As Long
    Public objQBFields As Collection
    Public colSelect As Collection
    Public colWhere As Collection
    Public WhereClause As String
    Public UseWhereForJoins As Boolean

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click
        Dim sDelimiter As String = ""
        'use the file dialog
        SaveDialog.InitialDirectory = "C:\"
        If optComma.Checked Then
            SaveDialog.Filter = "csv files (*.csv)|*.csv|All files (*.*)|*.*"
        Else
            SaveDialog.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        End If

        ' FilterIndex is 1-based, so this preselects the csv or txt entry chosen above.
        SaveDialog.FilterIndex = 1

        'export data if user selects OK
        If SaveDialog.ShowDialog() <> DialogResult.OK Then Exit Sub

        ' A blank file name ends the handler without exporting or showing a message.
        If Len(Trim(SaveDialog.FileName)) > 0 Then
            ' Dir returns a non-empty name when the file exists; answering No aborts the export.
            If Len(Dir(SaveDialog.FileName)) > 0 Then
                If MsgBox("Overwrite " & Trim(SaveDialog.FileName) & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "File Exists") = MsgBoxResult.No Then Exit Sub
            End If

            ' Disabling the form blocks repeat clicks during the write, and it is re-enabled
            ' afterwards so a failed write can be retried.
            Me.Enabled = False
            'get delimiter
            If optComma.Checked Then
                sDelimiter = "C"
            ElseIf optTab.Checked Then
                sDelimiter = "T"
            End If
            'write to file
            If WriteTextFile(intDBType, objSWCommonDB, objRefCommonDB, TableNumber, colSelect, colWhere, objQBFields, _
                             SaveDialog.FileName, chkHeader.Checked, sDelimiter, WhereClause, UseWhereForJoins) = True Then
                MsgBox("Finished Writing to File!", MsgBoxStyle.Exclamation)
                Me.Close()
            End If
            Me.Enabled = True
        End If
    End Sub
End Class
