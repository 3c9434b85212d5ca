' Fills Infragistics combo boxes from SQL queries and reads the field part of the sort selection
' for the timesheet form. LoadComboFromSQL runs the query through Program.CommonDB, can merge two
' encrypted name columns, can add a blank row and an "All" row, then binds the table and sizes the
' drop-down. LoadSortOrder parses cboSort's display text.
#Region "Imports"
Imports LorraTia.Results.Framework.Integrations.FENMEDORMaster
Imports CDBNETCL
Imports CefSharp
Imports Infragistics.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinToolbars
Imports ResultsFramework
Imports SharedFunctions.Extensions
#End Region

Partial Friend Class TimesheetForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Groups a cell's record values into string arrays, beside scalar fields for data state and
    ''' record count.
    ''' </summary>
    Private Structure TSCellInfo_Type
        Dim blnReadOnly() As Boolean
        Dim intDataState As Integer
        Dim intRecCount As Integer
        Dim strAllDay() As String
        Dim strAssignedTo() As String
        Dim strBillable() As String
        Dim strDescription() As String
        Dim strHours() As String
        Dim strLoadedRecs() As String
        Dim strLocked() As String
        Dim strNotes() As String
        Dim strOverride() As String
        Dim strOvrBillHrs() As String
        Dim strQBWageType() As String
        Dim strStartTime() As String
    End Structure

    Private Sub LoadComboFromSQL(ByVal r_cbo As UltraCombo, ByVal v_strSQL As String,
                                 Optional ByVal v_strCurVal As String = "", Optional ByVal v_intEncryptNameAt As Integer = -99,
                                 Optional ByVal v_blnAddBlank As Boolean = False, Optional ByVal v_strAddAll As String = "")

        Dim rsTmp As New DataSet
        Dim dtTmp As New DataTable

        If Program.CommonDB.OpenDataSet(v_strSQL, rsTmp, "MyTable") Then
            dtTmp = rsTmp.Tables("MyTable")     'Careful!! - had to add name to dataset "MyTable" for this FW!!
            If v_intEncryptNameAt >= 0 Then
                Dim i As Integer
                For i = 0 To dtTmp.Rows.Count - 1
                    ' Columns N and N+1 are decrypted and joined as "first last" into column N,
                    ' and N+1 is emptied; e.g. with N=1, columns 1 and 2 merge into column 1. The
                    ' default of -99 skips this step.
                    Dim strFirstName As String = xx_uncrypt(dtTmp.Rows(i)(v_intEncryptNameAt))
                    Dim strLastName As String = xx_uncrypt(dtTmp.Rows(i)(v_intEncryptNameAt + 1))
                    dtTmp.Rows(i)(v_intEncryptNameAt) = strFirstName & " " & strLastName
                    dtTmp.Rows(i)(v_intEncryptNameAt + 1) = ""
                Next
            End If

            If v_blnAddBlank Then
                Dim dr As DataRow = dtTmp.NewRow
                For Each val As Object In dr.ItemArray
                    val = ""
                Next
                dtTmp.Rows.InsertAt(dr, 0)
            End If

            If v_strAddAll <> "" Then
                Dim dr As DataRow = dtTmp.NewRow
                For Each val As Object In dr.ItemArray
                    val = ""
                Next
                ' v_strAddAll is "value,label". An empty label falls back to "All". A position
                ' past the end appends the row at the bottom.
                Dim arrTemp() As String = Split(v_strAddAll, ",")
                dr.Item(0) = arrTemp(0)
                If dr.ItemArray.Count > 0 Then dr.Item(1) = IIf(arrTemp(1) <> "", arrTemp(1), "All")
                dtTmp.Rows.InsertAt(dr, dtTmp.Rows.Count + 1)
            End If

            With r_cbo
                .DataSource = dtTmp
                ' This hides the column that was emptied by the name merge.
                If v_intEncryptNameAt >= 0 Then .DisplayLayout.Bands(0).Columns(v_intEncryptNameAt + 1).Hidden = True
                .DisplayLayout.Bands(0).ColHeadersVisible = True
                .SelectedRow = .Rows.GetRowAtVisibleIndex(0)
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(True, PerformAutoSizeType.VisibleRows)
                ' Column 0 always supplies the value and column 1 the displayed text, so queries
                ' must order their columns that way.
                .ValueMember = dtTmp.Columns(0).ColumnName
                .DisplayMember = dtTmp.Columns(1).ColumnName
                .DropDownWidth = 400
                Dim intWidth As Integer = 0
                For i = 0 To .DisplayLayout.Bands(0).Columns.Count - 1
                    intWidth += .DisplayLayout.Bands(0).Columns(i).Width + 5
                Next
                ' The width is the sum of each column width plus 5, capped at 400; three 100-wide
                ' columns give 315.
                If intWidth < 400 Then .DropDownWidth = intWidth
            End With
        End If

    End Sub
    Public Function LoadSortOrder() As String

        LoadSortOrder = cboSort.Text
        ' A non-zero length counts as True, so an empty selection returns an empty string.
        If Len(Trim(LoadSortOrder)) Then
            Dim intStr As Integer = InStr(LoadSortOrder, "    ")
            ' Keeps the trimmed text after the first four-space gap and then drops its last three
            ' characters; "Label    FieldDir" gives "FieldDir", then "Field".
            LoadSortOrder = Trim(Mid(LoadSortOrder, intStr))
            LoadSortOrder = Strings.Left(LoadSortOrder, Len(LoadSortOrder) - 3)
        End If
    End Function

End Class
