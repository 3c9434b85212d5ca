' Copies one screen definition, identified by its Tab_LinkID, from the exported database in
' objImpCommonDB into the reference database in objRefCommonDB. Both connections must be set
' before the form loads, since frmImport_Load fills grdTables from the export's RefParent rows and
' keeps each row's source Tab_LinkID in the item Tag. cmdImport_Click picks the target number,
' clears any rows already using it, then calls ImportRefTable once per reference table inside one
' transaction. ImportRefTable reads the source rows and turns each into an INSERT through
' BuildSQLString. The shared pbolImportFailed flag, reset before the transaction, decides between
' commit and rollback.
Imports VB = Microsoft.VisualBasic
Imports CommonDBLayer
Imports VALROTIA_MultiSelect
Imports Utility

Public Class frmImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One-based positions that match the four columns added to grdTables in frmImport_Load.
    ''' </summary>
    Private Const pGRIDLISTORDER = 1
    Private Const pGRDTABLENAME = 2
    Private Const pGRDDESCRIPTION = 3
    Private Const pGRDTAB_LINKID = 4

    Public objRefCommonDB As clsCommonDBLayer   'RefScreens Tables
    Public objImpCommonDB As clsCommonDBLayer   'Exported Database
    Public OK2Load As Boolean
    ''' <summary>
    ''' Set by ImportRefTable and read after all the table copies, so any single failure makes
    ''' cmdImport_Click roll back the whole transaction.
    ''' </summary>
    Private pbolImportFailed As Boolean
    '

    Private Sub ImportRefTable(ByVal v_strTableName As String, ByVal v_lngTab_LinkID As Long, ByVal v_lngNewTabLinkID As Long)

        Dim rsTemp As Object
        Dim arrColDefs As Object
        Dim UBound As Integer
        Dim intCount As Integer
        Dim strSQL As String
        Dim strImpSQL As String

        rsTemp = Nothing
        arrColDefs = Nothing


        ' Selects every row of one reference table that belongs to the source screen; the table
        ' name is concatenated straight into the SQL.
        strImpSQL = "SELECT * FROM " & v_strTableName & " WHERE Tab_LinkID = " & CStr(v_lngTab_LinkID)

        ' A failed read sets the flag but does not stop the caller, which still tries the
        ' remaining tables before rolling back.
        If objImpCommonDB.OpenSQL(strImpSQL, rsTemp, arrColDefs, False) = False Then
            pbolImportFailed = True
            Exit Sub
        End If

        ' A Nothing result means the table has no rows for this screen, which is not treated as a
        ' failure.
        If IsNothing(rsTemp) = False Then
            ' The result is a two-dimensional array indexed (row, column), so dimension 1 gives
            ' the last row index.
            UBound = VB.UBound(rsTemp, 1)
            For intCount = 0 To UBound
                ' Every row is rewritten so its TAB_LINKID column takes the new number instead of
                ' the source one.
                strSQL = BuildSQLString(rsTemp, arrColDefs, intCount, v_strTableName, "TAB_LINKID", v_lngNewTabLinkID)

                ' The first failed insert skips the rest of this table's rows. The caller still
                ' goes on to the next table, then rolls the whole import back.
                If objRefCommonDB.ExecuteSQL(strSQL) = False Then
                    pbolImportFailed = True
                    Exit Sub
                End If

            Next intCount
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub


    Private Sub cmdImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdImport.Click
        Dim rsTemp As Object = Nothing
        Dim lngTabNumber As Long
        Dim lngRefTabNumber As Long
        Dim lngNewTabNumber As Long
        Dim strSQL As String
        Dim lstItem As System.Windows.Forms.ListViewItem = Nothing

        ' Uses And rather than AndAlso, so both counts are always checked; the import only runs
        ' with an item selected.
        If grdTables.Items.Count > 0 And grdTables.SelectedItems.Count > 0 Then
            lstItem = grdTables.SelectedItems.Item(0)

            ' Subitem 1 is the Table Name column.
            If MsgBox("Import " & lstItem.SubItems.Item(1).Text & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Import") = MsgBoxResult.Yes Then
                ' Set once the user confirms, and left True even when the later steps fail.
                OK2Load = True
                cmdImport.Visible = False
                cmdCancel.Visible = False
                lblMessage.Visible = True
                ' The Tag holds the source screen's Tab_LinkID, stored there by frmImport_Load.
                lngRefTabNumber = CLng(lstItem.Tag)

                strSQL = "SELECT Max(Tab_LinkID) FROM RefParent"
                If objRefCommonDB.OpenSQL(strSQL, rsTemp, Nothing, False) = False Then
                    cmdImport.Visible = True
                    cmdCancel.Visible = True
                    lblMessage.Visible = False
                    Exit Sub
                End If

                ' The default target is one above the highest Tab_LinkID in the reference
                ' RefParent, or 1 if the query returns nothing.
                lngTabNumber = 1
                If IsNothing(rsTemp) = False Then
                    lngTabNumber = Utility.NC(rsTemp(0, 0)) + 1
                End If
                ' Guards against a zero result, such as when the stored maximum is -1 and adding
                ' one gives 0.
                lngTabNumber = IIf(lngTabNumber = 0, 1, lngTabNumber)

                ' The user may accept the suggested number or type another, such as an existing
                ' screen's number to overwrite it.
                lngNewTabNumber = Utility.NC(InputBox("New Table Number?", "Import Screen", lngTabNumber))

                ' Clearing runs only for a positive number that differs from the default. If the
                ' user keeps the default, nothing is deleted. A non-positive entry leaves
                ' lngTabNumber at the default.
                If Utility.NC(lngNewTabNumber) > 0 And lngNewTabNumber <> lngTabNumber Then
                    ' Each of the twelve tables that the import writes to is cleared for the
                    ' chosen number, so the inserts do not mix with older rows. The return values
                    ' are ignored, and these deletes run before BeginTrans is called.
                    strSQL = "DELETE FROM REFPARENT WHERE Tab_LinkID = " & lngNewTabNumber
                    objRefCommonDB.ExecuteSQL(strSQL)
                    strSQL = "DELETE FROM REFDBSPECIFIC WHERE Tab_LinkID = " & lngNewTabNumber
                    objRefCommonDB.ExecuteSQL(strSQL)
                    strSQL = "DELETE FROM REFCOLUMN WHERE Tab_LinkID = " & lngNewTabNumber
                    objRefCommonDB.ExecuteSQL(strSQL)
                    strSQL = "DELETE FROM REFCOMBO WHERE Tab_LinkID = " & lngNewTabNumber
                    objRefCommonDB.ExecuteSQL(strSQL)
                    strSQL = "DELETE FROM REFDELETE WHERE Tab_LinkID = " & lngNewTabNumber
                    objRefCommonDB.ExecuteSQL(strSQL)
                    strSQL = "DELETE FROM REFTAB WHERE Tab_LinkID = " & lngNewTabNumber
                    objRefCommonDB.ExecuteSQL(strSQL)
                    strSQL = "DELETE FROM REFGRID WHERE Tab_LinkID = " & lngNewTabNumber
                    objRefCommonDB.ExecuteSQL(strSQL)

                    strSQL = "DELETE FROM REFGRIDS WHERE Tab_LinkID = " & lngNewTabNumber
                    objRefCommonDB.ExecuteSQL(strSQL)
                    strSQL = "DELETE FROM REFGRIDSFIELDS WHERE Tab_LinkID = " & lngNewTabNumber
                    objRefCommonDB.ExecuteSQL(strSQL)
                    strSQL = "DELETE FROM REFGRIDSLINK WHERE Tab_LinkID = " & lngNewTabNumber
                    objRefCommonDB.ExecuteSQL(strSQL)
                    strSQL = "DELETE FROM REFADDLINKS WHERE Tab_LinkID = " & lngNewTabNumber
                    objRefCommonDB.ExecuteSQL(strSQL)
                    strSQL = "DELETE FROM REFUDFCOMBO WHERE Tab_LinkID = " & lngNewTabNumber
                    objRefCommonDB.ExecuteSQL(strSQL)

                    lngTabNumber = lngNewTabNumber
                End If

                ' Reset here because the flag is a form field and may still hold the result of a
                ' previous import.
                pbolImportFailed = False
                ' Every ImportRefTable call below runs inside this one transaction on the
                ' reference connection.
                objRefCommonDB.BeginTrans()

                lblMessage.Text = "Importing RefParent!"
                ' Refresh repaints the label at once, because the import runs on the UI thread.
                lblMessage.Refresh()
                ImportRefTable("REFPARENT", lngRefTabNumber, lngTabNumber)

                lblMessage.Text = "Importing RefDBSpecific!"
                lblMessage.Refresh()
                ImportRefTable("REFDBSPECIFIC", lngRefTabNumber, lngTabNumber)

                lblMessage.Text = "Importing RefColumn!"
                lblMessage.Refresh()
                ImportRefTable("REFCOLUMN", lngRefTabNumber, lngTabNumber)

                lblMessage.Text = "Importing RefCombo!"
                lblMessage.Refresh()
                ImportRefTable("REFCOMBO", lngRefTabNumber, lngTabNumber)

                lblMessage.Text = "Importing RefDelete!"
                lblMessage.Refresh()
                ImportRefTable("REFDELETE", lngRefTabNumber, lngTabNumber)

                lblMessage.Text = "Importing RefTab!"
                lblMessage.Refresh()
                ImportRefTable("REFTAB", lngRefTabNumber, lngTabNumber)

                lblMessage.Text = "Importing RefGrid!"
                lblMessage.Refresh()
                ImportRefTable("REFGRID", lngRefTabNumber, lngTabNumber)

                lblMessage.Text = "Importing RefGrids!"
                lblMessage.Refresh()
                ImportRefTable("REFGRIDS", lngRefTabNumber, lngTabNumber)

                lblMessage.Text = "Importing RefGridsFields!"
                lblMessage.Refresh()
                ImportRefTable("REFGRIDSFIELDS", lngRefTabNumber, lngTabNumber)

                lblMessage.Text = "Importing RefGridsLink!"
                lblMessage.Refresh()
                ImportRefTable("REFGRIDSLINK", lngRefTabNumber, lngTabNumber)

                lblMessage.Text = "Importing RefAddLinks!"
                lblMessage.Refresh()
                ImportRefTable("REFADDLINKS", lngRefTabNumber, lngTabNumber)

                lblMessage.Text = "Importing RefUDFCombo!"
                lblMessage.Refresh()
                ImportRefTable("REFUDFCOMBO", lngRefTabNumber, lngTabNumber)

                ' A failure in any one table rolls back the inserts from all of them.
                If pbolImportFailed Then
                    objRefCommonDB.RollBack()
                    MsgBox("Import Failed!", MsgBoxStyle.Exclamation, "Import")
                Else
                    objRefCommonDB.CommitTrans()

                    MsgBox("Import Completed Successfully!", MsgBoxStyle.Exclamation, "Import")
                End If
                cmdImport.Visible = True
                cmdCancel.Visible = True
                lblMessage.Visible = False
                ' Lets the form repaint the restored buttons before the handler returns.
                System.Windows.Forms.Application.DoEvents()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds one INSERT statement from row v_intRow of r_arrData. Column names come from
    ''' r_arrColDefs(column, 0). The column whose name matches v_strReplaceFieldName, compared
    ''' case-insensitively, gets v_varValue instead of its stored value.
    ''' </summary>
    Private Function BuildSQLString(ByRef r_arrData As Object, ByRef r_arrColDefs As Object, ByVal v_intRow As Integer, ByVal v_strTableName As String, Optional ByVal v_strReplaceFieldName As String = "", Optional ByVal v_varValue As Object = 0) As String
        Dim intCount As Integer
        Dim intUBound As Integer
        Dim strColumns As String

        ' An empty result is returned when r_arrData is Nothing.
        BuildSQLString = ""
        Dim strInsert As String

        If IsNothing(r_arrData) = False Then
            strInsert = ""
            strColumns = ""

            intUBound = UBound(r_arrColDefs, 1)
            For intCount = 0 To intUBound
                ' Null values are left out of the column list, so the target's defaults apply to
                ' them. A VarType of 8000 or more means the vbArray flag (8192) is set, as with
                ' byte arrays, so those values are skipped as well.
                If IsDBNull(r_arrData(v_intRow, intCount)) = False And VarType(r_arrData(v_intRow, intCount)) < 8000 Then

                    ' The pipe delimiters make the check an exact match on whole names, so LEFT,
                    ' TOP and ROWID are dropped, but a name such as TOPX is kept, since "|TOPX|"
                    ' does not occur in the list.
                    If InStr("|LEFT|TOP|ROWID|", "|" & UCase(r_arrColDefs(intCount, 0)) & "|") = 0 Then

                        ' Column names are bracket-quoted; the values go into strInsert in the
                        ' same order, so the two lists stay aligned.
                        strColumns = strColumns & QuoteIdentifier(CStr(r_arrColDefs(intCount, 0))) & ", "
                        If UCase(v_strReplaceFieldName) = UCase(r_arrColDefs(intCount, 0)) Then
                            Select Case VarType(v_varValue)
                                Case vbDate
                                    strInsert = strInsert & AccessDate(v_varValue, v_varValue) & ", "
                                Case vbString
                                    strInsert = strInsert & "'" & ApConv(v_varValue) & "', "
                                Case Else
                                    ' Invariant culture keeps decimal points as dots whatever the
                                    ' machine's regional settings are.
                                    strInsert = strInsert & Convert.ToString(v_varValue, System.Globalization.CultureInfo.InvariantCulture) & ", "
                            End Select
                        Else
                            Select Case VarType(r_arrData(v_intRow, intCount))
                                Case vbDate
                                    strInsert = strInsert & AccessDate(r_arrData(v_intRow, intCount), r_arrData(v_intRow, intCount)) & ", "
                                Case vbString
                                    strInsert = strInsert & "'" & ApConv(r_arrData(v_intRow, intCount)) & "', "
                                Case Else
                                    strInsert = strInsert & Convert.ToString(r_arrData(v_intRow, intCount), System.Globalization.CultureInfo.InvariantCulture) & ", "
                            End Select
                        End If

                    End If
                End If
            Next intCount

            ' Trims the trailing ", " left by the last entry. Example: with TAB_LINKID=5 replaced
            ' by 42, TableName "X" and TOP=10, the result is INSERT INTO REFPARENT ([TAB_LINKID],
            ' [TableName]) VALUES (42, 'X'), with the string passed through ApConv.
            strColumns = VB.Left(strColumns, Len(strColumns) - 2)
            strInsert = VB.Left(strInsert, Len(strInsert) - 2)

            BuildSQLString = "INSERT INTO " & v_strTableName & " (" & strColumns & ") VALUES (" & strInsert & ")"

        End If

    End Function

    Private Function QuoteIdentifier(ByVal v_strName As String) As String
        ' A closing bracket inside the name is doubled, so "a]b" becomes "[a]]b]".
        Return "[" & Replace(v_strName, "]", "]]") & "]"
    End Function

    Private Sub frmImport_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim rsTemp As CommonDBLayer.Arrayset = Nothing
        Dim strSQL As String
        Dim lstItem As System.Windows.Forms.ListViewItem = Nothing

        OK2Load = False
        With grdTables
            .Columns.Clear()
            .Columns.Add("Order", 40, HorizontalAlignment.Left)
            .Columns.Add("Table Name", 107, HorizontalAlignment.Left)
            .Columns.Add("Description", 200, HorizontalAlignment.Left)
            .Columns.Add("Table #", 50, HorizontalAlignment.Left)

            ' Reads from the export database, not the reference one, so the list shows the screens
            ' available to import.
            strSQL = "SELECT ListOrder, Tab_LinkID, TableName, User_Reference FROM RefParent ORDER BY ListOrder, TableName, User_Reference"
            objImpCommonDB.OpenArraySet(strSQL, rsTemp)

            If rsTemp.IsEmptySet = False Then
                rsTemp.MoveFirst()
                While rsTemp.EOF = False
                    lstItem = .Items.Add(Trim(Utility.CC(rsTemp.DefField("ListOrder").Value(-1))))
                    ' The source Tab_LinkID is kept in the Tag for cmdImport_Click and is also
                    ' shown in the Table # column.
                    lstItem.Tag = rsTemp.DefField("Tab_LinkID").Value(-1)
                    lstItem.SubItems.Add(rsTemp.DefField("TableName").Value(-1))
                    lstItem.SubItems.Add(rsTemp.DefField("User_Reference").Value(-1))
                    lstItem.SubItems.Add(rsTemp.DefField("Tab_LinkID").Value(-1))
                    rsTemp.MoveNext()
                End While
            End If
        End With

    End Sub
End Class
