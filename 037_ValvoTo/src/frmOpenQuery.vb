Imports System.Windows.Forms

Public Class frmOpenQuery

    'properties as we dont know what they are likely to be called in frmQueries
    Public TableNumber As Long
    Public objQBCommonDB As CommonDBLayer.clsCommonDBLayer
    Public SearchOnly As Boolean
    Public QBParent As ctlQueryBuilder

    '******************************************************************
    '* Procedure:         Form_Load
    '* Description: Set private variables and populate list
    '* Modification history:
    '*   Date       Reason
    '*   27/02/03   taken and stripped down from HROffice
    '******************************************************************
    Private Sub frmOpenQuery_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim strSQL As String
        Dim objList As Object = Nothing

        If (SearchOnly) Then
            Me.Text = "Select a Named Search"
        Else
            Me.Text = "Select a Query"
        End If

        strSQL = "SELECT DISTINCT QueryID, RowID FROM QBProperties WHERE" _
            & " ScreenNum = " & TableNumber _
            & " AND (QBTemp = 0 OR QBTemp Is Null)"

        If (SearchOnly) Then
            strSQL = strSQL & " AND QueryType = 'S'"

        Else
            strSQL = strSQL & " AND (QueryType = 'N' OR QueryType Is Null)"

        End If

        strSQL = strSQL & " ORDER BY QueryID"

        ' Fault 10672
        If (objQBCommonDB.OpenSQL(strSQL, objList, Nothing, False)) Then

            lstQuery.Items.Clear()

            If Not IsNothing(objList) Then
                Dim i As Integer
                Dim ub As Integer
                Dim objListItem As clsListBoxItem

                ub = UBound(objList, 1) 'number of rows returned
                For i = 0 To ub
                    objListItem = New clsListBoxItem
                    objListItem.Text = objList(i, 0)
                    objListItem.Value = objList(i, 1)
                    lstQuery.Items.Add(objListItem)

                Next

            End If

        End If


    End Sub

    '******************************************************************
    '* Procedure:         cmdOK_Click
    '* Description: Get seleted Query
    '* Modification history:
    '*   Date       Reason
    '*   27/02/03   taken and stripped down from HROffice
    '******************************************************************
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        If lstQuery.SelectedItems.Count > 0 Then
            ' Fault 3654
            Dim objListItem As clsListBoxItem
            objListItem = CType(lstQuery.SelectedItems(0), clsListBoxItem)
            QBParent.RestoreSelect(objListItem.Value)
            QBParent.RestoreWhere(objListItem.Value)

            QBParent.CurrentQueryID = objListItem.Value
            QBParent.CurrentQueryName = objListItem.Text
            Me.Close()
        Else
            MsgBox("Please Select a Query!", , "Query Builder")
        End If

    End Sub

    '******************************************************************
    '* Procedure:         lstQuery_DoubleClick
    '* Description: Load When list DoubleCLicked
    '* Modification history:
    '*   Date       Reason
    '*   27/02/03   taken and stripped down from HROffice
    '******************************************************************
    Private Sub lstQuery_DoubleClick(sender As Object, e As EventArgs) Handles lstQuery.DoubleClick

        cmdOK_Click(sender, e)

    End Sub

    '******************************************************************
    '* Procedure:         cmdCancel_Click
    '* Description: Close Form
    '* Modification history:
    '*   Date       Reason
    '*   27/02/03   taken and stripped down from HROffice
    '******************************************************************
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    '******************************************************************
    '* Procedure:         cmdDelete_Click
    '* Description: Delete a Query
    '* Modification history:
    '*   Date       Reason
    '*   27/02/03   taken and stripped down from HROffice
    '******************************************************************
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click

        Dim objListItem As clsListBoxItem


        If lstQuery.SelectedItems.Count > 0 Then
            'Fault 3654
            If lstQuery.SelectedItems.Count > 0 Then
                objListItem = CType(lstQuery.SelectedItems(0), clsListBoxItem)

                If MsgBox("Delete Query - " & objListItem.Text & "?", MsgBoxStyle.YesNo, "Query Builder") = MsgBoxResult.Yes Then   ' 4384
                    Call RemoveQuery(objQBCommonDB, TableNumber, objListItem.Value)
                    lstQuery.Items.Remove(objListItem)
                End If
            End If
        Else
            MsgBox("Please Select a Query!", , "Query Builder")
        End If


    End Sub

    '******************************************************************
    '* Procedure:         cmdRename_Click
    '* Description: Rename a Query
    '* Modification history:
    '*   Date       Reason
    '*   27/02/03   taken and stripped down from HROffice
    '******************************************************************
    Private Sub cmdRename_Click(sender As Object, e As EventArgs) Handles cmdRename.Click

        Dim strNewName As String
        Dim strSQL As String
        Dim objListItem As clsListBoxItem

        If lstQuery.SelectedItems.Count > 0 Then

            ' Fault 3654 Add safeguard count
            If lstQuery.SelectedItems.Count > 0 Then
                objListItem = CType(lstQuery.SelectedItems(0), clsListBoxItem)

                strNewName = InputBox("New Name:", "Rename: " & objListItem.Text, objListItem.Text)
                If Len(Trim(strNewName)) > 0 Then
                    objListItem.Text = strNewName

                    strSQL = "UPDATE QBProperties SET QueryID = '" & ApConv(strNewName) & "'" _
                             & " WHERE RowID = " & objListItem.Value

                    objQBCommonDB.ExecuteSQL(strSQL)
                    lstQuery.Items(lstQuery.SelectedIndex) = objListItem

                End If
            End If
        Else
            MsgBox("Please Select a Query!", , "Query Builder")
        End If

    End Sub
End Class
