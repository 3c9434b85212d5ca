' Lets the user define how one parent column, or a column in a grid, links to a child table: the
' child column it joins on, the child column it displays, and any extra parent-to-child column
' pairs. Form_Load reads the parent's columns into m_arrColumns, all of the parent table's
' additional links into m_arrAddLink, the table list into cboChildTables, and the stored link from
' RefColumn or RefGrid depending on LinkType. Choosing a child table reloads its columns into
' lstChildFields, and the user builds the link lists by dragging items between list boxes, each
' list accepting only certain sources. On OK, GetAddLink merges the list boxes back into
' m_arrAddLink and every additional link of the parent table is rewritten in one transaction. The
' caller must set objRefCommonDB, Tab_LinkID, Col_ID, LinkType and, for grids, Grid_Ref and
' Grid_ID before the form loads, since Form_Load queries with them.
Option Explicit On


Public Class frmColumnLink

    ''' <summary>
    ''' Database layer supplied by the caller; every query and the save transaction go through it.
    ''' </summary>
    Public objRefCommonDB As CommonDBLayer.clsCommonDBLayer
    Public OK2Save As Boolean 'boolean value that indicates OK's

    ''' <summary>
    ''' Parent table whose columns are listed and whose RefAddLinks rows are read and rewritten; it
    ''' appears in every WHERE clause of the form.
    ''' </summary>
    Public Tab_LinkID As Long 'Parent Tab_LinkID
    Public Col_ID As Long 'Parent Col_ID
    Public Grid_Ref As Long 'Grid Reference
    ''' <summary>
    ''' Compared with each additional link row's Grid_ID, so a column link that leaves it at 0 only
    ''' matches rows stored with 0.
    ''' </summary>
    Public Grid_ID As Integer = 0 'Grid ID
    ''' <summary>
    ''' "C" targets RefColumn and "G" targets RefGrid in both load and save; it is also one of the
    ''' three keys, with Col_ID and Grid_ID, that pick this link's rows out of m_arrAddLink.
    ''' </summary>
    Public LinkType As String 'Is the link from a Grid or Column Link

    Private lngParentTab_LinkID As Long
    'Parent Column Constants
    Private Const pCCOL_ID As Integer = 0
    ''' <summary>
    ''' pCCOL_ID above and these constants are column positions in m_arrColumns, matching the SELECT
    ''' order Col_ID, CName, Reference in Form_Load, so that SELECT and these must change together.
    ''' </summary>
    Private Const pCCNAME As Integer = 1
    Private Const pREFERENCE As Integer = 2
    ''' <summary>
    ''' Parent table columns as a two-dimensional array with rows in the first dimension; filled
    ''' once in Form_Load and reused by ParentTab_LinkID and LoadAddLink without querying again.
    ''' </summary>
    Private m_arrColumns As Object

    'Link Column Constants
    Private Const pLKCOL_ID As Integer = 0 'Here the Col_ID needs to be the LinkRef
    ''' <summary>
    ''' pLKCOL_ID above and these constants are column positions in m_arrAddLink, in the order of
    ''' the SELECT in LoadAddLink; GetAddLink and the INSERT in cmdOK_Click rely on the same
    ''' positions.
    ''' </summary>
    Private Const pLKPARENT_COL_ID As Integer = 1
    Private Const pLKLINK_COL_ID As Integer = 2
    Private Const pLKLINKTYPE As Integer = 3
    Private Const pLKCHILDCNAME As Integer = 4
    Private Const pLKLINK_TAB_LINKID As Integer = 5
    Private Const pLKGRID_ID As Integer = 6
    ''' <summary>
    ''' Equals the highest column index, pLKGRID_ID; GetAddLink passes it to Utility.AddRow for each
    ''' appended row.
    ''' </summary>
    Private Const pLKMAXCOLS As Integer = 6
    ''' <summary>
    ''' Holds every additional link of the parent table, for all columns, grids and link types, not
    ''' just the one being edited; cmdOK_Click deletes all RefAddLinks rows for Tab_LinkID and
    ''' reinserts from this array, so rows for other columns must stay in it.
    ''' </summary>
    Private m_arrAddLink As Object

    ''' <summary>
    ''' Runs on each change of the selected child table, so the child column lists belong to the
    ''' current selection.
    ''' </summary>
    Private Sub cboChildTables_Click(ByVal UniqueID As Object) Handles cboChildTables.DropDownChange

        'Reference Column
        Call LoadColumns()

    End Sub

    ''' <summary>
    ''' Fills lstChildFields with the columns of the child table selected in cboChildTables, in
    ''' Col_ID order with names upper-cased. It also empties lstChildLink and lstChild2Display,
    ''' since a chosen link or display column belongs to the previous table, while lstAddChildLink
    ''' is left alone. If the query fails or returns Nothing, none of the lists is cleared.
    ''' </summary>
    Private Sub LoadColumns()
        '*****************************************************
        'Purpose: Load the Child Table Columns
        '*****************************************************
        Dim objRecordSet As Object
        Dim lngNumRecords As Integer
        Dim intRecord As Integer
        Dim objListBoxItem As clsListBoxItem
        Dim lngChildTab_LinkID As Long
        Dim strSql As String


        ' ListIndex must point at an entry here; the value is the child table's Tab_LinkID stored
        ' with the combo item in Form_Load.
        lngChildTab_LinkID = CLng(Utility.NC(cboChildTables.ItemData(cboChildTables.ListIndex)))
        strSql = "SELECT Col_ID, CName FROM RefColumn WHERE Tab_LinkID = " & lngChildTab_LinkID & " ORDER BY Col_ID"
        If objRefCommonDB.OpenSQL(strSql, objRecordSet) Then
            If Not IsNothing(objRecordSet) Then
                With lstChildFields

                    'First Clear the List
                    .Items.Clear()
                    lstChildLink.Items.Clear()
                    lstChild2Display.Items.Clear()

                    'Then load the Column Name List
                    lngNumRecords = UBound(objRecordSet, 1)
                    For intRecord = 0 To lngNumRecords

                        'Create a new ListBoxItem
                        objListBoxItem = New clsListBoxItem

                        'Load the TextProperty
                        objListBoxItem.Text = UCase(objRecordSet(intRecord, pCCNAME))
                        ' Value holds the Col_ID, which the drag handlers copy and Link_Col_ID and
                        ' Link_Disp_Col_ID read back.
                        objListBoxItem.Value = objRecordSet(intRecord, pCCOL_ID)
                        .Items.Add(objListBoxItem)
                    Next

                End With
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The checks guard what follows: Link_Tab_LinkID needs a selected table, and Link_Col_ID and
    ''' Link_Disp_Col_ID read item 0 of their lists, so their getters would fail on an empty
    ''' selection.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        '****************************************************
        'MODIFICATION HISTORY
        '03/05/2007 Added Links From Grids
        '****************************************************
        Dim intTabRecord As Integer
        Dim strSql As String = ""

        'Make sure a Child Table is selected
        If cboChildTables.ListIndex = -1 Then
            MsgBox("Select a Child Table!", MsgBoxStyle.Exclamation, "Validation Error")
            cboChildTables.Focus()
            Exit Sub
        End If

        'Validate that a Child Link has been put in place
        If lstChildLink.Items.Count = 0 Then
            MsgBox("Select a Child Field Link!", MsgBoxStyle.Exclamation, "Validation Error")
            lstChildLink.Focus()
            Exit Sub
        End If

        'Validate that a Child Display Field has been put in place
        If lstChild2Display.Items.Count = 0 Then
            MsgBox("Select a Child Field to Display!", MsgBoxStyle.Exclamation, "Validation Error")
            lstChild2Display.Focus()
            Exit Sub
        End If

        'Validate that both lists have an equal number of fields in place
        If lstAddChildLink.Items.Count <> lstAddParentLink.Items.Count Then
            ' GetAddLink pairs child and parent items by position, so child list [A, B] with
            ' parent list [X] would leave B without a parent column.
            MsgBox("Additional Child and Parent Links Must Contain the Same Number of Fields!", MsgBoxStyle.Exclamation, "Validation Error")
            lstAddChildLink.Focus()
            Exit Sub
        End If

        'Get the column Definition from the Screen
        Call GetAddLink(m_arrAddLink)

        ' The delete of the old additional links and the inserts of the new ones share this
        ' transaction; a failed delete or insert below rolls back and exits with the form still
        ' open. m_arrAddLink was already merged above, but GetAddLink removes this link's rows
        ' before re-adding them, so pressing OK again does not duplicate them.
        objRefCommonDB.BeginTrans()

        ' RefColumn is updated for a column link and RefGRID for a grid link, where Grid_Ref
        ' narrows the update to one grid row and Link is set to 'Y'. The three link values come
        ' from the property getters, straight from the current screen selections.
        Select Case LinkType
            Case "C" 'Column Link
                strSql = "UPDATE RefColumn SET Link_Tab_LinkID = " & Link_Tab_LinkID & _
                    ", Link_Col_ID = " & Link_Col_ID & _
                    ", Link_Disp_Col_ID = " & Link_Disp_Col_ID & _
                    " WHERE Tab_LinkID = " & Tab_LinkID & " AND Col_ID = " & Col_ID

            Case "G" 'Grid
                strSql = "UPDATE RefGRID SET Link = 'Y', Link_Tab_LinkID = " & Link_Tab_LinkID & _
                    ", Link_Col_ID = " & Link_Col_ID & _
                    ", Link_Disp_Col_ID = " & Link_Disp_Col_ID & _
                    " WHERE Tab_LinkID = " & Tab_LinkID & " AND Col_ID = " & Col_ID & _
                    " AND Grid_Ref = " & Grid_Ref


        End Select
        objRefCommonDB.ExecuteSQL(strSql)

        'Now remove the old Add Links
        strSql = "DELETE FROM RefAddLinks WHERE Tab_LinkID = " & Tab_LinkID
        ' The DELETE covers every additional link of the parent table, not only this column's; the
        ' loop below restores them all from m_arrAddLink.
        If False = objRefCommonDB.ExecuteSQL(strSql) Then
            objRefCommonDB.RollBack()
            Exit Sub
        End If

        'Now add the new ones from the ListBoxes
        If Not IsNothing(m_arrAddLink) Then

            'Write out the Table Definition
            For intTabRecord = 0 To UBound(m_arrAddLink, 1)

                ' Column_Ref is the row's position in the array, and LoadAddLink reads back ORDER
                ' BY Column_Ref, so array order becomes stored order. GetAddLink appends the
                ' edited rows at the end, e.g. rows for columns [5, 7, 5], saved after editing
                ' column 5 with two pairs, become [7, 5, 5] with Column_Ref 0, 1, 2. LinkType is
                ' the only text value and has its single quotes doubled.
                strSql = "INSERT INTO RefAddLinks " & _
                         "(Tab_LinkID, Col_ID, Parent_Col_ID, Link_Col_ID, LinkType, Column_Ref, Link_Tab_LinkID, Grid_ID) VALUES (" & _
                         Tab_LinkID & ", " & _
                         m_arrAddLink(intTabRecord, pLKCOL_ID) & ", " & _
                         m_arrAddLink(intTabRecord, pLKPARENT_COL_ID) & ", " & _
                         m_arrAddLink(intTabRecord, pLKLINK_COL_ID) & ", '" & _
                         Replace("" & m_arrAddLink(intTabRecord, pLKLINKTYPE), "'", "''") & "', " & _
                         intTabRecord & ", " & _
                         m_arrAddLink(intTabRecord, pLKLINK_TAB_LINKID) & ", " & _
                         Utility.NC(m_arrAddLink(intTabRecord, pLKGRID_ID)) & ")"
                If False = objRefCommonDB.ExecuteSQL(strSql) Then
                    objRefCommonDB.RollBack()
                    Exit Sub
                End If
            Next

        End If

        'Commit the Changes
        objRefCommonDB.CommitTrans()

        ' Reached only after CommitTrans; validation errors and rollbacks leave the form open with
        ' the user's lists intact.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Load order matters: m_arrColumns is read before ParentTab_LinkID, which builds
    ''' lstParentFields from it, and before LoadAddLink, which looks up parent column names in it.
    ''' The combo is filled before Link_Tab_LinkID is set, because that setter searches its
    ''' ItemData.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '****************************************************
        'MODIFICATION HISTORY
        '03/05/2007 Added Links From Grids
        '****************************************************
        Dim objRecordSet As Object
        Dim strSQL As String
        Dim lngNumRecords As Integer
        Dim intRecord As Integer
        Dim objArraySet As CommonDBLayer.Arrayset

        OK2Save = False

        'Reference Column
        strSQL = "SELECT Col_ID, CName, Reference FROM RefColumn " & _
                 "WHERE Tab_LinkID = " & Tab_LinkID & _
                 " ORDER BY Column_Ref, Col_ID"
        ' Ordered by Column_Ref then Col_ID, which sets the order of lstParentFields;
        ' ParentTab_LinkID skips the rebuild when the array comes back Nothing.
        objRefCommonDB.OpenSQL(strSQL, m_arrColumns)
        ' Setting this property is what fills lstParentFields from m_arrColumns.
        Me.ParentTab_LinkID = Tab_LinkID

        'Now load the Link Screen
        Call LoadAddLink()

        'Table Name SQl
        strSQL = "SELECT Tab_LinkID, TableName, User_Reference FROM RefParent " & _
                 "ORDER BY TableName"

        'Open the RecordSet
        If objRefCommonDB.OpenSQL(strSQL, objRecordSet) = False Then
            ' If the table list cannot be read, the rest of the load, including reading the stored
            ' link, is skipped.
            Exit Sub
        End If

        If IsNothing(objRecordSet) = False Then
            With cboChildTables

                'Define the Combo Box
                .ColDelim = "|"
                .Cols = 2
                .ListBoxWidth = 200
                .ColWidth(0) = 67
                .ColAlignment(0) = VALROTIA_Controls.ctlComboBox.ColAlignType.AlignLeftCenter
                .ColAlignment(1) = VALROTIA_Controls.ctlComboBox.ColAlignType.AlignLeftCenter
                .ColWidth(1) = 133
                .HeaderText = "Table | Name"

                'Clear the combo box
                .Clear()

                'Fill it
                lngNumRecords = UBound(objRecordSet, 1)

                For intRecord = 0 To lngNumRecords

                    'Add the Item
                    .AddItem(objRecordSet(intRecord, 0) & ", " & _
                             objRecordSet(intRecord, 1) & "|" & _
                             objRecordSet(intRecord, 2))
                    .ItemData(.NewIndex) = objRecordSet(intRecord, 0)
                Next

                'Set the Value Column
                .ValueCol = 0

            End With
        End If

        ' Reads the link already stored for this column or grid row so the screen opens showing
        ' it.
        Select Case LinkType
            Case "C" 'From Columns
                strSQL = "SELECT Link_Tab_LinkID, Link_Col_ID, Link_Disp_Col_ID FROM RefColumn WHERE Tab_LinkID = " & _
                    Tab_LinkID & " AND Col_ID = " & Col_ID

            Case "G" 'From Grids
                strSQL = "SELECT Link_Tab_LinkID, Link_Col_ID, Link_Disp_Col_ID FROM RefGrid WHERE Tab_LinkID = " & _
                    Tab_LinkID & " AND Col_ID = " & Col_ID & _
                    " AND Grid_Ref = " & Grid_Ref

        End Select
        If objRefCommonDB.OpenArraySet(strSQL, objArraySet) Then
            If Not IsNothing(objArraySet) Then
                ' The table is set first because the two lines below search lstChildFields, which
                ' must hold this child table's columns for them to find anything; each of those
                ' setters adds at most one item and does nothing when no match is found.
                Link_Tab_LinkID = CLng(objArraySet.DefField("Link_Tab_LinkID").Value(-1))
                Link_Col_ID = CLng(objArraySet.DefField("Link_Col_ID").Value(-1))
                Link_Disp_Col_ID = CLng(objArraySet.DefField("Link_Disp_Col_ID").Value(-1))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads every additional link of the parent table, joined to RefColumn for the child column
    ''' name, into m_arrAddLink, then shows in lstAddParentLink and lstAddChildLink only the rows
    ''' whose LinkType, Col_ID and Grid_ID match this form's. The join leaves out rows whose
    ''' Link_Tab_LinkID and Link_Col_ID have no RefColumn row, and m_arrColumns must already be
    ''' loaded for the parent names.
    ''' </summary>
    Private Sub LoadAddLink()
        '******************************************************
        'MODIFICATION HISTORY
        '03/05/2007 Added Links From Grids
        '****************************************************
        Dim intCol As Integer
        Dim strSql As String
        Dim intNumRecords As Integer
        Dim intRecord As Integer
        Dim objListBoxItem As clsListBoxItem

        'Read the Additional Links into the m_arrAddLink Array
        strSql = "SELECT RefAddLinks.Col_ID, RefAddLinks.Parent_Col_ID, " & _
            "RefAddLinks.Link_Col_ID, RefAddLinks.LinkType, RefColumn.CName, " & _
            "RefAddLinks.Link_Tab_LinkID, RefAddLinks.Grid_ID " & _
                    "FROM RefAddLinks, RefColumn " & _
                    "WHERE RefAddLinks.Tab_LinkID = " & Tab_LinkID & _
                    " AND RefColumn.Tab_LinkID = RefAddLinks.Link_Tab_LinkID " & _
                    "AND RefColumn.Col_ID = RefAddLinks.Link_Col_ID " & _
                    "ORDER BY RefAddLinks.Column_Ref"
        objRefCommonDB.OpenSQL(strSql, m_arrAddLink)

        If Not IsNothing(m_arrAddLink) Then

            'Go through the View and Populate the Screen
            intNumRecords = UBound(m_arrAddLink, 1)
            For intRecord = 0 To intNumRecords

                'Have to link up on LinkType and Col_ID first
                For intCol = 0 To UBound(m_arrColumns, 1)

                    ' The key test does not depend on intCol, so it repeats for each parent
                    ' column; a matching row is shown once, when the column with its Parent_Col_ID
                    ' is found, and Exit For leaves only the inner loop. A matching row whose
                    ' parent column is missing or has Reference "Y" is not shown, and since
                    ' GetAddLink removes every matching row before appending from the lists, it is
                    ' not written back on OK.
                    If m_arrAddLink(intRecord, pLKLINKTYPE) = LinkType And _
                        m_arrAddLink(intRecord, pLKCOL_ID) = Col_ID And _
                        m_arrAddLink(intRecord, pLKGRID_ID) = Grid_ID Then

                        If m_arrColumns(intCol, pCCOL_ID) = m_arrAddLink(intRecord, pLKPARENT_COL_ID) And _
                            m_arrColumns(intCol, pREFERENCE) <> "Y" Then

                            'Parent
                            objListBoxItem = New clsListBoxItem
                            ' Parent and child items are added together, so the two lists stay
                            ' paired by position as GetAddLink expects.
                            objListBoxItem.Text = m_arrColumns(intCol, pCCNAME)
                            objListBoxItem.Value = m_arrAddLink(intRecord, pLKPARENT_COL_ID)
                            lstAddParentLink.Items.Add(objListBoxItem)

                            'Child
                            objListBoxItem = New clsListBoxItem
                            ' The child text is the CName from the join, not upper-cased as in
                            ' lstChildFields.
                            objListBoxItem.Text = m_arrAddLink(intRecord, pLKCHILDCNAME)
                            objListBoxItem.Value = m_arrAddLink(intRecord, pLKLINK_COL_ID)
                            lstAddChildLink.Items.Add(objListBoxItem)
                            Exit For

                        End If

                    End If

                Next

            Next

        End If

    End Sub


    ''' <summary>
    ''' Rebuilds the rows for this form's link inside the given array, which is replaced through
    ''' ByRef and also returned. It first removes every row matching LinkType, Col_ID and Grid_ID,
    ''' then appends one row per pair of lstAddChildLink and lstAddParentLink items, all pointing at
    ''' the currently selected child table. Because removal comes first, calling it again does not
    ''' duplicate rows.
    ''' </summary>
    Public Function GetAddLink(ByRef r_arrAddLink As Object) As Object
        '****************************************************
        'MODIFICATION HISTORY
        '03/05/2007 added Link from Grids
        '****************************************************
        Dim intRecord As Integer
        Dim intLastRecord As Integer


        'First remove this Definition from the Array
        If Not IsNothing(r_arrAddLink) Then
            intLastRecord = UBound(r_arrAddLink, 1)
            intRecord = 0
            ' Rows [A, B, C] with A and C matching start with intLastRecord 2. A is removed at
            ' index 0, intRecord steps back to -1 then 0 and intLastRecord drops to 1; B at 0 is
            ' kept; C, now at 1, is removed, intLastRecord drops to 0 and the loop ends with
            ' intRecord at 1. Stepping back keeps the row that slides into a removed slot from
            ' being skipped.
            Do While intRecord <= intLastRecord
                If r_arrAddLink(intRecord, pLKLINKTYPE) = LinkType And _
                    r_arrAddLink(intRecord, pLKCOL_ID) = Col_ID And _
                    r_arrAddLink(intRecord, pLKGRID_ID) = Grid_ID Then

                    'Found the record, Zap I
                    r_arrAddLink = Utility.RemoveRow(r_arrAddLink, intRecord)

                    intRecord = intRecord - 1

                    'Don't forget to readjust the intLastrecord counter
                    intLastRecord = intLastRecord - 1
                End If
                intRecord = intRecord + 1
            Loop
        End If

        'Then add the Definition Back in
        'Add the Column Information back in
        For intRecord = 0 To lstAddChildLink.Items.Count - 1

            r_arrAddLink = Utility.AddRow(r_arrAddLink, pLKMAXCOLS)
            intLastRecord = UBound(r_arrAddLink, 1)
            r_arrAddLink(intLastRecord, pLKCOL_ID) = Col_ID
            r_arrAddLink(intLastRecord, pLKPARENT_COL_ID) = lstAddParentLink.Items(intRecord).Value
            ' Read from the combo here, so every appended row points at the table selected now,
            ' and a selection is required.
            r_arrAddLink(intLastRecord, pLKLINK_TAB_LINKID) = Link_Tab_LinkID
            r_arrAddLink(intLastRecord, pLKLINK_COL_ID) = lstAddChildLink.Items(intRecord).Value
            ' Kept for the screen only; the INSERT in cmdOK_Click does not write this column.
            r_arrAddLink(intLastRecord, pLKCHILDCNAME) = lstAddChildLink.Items(intRecord).Text
            r_arrAddLink(intLastRecord, pLKLINKTYPE) = LinkType
            r_arrAddLink(intLastRecord, pLKGRID_ID) = Grid_ID

        Next

        GetAddLink = r_arrAddLink

    End Function

    ''' <summary>
    ''' Accepts only drags from lstChildFields and copies the first selected item; unlike
    ''' lstChildLink and lstChild2Display, this list takes any number of items, duplicates included.
    ''' </summary>
    Private Sub lstAddChildLink_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstAddChildLink.DragDrop
        Dim objListBoxItem As New clsListBoxItem

        ' Each MouseDown handler passes its own ListBox as the drag data, so the source is told
        ' apart here by the control's Name.
        Dim lstListBox As ListBox = CType(e.Data.GetData(GetType(ListBox)), ListBox)
        If lstListBox.SelectedItems.Count = 0 Then Exit Sub
        Select Case lstListBox.Name
            Case "lstChildFields"

                With Me.lstAddChildLink
                    'Add it to the Additional Child Link field
                    objListBoxItem = New clsListBoxItem
                    objListBoxItem.Text = CStr(lstListBox.SelectedItems(0).Text)
                    objListBoxItem.Value = CLng(lstListBox.SelectedItems(0).Value)
                    .Items.Add(objListBoxItem)
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Only drags from lstChildFields get a Copy effect here.
    ''' </summary>
    Private Sub lstAddChildLink_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstAddChildLink.DragEnter

        Dim lstListBox As ListBox = CType(e.Data.GetData(GetType(ListBox)), ListBox)

        Select Case lstListBox.Name
            Case "lstChildFields"
                e.Effect = DragDropEffects.Copy
        End Select

    End Sub

    ''' <summary>
    ''' Every press on the list starts a drag carrying the list itself; dropping it on
    ''' lstChildFields removes the selected item, which is how an additional child link is taken
    ''' out.
    ''' </summary>
    Private Sub lstAddChildLink_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstAddChildLink.MouseDown
        '  Start the drag-and-drop operation.
        lstAddChildLink.DoDragDrop(lstAddChildLink, DragDropEffects.Copy)

    End Sub

    ''' <summary>
    ''' Mirror of the child side: only lstParentFields items are copied in, as many as are dropped,
    ''' taking the first selected item each time.
    ''' </summary>
    Private Sub lstAddParentLink_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstAddParentLink.DragDrop
        Dim objListBoxItem As New clsListBoxItem
        Dim lstListBox As ListBox = CType(e.Data.GetData(GetType(ListBox)), ListBox)
        If lstListBox.SelectedItems.Count = 0 Then Exit Sub
        Select Case lstListBox.Name
            Case "lstParentFields"

                With Me.lstAddParentLink
                    'Add it to the Additional Parent Link field
                    objListBoxItem = New clsListBoxItem
                    objListBoxItem.Text = CStr(lstListBox.SelectedItems(0).Text)
                    objListBoxItem.Value = CLng(lstListBox.SelectedItems(0).Value)
                    .Items.Add(objListBoxItem)
                End With

        End Select

    End Sub

    Private Sub lstAddParentLink_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstAddParentLink.DragEnter
        Dim lstListBox As ListBox = CType(e.Data.GetData(GetType(ListBox)), ListBox)
        Select Case lstListBox.Name
            Case "lstParentFields"
                e.Effect = DragDropEffects.Copy
        End Select
    End Sub

    ''' <summary>
    ''' Dropping this list onto lstParentFields removes its selected item.
    ''' </summary>
    Private Sub lstAddParentLink_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstAddParentLink.MouseDown
        lstAddParentLink.DoDragDrop(lstAddParentLink, DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Acts as the removal target for lstAddParentLink: the dropped item is taken out of the source
    ''' list, and lstParentFields itself is unchanged.
    ''' </summary>
    Private Sub lstParentFields_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstParentFields.DragDrop

        Dim lstListBox As ListBox = CType(e.Data.GetData(GetType(ListBox)), ListBox)
        If lstListBox.SelectedItems.Count = 0 Then Exit Sub

        Select Case lstListBox.Name
            Case "lstAddParentLink"
                lstListBox.Items.Remove(lstListBox.SelectedItems(0))
        End Select

    End Sub

    Private Sub lstParentFields_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstParentFields.DragEnter
        Dim lstListBox As ListBox = CType(e.Data.GetData(GetType(ListBox)), ListBox)

        Select Case lstListBox.Name
            Case "lstAddParentLink"
                e.Effect = DragDropEffects.Copy
        End Select
    End Sub

    Private Sub lstParentFields_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstParentFields.MouseDown
        lstParentFields.DoDragDrop(lstParentFields, DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Takes a single item from lstChildFields; a drop onto the list while it already holds one is
    ''' ignored, so the old item has to be dragged back to lstChildFields first. This keeps the item
    ''' read by Link_Disp_Col_ID the only entry.
    ''' </summary>
    Private Sub lstChild2Display_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChild2Display.DragDrop
        Dim objListBoxItem As New clsListBoxItem

        Dim lstListBox As ListBox = CType(e.Data.GetData(GetType(ListBox)), ListBox)
        If lstListBox.SelectedItems.Count = 0 Then Exit Sub
        Select Case lstListBox.Name
            Case "lstChildFields"

                With Me.lstChild2Display

                    If .Items.Count = 0 Then

                        'Add it to the Child Display field
                        objListBoxItem = New clsListBoxItem
                        objListBoxItem.Text = CStr(lstListBox.SelectedItems(0).Text)
                        objListBoxItem.Value = CLng(lstListBox.SelectedItems(0).Value)
                        .Items.Add(objListBoxItem)

                    End If

                End With

        End Select

    End Sub

    Private Sub lstChild2Display_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChild2Display.DragEnter

        Dim lstListBox As ListBox = CType(e.Data.GetData(GetType(ListBox)), ListBox)

        Select Case lstListBox.Name
            Case "lstChildFields"
                e.Effect = DragDropEffects.Copy
        End Select
    End Sub

    Private Sub lstChild2Display_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstChild2Display.MouseDown
        '  Start the drag-and-drop operation.
        lstChild2Display.DoDragDrop(lstChild2Display, DragDropEffects.Copy)
    End Sub


    Private Sub lstChildFields_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstChildFields.MouseDown
        '  Start the drag-and-drop operation.
        lstChildFields.DoDragDrop(lstChildFields, DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Only the three child target lists get a Copy effect here, which makes lstChildFields their
    ''' removal point.
    ''' </summary>
    Private Sub lstChildFields_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChildFields.DragEnter

        Dim lstListBox As ListBox = CType(e.Data.GetData(GetType(ListBox)), ListBox)

        Select Case lstListBox.Name
            Case "lstChildLink", "lstChild2Display", "lstAddChildLink"
                e.Effect = DragDropEffects.Copy
        End Select
    End Sub

    ''' <summary>
    ''' Removes the first selected item from whichever child list was dragged; lstChildFields keeps
    ''' all its items, since it is only ever copied from.
    ''' </summary>
    Private Sub lstChildFields_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChildFields.DragDrop

        Dim lstListBox As ListBox = CType(e.Data.GetData(GetType(ListBox)), ListBox)
        If lstListBox.SelectedItems.Count = 0 Then Exit Sub

        Select Case lstListBox.Name
            Case "lstChildLink", "lstChild2Display", "lstAddChildLink"
                'Remove that child field
                lstListBox.Items.Remove(lstListBox.SelectedItems(0))
        End Select
    End Sub

    ''' <summary>
    ''' Same single-item rule as lstChild2Display: Link_Col_ID reads item 0, and the empty-list
    ''' guard keeps it the only item.
    ''' </summary>
    Private Sub lstChildLink_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChildLink.DragDrop
        Dim objListBoxItem As clsListBoxItem

        Dim lstListBox As ListBox = CType(e.Data.GetData(GetType(ListBox)), ListBox)
        If lstListBox.SelectedItems.Count = 0 Then Exit Sub
        Select Case lstListBox.Name
            Case "lstChildFields"

                With Me.lstChildLink

                    If .Items.Count = 0 Then

                        'Add it to the Child Link field
                        objListBoxItem = New clsListBoxItem
                        objListBoxItem.Text = CStr(lstListBox.SelectedItems(0).Text)
                        objListBoxItem.Value = CLng(lstListBox.SelectedItems(0).Value)
                        .Items.Add(objListBoxItem)

                    End If

                End With

        End Select
    End Sub

    Private Sub lstChildLink_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstChildLink.DragEnter

        Dim lstListBox As ListBox = CType(e.Data.GetData(GetType(ListBox)), ListBox)

        Select Case lstListBox.Name
            Case "lstChildFields"
                e.Effect = DragDropEffects.Copy
        End Select
    End Sub

    Private Sub lstChildLink_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstChildLink.MouseDown
        '  Start the drag-and-drop operation.
        lstChildLink.DoDragDrop(lstChildLink, DragDropEffects.Copy)
    End Sub


    ''' <summary>
    ''' Backed by the combo selection rather than a field: the getter returns the ItemData of the
    ''' selected entry and needs ListIndex at 0 or above. The setter selects the first entry whose
    ''' ItemData equals the value and leaves the selection as it was when none does.
    ''' </summary>
    Public Property Link_Tab_LinkID() As Long
        Get
            Link_Tab_LinkID = CLng(cboChildTables.ItemData(cboChildTables.ListIndex))
        End Get
        Set(ByVal Value As Long)
            Dim intIndex As Integer
            For intIndex = 0 To cboChildTables.ListCount - 1
                If cboChildTables.ItemData(intIndex) = Value Then
                    cboChildTables.ListIndex = intIndex
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the first item of lstChildLink, so the list must not be empty. The setter
    ''' copies the first lstChildFields item with that Col_ID into lstChildLink without clearing it
    ''' first, and adds nothing when lstChildFields has no such item.
    ''' </summary>
    Public Property Link_Col_ID() As Long
        Get
            Link_Col_ID = CLng(lstChildLink.Items(0).Value)
        End Get
        Set(ByVal Value As Long)
            Dim intIndex As Integer
            Dim objListBoxItem As clsListBoxItem

            For intIndex = 0 To lstChildFields.Items.Count - 1
                If lstChildFields.Items(intIndex).Value = Value Then
                    objListBoxItem = New clsListBoxItem
                    objListBoxItem.Text = lstChildFields.Items(intIndex).Text
                    objListBoxItem.Value = lstChildFields.Items(intIndex).Value

                    lstChildLink.Items.Add(objListBoxItem)

                    Exit Property
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as Link_Col_ID, over lstChild2Display, the child column shown for the link.
    ''' </summary>
    Public Property Link_Disp_Col_ID() As Long
        Get
            Link_Disp_Col_ID = CLng(lstChild2Display.Items(0).Value)
        End Get
        Set(ByVal Value As Long)
            Dim intIndex As Integer
            Dim objListBoxItem As clsListBoxItem

            For intIndex = 0 To lstChildFields.Items.Count - 1
                If lstChildFields.Items(intIndex).Value = Value Then
                    objListBoxItem = New clsListBoxItem
                    objListBoxItem.Text = lstChildFields.Items(intIndex).Text
                    objListBoxItem.Value = lstChildFields.Items(intIndex).Value

                    lstChild2Display.Items.Add(objListBoxItem)

                    Exit Property
                End If
            Next
        End Set
    End Property


    ''' <summary>
    ''' Setting it stores the value and rebuilds lstParentFields from the already loaded
    ''' m_arrColumns rather than querying again; columns whose Reference value is "Y" are left out,
    ''' the same "Y" rule LoadAddLink uses when pairing parent columns. If m_arrColumns is Nothing
    ''' the list is left untouched.
    ''' </summary>
    Public Property ParentTab_LinkID() As Long
        Get
            ParentTab_LinkID = lngParentTab_LinkID
        End Get
        Set(ByVal Value As Long)

            'Set the Value
            lngParentTab_LinkID = Value

            'Redraw Parent Columns
            If Not IsNothing(m_arrColumns) Then

                Dim intIndex As Integer
                Dim objListBoxItem As clsListBoxItem

                With Me.lstParentFields

                    'Clear out Tab Column Names
                    .Items.Clear()

                    'Add in the Tab_ColumnNames
                    For intIndex = 0 To UBound(m_arrColumns, 1)

                        ' Indexes 2, 1 and 0 are the same positions as pREFERENCE, pCCNAME and
                        ' pCCOL_ID.
                        If Utility.CC(m_arrColumns(intIndex, 2)) <> "Y" Then

                            'Create a new ListBoxItem
                            objListBoxItem = New clsListBoxItem

                            'Load the TextProperty
                            objListBoxItem.Text = m_arrColumns(intIndex, 1)
                            objListBoxItem.Value = m_arrColumns(intIndex, 0)
                            .Items.Add(objListBoxItem)
                        End If
                    Next
                End With
            End If
        End Set
    End Property

End Class
