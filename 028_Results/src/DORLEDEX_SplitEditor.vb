''' <summary>
''' Edits split types, their sub-types and each sub-type's percentage split lines, stored in
''' DORLEDEX_Types and DORLEDEX_SubTypesSplits, and exports a donation tree as an XML file. Picking
''' a type in cboType loads its sub-types into cboTypeST, and picking a sub-type loads its split
''' lines into grid ug2, which is backed by m_dataTableSplits. At each level, Edit, Save and Cancel
''' switch fields between read-only and editable, and disable the other frames while an edit is
''' pending. The XML export walks the department rows and writes one Node per department with nested
''' fund and missionary nodes. The grid column index fields are assigned in SetupGrid during Load
''' and are read by every later grid routine.
''' </summary>
Public Class DORLEDEX_SplitEditor


#Region "Donation XML"

#Region "   Init"
    ''' <summary>
    ''' Rows are cleared and refilled by LoadSplitsGrid. An empty row is always appended at the end
    ''' so the user can enter a new split line.
    ''' </summary>
    Dim m_dataTableSplits As New DataTable("Splits")

#End Region

    ''' <summary>
    ''' Numbered labels 1000 to 4000 let the error handler report, through Err.Erl, the last stage
    ''' reached before a failure.
    ''' </summary>
    Private Sub cmdDonationXML_Click(sender As System.Object, e As System.EventArgs) Handles cmdDonationXML.Click
        Dim l_dsDepts As DataSet = Nothing
        Dim l_strParams(5, 1) As String
        Dim l_strSQL As String
        Dim l_intFile As Integer
        Dim l_strFile As String
        Dim l_rowDept As DataRow
        Dim l_intSaveAccountingProgram As Integer

1000:   l_intSaveAccountingProgram = g_intAccountingProgram
        ' g_intAccountingProgram is zeroed for the whole export and restored on both the success
        ' path and the error path.
        g_intAccountingProgram = 0
        On Error GoTo L0
        ' No parameter slots are filled for the department query; the query text comes from the
        ' named file.
        l_strSQL = QBIDAO.GetSQLFromFile("DorledexDonationsDepartments.Txt", l_strParams)
        CommonDB.OpenDataSet(l_strSQL, l_dsDepts, "hi")

2000:   l_strFile = Sys.Configuration.DataDirectory & "XML\PDP.XML"
        ' The ini value DonationXMLFile under [FENSARO] overrides the default path above when it
        ' is set.
        l_strFile = FENSAROIni.GetIniParam("[FENSARO]", "DonationXMLFile", l_strFile)
        ' FileClose with no argument closes every file opened with FileOpen, so FreeFile can then
        ' hand out a number for the export file.
        FileClose()
        l_intFile = FreeFile()
        ' OpenMode.Output creates the file or truncates it, so each run replaces the previous
        ' export.
        FileOpen(l_intFile, l_strFile, OpenMode.Output)

2500:   DonationXMLHeader(l_intFile)

3000:   For Each l_rowDept In l_dsDepts.Tables(0).Rows
            ' Failures inside a department are handled by DonationXMLDepartment itself, so one bad
            ' department does not end the loop.
            DonationXMLDepartment(l_rowDept, l_intFile)
        Next

3500:   XMLOutput(l_intFile, "</Tree>")

4000:   FileClose(l_intFile)
        g_intAccountingProgram = l_intSaveAccountingProgram
        MsgBox("XML File Written 1.02")
        ' In testing mode the finished file is opened in Notepad for inspection.
        If fnVELRIVIATesting() Then
            Shell("Notepad " & l_strFile, AppWinStyle.NormalFocus)
        End If

        Exit Sub
L0:
        ' Err.Erl reports the last numbered label passed; for example, 2000 means the path lookup
        ' or the file open failed.
        MsgBox("Error in XML creation " & Err.Erl & " " & Err.Description)
        If fnVELRIVIATesting() Then
            ' Stop breaks into the debugger only when fnVELRIVIATesting returns true.
            Stop
        End If
        ' The export stops here. The file is closed and the accounting program setting restored.
        FileClose(l_intFile)
        g_intAccountingProgram = l_intSaveAccountingProgram
        Exit Sub
    End Sub

    ''' <summary>
    ''' Writes the XML declaration and the opening Tree root; the matching closing tag is written by
    ''' cmdDonationXML_Click after all departments.
    ''' </summary>
    Public Sub DonationXMLHeader(ByVal v_intFileNum As Integer)
        XMLOutput(v_intFileNum, "<?xml version=^1.0^ encoding=^utf-8^ ?>")
        XMLOutput(v_intFileNum, "<Tree>")
    End Sub

    ''' <summary>
    ''' Opens a Node titled with the department's PortalDisplay, then runs two queries: the
    ''' department's own funds by ContactID and the missionary funds by DepartmentID. Each section
    ''' is written only when its query returned rows, and the department node is then closed and
    ''' followed by a blank line.
    ''' </summary>
    Public Sub DonationXMLDepartment(ByVal v_rowDept As DataRow, ByVal v_intFileNum As Integer)
        Dim l_dsDeptFunds As DataSet = Nothing
        Dim l_dsMissionaryFunds As DataSet = Nothing
        Dim l_strSQL As String
        Dim l_strParams(5, 1) As String

        ' L1 shows the error and resumes at the next line, so writing continues past a failing
        ' statement.
        On Error GoTo L1
        Dim l_strOut As String = "  <Node Text=^" & XMLEscape(v_rowDept("PortalDisplay")) & "^ Expanded=^False^>"
        XMLOutput(v_intFileNum, l_strOut)

        ' Slot (1,1) is the only parameter used; it is overwritten below before the second query
        ' is built.
        l_strParams(1, 1) = v_rowDept("ContactID")
        l_strSQL = QBIDAO.GetSQLFromFile("DorledexDonationsDeptFunds.Txt", l_strParams)
        CommonDB.OpenDataSet(l_strSQL, l_dsDeptFunds, "hi")

        l_strParams(1, 1) = v_rowDept("DepartmentID")
        l_strSQL = QBIDAO.GetSQLFromFile("DorledexDonationsMissionaryDepts.txt", l_strParams)
        ' Only the missionary query is routed to L0, which copies the failing SQL to the
        ' clipboard, closes the node and abandons this department.
        On Error GoTo L0
        CommonDB.OpenDataSet(l_strSQL, l_dsMissionaryFunds, "hi")
        On Error GoTo L1

        If l_dsDeptFunds.Tables(0).Rows.Count > 0 Then
            ' The department's DeptSplitID and ContactID are passed so a General Fund entry can be
            ' written for the department itself.
            Dim l_strDeptSplitID As String = NullB(v_rowDept("DeptSplitID"))
            Dim l_intDeptContactID As Integer = CInt(NullB(v_rowDept("ContactID")))
            DonationXMLDepartmentFunds(l_dsMissionaryFunds, l_dsDeptFunds, v_intFileNum, l_strDeptSplitID, l_intDeptContactID)
        End If
        If l_dsMissionaryFunds.Tables(0).Rows.Count > 0 Then
            DonationXMLMissionaryFunds(l_dsMissionaryFunds, v_intFileNum)
        End If

        XMLOutput(v_intFileNum, "  </Node>")
        ' The empty line only separates departments in the output file.
        XMLOutput(v_intFileNum, "")

        Exit Sub
L0:
        Clipboard.SetText(l_strSQL)
        MsgBox("SQL problem in DSD: " & Err.Description)
        If fnVELRIVIATesting() Then
            Stop
        End If
        ' The department node is closed and the rest of this department is skipped.
        XMLOutput(v_intFileNum, "  </Node>")
        Exit Sub
L1:
        MsgBox("Error in Donation Department: " & Err.Description)
        If fnVELRIVIATesting() Then
            Stop
        End If
        Resume Next
    End Sub

    ''' <summary>
    ''' When missionary rows also exist, the fund entries are wrapped in a "Department Funds" node
    ''' and indented two more spaces; otherwise they sit directly under the department node. For
    ''' example, a fund line starts with six spaces when nested and four when not.
    ''' </summary>
    Public Sub DonationXMLDepartmentFunds(ByVal l_dsMissionaryFunds As DataSet, ByVal l_dsDeptFunds As DataSet, ByVal v_intFileNum As Integer, ByVal v_strDeptSplitID As String, ByVal v_intDeptContactID As Integer)
        Dim l_blnNested As Boolean

        If l_dsMissionaryFunds.Tables(0).Rows.Count > 0 Then
            XMLOutput(v_intFileNum, "    <Node Text=^Department Funds^>")
            l_blnNested = True
        End If

        Dim l_strOut As String
        ' Any non-empty string compares greater than "", so the General Fund entry is written
        ' whenever DeptSplitID has text. For contact 42 and split "GF1" the ID attribute is
        ' "42,0,GF1".
        If v_strDeptSplitID > "" Then
            l_strOut = IIf(l_blnNested, "  ", "")
            l_strOut = l_strOut & "    <Node Text=^General Fund^ ID=^" & CStr(v_intDeptContactID) & ",0," & v_strDeptSplitID & "^ />"
            XMLOutput(v_intFileNum, l_strOut)
        End If

        For Each l_row As Object In l_dsDeptFunds.Tables(0).Rows
            l_strOut = IIf(l_blnNested, "      ", "    ")
            ' Every fund ID has the form ContactID,AssociateID,SplitID. Only the display name
            ' passes through XMLEscape.
            l_strOut = l_strOut & "<Node Text=^" & XMLEscape(l_row.item("FundDisplayName")) & "^ ID=^" & l_row.item("ContactID") & "," & l_row.item("AssociateID") & "," & l_row.item("SplitID") & "^ />"
            XMLOutput(v_intFileNum, l_strOut)
        Next

        If l_blnNested Then XMLOutput(v_intFileNum, "    </Node>")
    End Sub

    ''' <summary>
    ''' Groups the rows by MissionaryDisplayName and opens a child node whenever the name differs
    ''' from the previous row, closing the prior one first. Names A, A, B give: open A, two funds,
    ''' close A, open B, one fund, then the final close below. A missionary's funds share one node
    ''' only when the rows arrive together.
    ''' </summary>
    Public Sub DonationXMLMissionaryFunds(ByVal l_dsMissionaryFunds As DataSet, ByVal v_intFileNum As Integer)
        XMLOutput(v_intFileNum, "    <Node Text=^Missionaries^>")

        Dim l_strOut As String
        Dim l_strLastMissionary As String = ""
        For Each l_row As Object In l_dsMissionaryFunds.Tables(0).Rows
            If l_row.item("MissionaryDisplayName") <> l_strLastMissionary Then
                If l_strLastMissionary <> "" Then XMLOutput(v_intFileNum, "      </Node>")
                l_strLastMissionary = l_row.item("MissionaryDisplayName")
                XMLOutput(v_intFileNum, "      <Node Text=^" & XMLEscape(l_strLastMissionary) & "^>")
            End If
            ' The eight-space indent places each fund entry inside its missionary node.
            l_strOut = Space(8)
            l_strOut = l_strOut & "<Node Text=^" & XMLEscape(l_row.item("FundDisplayName")) & "^ ID=^" & l_row.item("ContactID") & "," & l_row.item("AssociateID") & "," & l_row.item("SplitID") & "^ />"
            XMLOutput(v_intFileNum, l_strOut)
        Next

        ' This closes the last missionary node. The caller invokes this method only when there is
        ' at least one row, so a missionary node is always open at this point.
        XMLOutput(v_intFileNum, "      </Node>")
        XMLOutput(v_intFileNum, "    </Node>")
    End Sub

    ''' <summary>
    ''' Every ^ in the line becomes a double quote before PrintLine writes it, which lets callers
    ''' write attribute quotes as ^ inside their string literals.
    ''' </summary>
    Public Sub XMLOutput(ByVal v_intFileNum As Integer, ByVal v_strOut As String)
        PrintLine(v_intFileNum, Replace(v_strOut, "^", """"))
    End Sub

    ''' <summary>
    ''' The &amp; replacement must come first; otherwise the &amp; of the &amp;lt;, &amp;gt; and
    ''' &amp;quot; entities would be escaped again. For example, "A&amp;B &lt;x&gt;" becomes
    ''' "A&amp;amp;B &amp;lt;x&amp;gt;".
    ''' </summary>
    Private Function XMLEscape(ByVal v_objValue As Object) As String
        Dim l_strValue As String = NullB(v_objValue)
        l_strValue = Replace(l_strValue, "&", "&amp;")
        l_strValue = Replace(l_strValue, "<", "&lt;")
        l_strValue = Replace(l_strValue, ">", "&gt;")
        Return Replace(l_strValue, """", "&quot;")
    End Function

#End Region

#Region "   Save Edit Delete - Split Split Type"
    ''' <summary>
    ''' Hides the sub-type and split frames until a type is chosen, fills the type combo, and builds
    ''' the grid columns before adding the first empty entry row.
    ''' </summary>
    Private Sub DORLEDEX_SplitEditor_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        frmSubType.Visible = False
        frmSplits.Visible = False
        LoadTypeComboBox()
        SetupGrid(False)
        AddRowForDataEntry(True, ug2, m_dataTableSplits)
        cboType.Focus()
        cboType.Select()
        MyDoEvents()
    End Sub
    ''' <summary>
    ''' For an existing type, shows its description (cell 1) and deactivated flag (cell 2)
    ''' read-only, following the column order of LoadTypeComboBox's query, and loads its sub-types.
    ''' For the &lt;New&gt; marker, txtType replaces the combo at the same position, and Save stays
    ''' disabled until a description is typed.
    ''' </summary>
    Private Sub cboType_TextChanged(sender As Object, e As System.EventArgs) Handles cboType.TextChanged
        Dim l_dsSearch As DataSet = Nothing

        frmSplits.Visible = False
        If cboType.Value <> "<New>" Then
            txtDescription.Text = cboType.Rows(cboType.SelectedRow.Index).Cells(1).Text
            txtDescription.ReadOnly = True
            chkDeactivated.Checked = (cboType.Rows(cboType.SelectedRow.Index).Cells(2).Text.ToUpper = "Y")
            chkDeactivated.Enabled = False
            cmdSave.Visible = False
            cmdCancel.Visible = False
            cmdEdit.Visible = True
            cmdEdit.Enabled = True
            ' Edit takes Save's position so the two buttons appear in the same spot.
            cmdEdit.Left = cmdSave.Left

            txtType.Visible = False

            frmSubType.Visible = True
            frmSubType.Enabled = True
            LoadSubTypeComboBox()
            frmSplits.Visible = False
            txtTypeST.Text = ""
            txtDescriptionST.Text = ""
            txtSplitID.Text = ""
            chkDeactivatedST.Checked = False
        Else
            frmSubType.Visible = False
            txtType.Text = ""
            txtType.Top = cboType.Top

            txtDescription.Text = ""
            chkDeactivated.Checked = False

            cmdSave.Visible = True
            cmdSave.Enabled = False
            cmdCancel.Visible = True
            cmdEdit.Visible = False

            txtType.Visible = True
            txtType.Text = ""

            cboType.Visible = False
        End If
        ' The fields are editable only while Save is visible, which means new or edit mode.
        txtType.ReadOnly = Not cmdSave.Visible
        txtDescription.ReadOnly = Not cmdSave.Visible
    End Sub
    ''' <summary>
    ''' Only the description and deactivated flag are unlocked; the type name stays fixed. The
    ''' sub-type and split frames are disabled so lower levels cannot change while this edit is
    ''' pending.
    ''' </summary>
    Private Sub cmdEdit_Click(sender As System.Object, e As System.EventArgs) Handles cmdEdit.Click
        txtDescription.ReadOnly = False
        chkDeactivated.Enabled = True
        cboType.Enabled = False

        cmdEdit.Visible = False
        cmdSave.Visible = True
        cmdSave.Enabled = True
        cmdCancel.Visible = True
        txtDescription.Focus()
        frmSubType.Enabled = False
        frmSplits.Enabled = False
    End Sub
    ''' <summary>
    ''' For a new type, the code first checks the name is unused and inserts a bare row. New and
    ''' edited types then share the same Update, which writes the description, the flag and the
    ''' updated-on/updated-by fields. A duplicate name shows a message, and nothing is written.
    ''' </summary>
    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
        Dim l_strSQL As String
        Dim l_rs As CommonDBLayer.Arrayset = Nothing
        Dim l_strType As String

        l_strType = cboType.Value

        If txtType.Visible Then
            l_strType = txtType.Text

            l_strSQL = "Select count(*) from DORLEDEX_Types where SplitType = " & SQLString(l_strType)
            CommonDB.OpenArraySet(l_strSQL, l_rs)
            ' An empty result and a count of zero are both treated as "not yet present".
            If l_rs.EOF OrElse l_rs.Fields(1).value = 0 Then
                l_strSQL = "Insert Into DORLEDEX_Types (SplitType) VALUES (" & SQLString(l_strType) & ")"
                CommonDB.ExecuteSQL(l_strSQL)
            Else
                MsgBox(txtType.Text & " is already an existing Type.  Please enter a different Type")
                Exit Sub
            End If
        End If

        l_strSQL = "Update DORLEDEX_Types Set "
        l_strSQL = l_strSQL & "TypeDescription = " & SQLString(txtDescription.Text) & ", "
        ' The flag is stored as 'Y' or 'N', which matches the upper-case "Y" test in
        ' cboType_TextChanged.
        l_strSQL = l_strSQL & "TypeDeactivated = '" & IIf(chkDeactivated.Checked, "Y", "N") & "', "
        l_strSQL = l_strSQL & "UpdatedOn = " & SWUtilities.SQLDate(Sys.DB_Type, Now, Now) & ", UpdatedBy = " & SQLString(Security.ProperUserID)
        l_strSQL = l_strSQL & "Where SplitType = " & SQLString(l_strType)
        CommonDB.ExecuteSQL(l_strSQL)

        txtType.Visible = False
        cboType.Visible = True
        cboType.Enabled = True

        ' Passing the saved type as the default makes it the selected entry after the reload.
        LoadTypeComboBox(l_strType)
        frmSubType.Visible = True
        frmSplits.Enabled = True
        frmSubType.Enabled = True

        cmdSave.Visible = False
        cmdCancel.Visible = False
        cmdEdit.Visible = True

        cboType.Focus()

        txtDescription.ReadOnly = True
        chkDeactivated.Enabled = False
        cboType.Enabled = True
        cmdEdit.Focus()

    End Sub
    ''' <summary>
    ''' The buttons are reset, and then cboType_TextChanged reloads the fields from the selected
    ''' combo row, discarding typed changes. That call also sets the final Save and Cancel
    ''' visibility.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        txtDescription.ReadOnly = True
        chkDeactivated.Enabled = False
        cboType.Enabled = True
        cmdEdit.Visible = True
        cmdSave.Visible = False
        cmdCancel.Visible = True
        txtDescription.Focus()
        frmSubType.Enabled = True
        frmSplits.Enabled = True

        cboType_TextChanged(cboType, Nothing)
    End Sub

#End Region


    ''' <summary>
    ''' Fills cboType from DORLEDEX_Types ordered by SplitType, selecting l_strDefault. The first
    ''' data-source row then receives the &lt;New&gt; marker that cboType_TextChanged checks for.
    ''' </summary>
    Public Sub LoadTypeComboBox(Optional ByVal l_strDefault As String = "")
        Dim l_strSQL As String
        Dim l_nr As DataRow

        l_strSQL = "Select SplitType, TypeDescription, TypeDeactivated  FROM DORLEDEX_Types "
        l_strSQL = l_strSQL & " ORDER By SplitType"
        LoadComboFromSQL(cboType, l_strSQL, l_strDefault, 0)
        MyDoEvents()

        l_nr = cboType.DataSource.NewRow
        cboType.DataSource.rows(0).Item(0) = "<New>"
        cboType.DataSource.rows(0).Item(1) = "<Click here to, Create a New Type>"
        cboType.DisplayLayout.Bands(0).PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)

        ' Value and display both use SplitType, so cboType.Value and cboType.Text hold the same
        ' name.
        cboType.ValueMember = "SplitType"     'name of field for dropdown value
        cboType.DisplayMember = "SplitType"  'name of field for dropdown member
    End Sub
    ''' <summary>
    ''' Returns without loading when no type is selected. DISTINCT is needed because each split line
    ''' is its own row repeating the sub-type's fields; cmdSaveST_Click keeps those fields equal on
    ''' every row, so each sub-type collapses to one entry. Cells 1 to 3 (description, deactivated,
    ''' SplitID) are read by cboTypeST_TextChanged.
    ''' </summary>
    Public Sub LoadSubTypeComboBox(Optional ByVal v_strDefault As String = "")
        Dim l_strSQL As String
        Dim l_nr As DataRow

        If NullB(Me.cboType.Value) = "" Then Exit Sub

        l_strSQL = "Select Distinct SubType, SubTypeDescription, SubTypeDeactivated, SplitID  FROM DORLEDEX_SubTypesSplits "
        l_strSQL = l_strSQL & " WHERE SplitType = " & SQLString(Me.cboType.Value)
        l_strSQL = l_strSQL & " ORDER By SubType"
        LoadComboFromSQL(cboTypeST, l_strSQL, v_strDefault, 0)
        MyDoEvents()

        l_nr = cboTypeST.DataSource.NewRow
        ' The <New> marker row is what cboTypeST_TextChanged tests to enter new sub-type mode.
        cboTypeST.DataSource.rows(0).Item(0) = "<New>"
        cboTypeST.DataSource.rows(0).Item(1) = "<Click here to, Create a New SubType>"
        cboTypeST.DisplayLayout.Bands(0).PerformAutoResizeColumns(True, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)

        cboTypeST.ValueMember = "SubType"     'name of field for dropdown value
        cboTypeST.DisplayMember = "SubType"  'name of field for dropdown member
    End Sub
    Private Sub cboSubType_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cboTypeST.InitializeLayout

    End Sub

    ''' <summary>
    ''' For an existing sub-type, fills the description, flag and split ID from cells 1 to 3 of the
    ''' selected row. For &lt;New&gt;, it disables the type frame, hides the splits and shows
    ''' txtTypeST in place of the combo. The splits grid is reloaded in both cases.
    ''' </summary>
    Private Sub cboTypeST_TextChanged(sender As Object, e As System.EventArgs) Handles cboTypeST.TextChanged
        Dim l_dsSearch As DataSet = Nothing

        If cboTypeST.Value <> "<New>" Then
            frmSplits.Visible = True
            txtDescriptionST.Text = cboTypeST.Rows(cboTypeST.SelectedRow.Index).Cells(1).Text
            txtDescriptionST.ReadOnly = True
            chkDeactivatedST.Checked = (cboTypeST.Rows(cboTypeST.SelectedRow.Index).Cells(2).Text.ToUpper = "Y")
            chkDeactivatedST.Enabled = False
            txtSplitID.Text = cboTypeST.Rows(cboTypeST.SelectedRow.Index).Cells(3).Text
            ' Tag keeps the split ID as loaded. cmdSaveST_Click compares against it to decide
            ' whether to run the uniqueness check and repoint payments.
            txtSplitID.Tag = txtSplitID.Text
            txtSplitID.ReadOnly = True
            cmdSaveST.Visible = False
            cmdCancelST.Visible = False
            cmdEditST.Visible = True
            cmdEditST.Left = cmdSaveST.Left

            txtTypeST.Visible = False

            frmSplits.Visible = True
        Else
            frmType.Enabled = False
            frmSplits.Visible = False
            txtTypeST.Text = ""
            txtTypeST.Top = cboTypeST.Top

            txtDescriptionST.Text = ""
            chkDeactivatedST.Checked = False

            cmdSaveST.Visible = True
            ' Unlike the type level, Save is enabled at once here; empty input is instead caught
            ' by the split ID check in cmdSaveST_Click.
            cmdSaveST.Enabled = True
            cmdCancelST.Visible = True
            cmdEditST.Visible = False

            txtTypeST.Visible = True
            txtTypeST.Text = ""

            cboTypeST.Visible = False
        End If
        txtTypeST.ReadOnly = Not cmdSaveST.Visible
        txtDescriptionST.ReadOnly = Not cmdSaveST.Visible
        txtSplitID.ReadOnly = Not cmdSaveST.Visible

        LoadSplitsGrid()
    End Sub


    ''' <summary>
    ''' Save is usable only while the description has text, in both new and edit mode.
    ''' </summary>
    Private Sub txtDescription_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtDescription.TextChanged
        cmdSave.Enabled = (Len(txtDescription.Text) > 0)
    End Sub
    ''' <summary>
    ''' Clears the table and the total, then reads the sub-type's split lines ordered by IndexNo. It
    ''' adds one grid row per line and keeps a running percent total; lines of 60 and 40 give 100. A
    ''' trailing empty row is added for entry.
    ''' </summary>
    Public Sub LoadSplitsGrid()
        'We load splits data for a particular cbo Member
        Dim l_strSQL As String
        Dim l_rs As CommonDBLayer.Arrayset = Nothing

        txtPctTotal.Text = "0"
        m_dataTableSplits.Rows.Clear()
        l_strSQL = "Select ProductCode, Percentage, ClassFENSARO_ListID, IndexNo, IsSplitForMissionary from DORLEDEX_SubTypesSplits where "
        l_strSQL = l_strSQL & " SplitType = " & SQLString(cboType.Text) & " AND SubType = " & SQLString(cboTypeST.Text)
        l_strSQL = l_strSQL & " Order By IndexNo"
        CommonDB.OpenArraySet(l_strSQL, l_rs)
        While Not l_rs.EOF
            AddRowForDataEntry(True, ug2, m_dataTableSplits)
            ' The last grid row is the one just added by AddRowForDataEntry.
            With ug2.Rows(ug2.Rows.Count - 1)
                .Cells(ProductCol).Value = NullB(l_rs.Fields("ProductCode").value)
                .Cells(PctCol).Value = NullZ(l_rs.Fields("Percentage").value)
                .Cells(ClassCol).Value = NullB(l_rs.Fields("ClassFENSARO_ListID").value)
                .Cells(IsMissCol).Value = NullB(l_rs.Fields("IsSplitForMissionary").value)
            End With
            ' The total is kept as text, so Val converts it back before each addition.
            txtPctTotal.Text = Val(txtPctTotal.Text) + NullZ(l_rs.Fields("Percentage").value)
            l_rs.MoveNext()
        End While

        AddRowForDataEntry(True, ug2, m_dataTableSplits)
        ug2.Focus()
    End Sub
#Region "   Grid Setup and Management"
    ''' <summary>
    ''' Grid column positions, as returned by NextColInfUG in SetupGrid. They are used by the
    ''' dropdown setup, the cell handlers and the save code.
    ''' </summary>
    Dim TypeCol As Short, SubTypeCol As Short, ClassCol As Short, ProductCol As Short, PctCol As Short, IsMissCol As Short

    ''' <summary>
    ''' Appends an empty DataRow to the table bound to the grid. The active cell is recorded first
    ''' and restored afterwards, but only when its row index is above 0; a cell in row 0, or no
    ''' active cell, is left as the grid sets it.
    ''' </summary>
    Public Sub AddRowForDataEntry(ByVal v_blnLoading As Boolean, ByVal r_grdA As Infragistics.Win.UltraWinGrid.UltraGrid, ByRef r_dataTable As DataTable)
        Dim l_intCol As Integer, l_intRow As Integer

        If r_grdA.ActiveCell IsNot Nothing Then
            l_intRow = r_grdA.ActiveCell.Row.Index
            l_intCol = r_grdA.ActiveCell.Column.Index
        End If

        Dim l_intLastRow As Integer
        Dim l_nr = r_dataTable.NewRow
        r_dataTable.Rows.Add(l_nr)
        MyDoEvents()

        l_intLastRow = r_dataTable.Rows.Count - 1

        If l_intRow > 0 Then
            r_grdA.ActiveCell = r_grdA.Rows(l_intRow).Cells(l_intCol)
        End If
    End Sub

    ''' <summary>
    ''' Defines the grid columns in order: Product / Item, Percent, Class and For Missionary?, then
    ''' a *Build* column whose index is not kept. Each column gets a width factor, a title and an
    ''' alignment.
    ''' </summary>
    Private Sub SetupGrid(ByVal v_blnUseSavedColWidths As Boolean)
        On Error GoTo L0
        Dim dblPctErr As Double
        Dim l_grdA As Infragistics.Win.UltraWinGrid.UltraGrid = ug2
        With l_grdA

            dblPctErr = 0.82
            ProductCol = NextColInfUG(l_grdA, m_dataTableSplits, GetType(System.String), -dblPctErr, 3.3, "Product / Item", "L", "", "")
            PctCol = NextColInfUG(l_grdA, m_dataTableSplits, GetType(System.String), dblPctErr, 1.2, "Percent", "R", "$", "")
            ClassCol = NextColInfUG(l_grdA, m_dataTableSplits, GetType(System.String), dblPctErr, 3.8, "Class", "L", "", "")
            IsMissCol = NextColInfUG(l_grdA, m_dataTableSplits, GetType(System.String), dblPctErr, 1.2, "For Missionary?", "C", "", "")
            NextColInfUG(l_grdA, m_dataTableSplits, GetType(System.String), dblPctErr, 0, "*Build*", "L", "", "")

            ' Anchoring on all four sides makes the grid resize with the form.
            .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
            With .DisplayLayout.Bands(0)
                .RowLayoutStyle = Infragistics.Win.UltraWinGrid.RowLayoutStyle.None
                With .Columns
                End With
            End With
            .DisplayLayout.Override.HeaderAppearance.FontData.SizeInPoints = 7
            .DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.True


            On Error GoTo L2

        End With
        On Error GoTo 0
        On Error GoTo L1
        ' Errors in SetUltraGridProperties go to L1. Every handler here shows a message and
        ' resumes at the next line, so setup carries on past failures.
        SetUltraGridProperties(l_grdA)

        Exit Sub
L0:
        MsgBox("Error in TS Grid Setup " & Err.Description)
        Resume Next
L1:
        MsgBox("Error2 in TS Grid Setup " & Err.Description)
        Resume Next
L2:
        MsgBox("error setting button info: " & Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Runs when the grid layout is initialized and attaches the class and product dropdowns to the
    ''' ClassCol and ProductCol columns.
    ''' </summary>
    Private Sub ug2_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ug2.InitializeLayout
        'set up the class and product dropdowns here
        On Error GoTo L0
        FillClassList(e)
        FillProductList(e)

        Exit Sub
L0:
        MsgBox("Error in init 2 grid: " & Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Binds udropClass to active classes ordered by description. The value is FENSARO_ListID and
    ''' the display is the description, so the grid's Class cell stores the list ID.
    ''' cmdSplitSave_Click writes it to ClassFENSARO_ListID, and LoadSplitsGrid reads it back.
    ''' </summary>
    Public Sub FillClassList(ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        Dim r_dataTable As New DataTable
        Dim l_dsOmitted As New DataSet
        Dim l_strSQL As String

        'create a new table and fill it with active class records
        On Error GoTo L0

        l_strSQL = "Select ClassID, ClassCode, ClassDescription from Lookup_Class Where IsActive='Y'"
        l_strSQL = "Select FENSARO_ListID, ClassDescription as [Class Description] from Lookup_Class Where IsActive='Y' Order By ClassDescription"

        CommonDB.OpenDataSet(l_strSQL, l_dsOmitted, "MySet")
        udropClass.SetDataBinding(l_dsOmitted, "MySet")

        'set the val/disp members in the dropdown
        udropClass.ValueMember = "FENSARO_ListID"     'name of field for dropdown value
        udropClass.DisplayMember = "Class Description"  'name of field for dropdown member

        'this is optional, but hide the lookalike column headers in the dropdown
        udropClass.DisplayLayout.Bands(0).ColHeadersVisible = False

        ' The grid stores FENSARO_ListID but shows only the description.
        udropClass.DisplayLayout.Bands(0).Columns(0).Hidden = True
        udropClass.DisplayLayout.Bands(0).Columns(1).AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
        ' The auto-sized description column is tripled in width to give the dropdown more room.
        udropClass.DisplayLayout.Bands(0).Columns(1).Width = udropClass.DisplayLayout.Bands(0).Columns(1).Width * 3
        udropClass.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = Color.FromArgb(239, 239, 239)

        'set the dropdown as the value list for the grid's class column
        e.Layout.Bands(0).Columns(ClassCol).ValueList = udropClass
        ' The dropdown button shows in every Class cell, not only the active one.
        e.Layout.Bands(0).Columns(ClassCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always

        Exit Sub
L0:
        MsgBox("Error in set class list: " & Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Binds udropProduct to products that are not discontinued in category 'Non-In-001', ordered
    ''' by code. Unlike the class list, both code and description stay visible with headers. The
    ''' grid's Product cell stores ProductCode.
    ''' </summary>
    Public Sub FillProductList(ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
        Dim r_dataTable As New DataTable
        Dim l_dsOmitted As New DataSet
        Dim l_strSQL As String

        'create a new table and fill it with active product records
        On Error GoTo L0

        l_strSQL = "Select ProductCode, ProductDescription as [Product Description] from Results_Products "
        l_strSQL = l_strSQL & " Where Discontinued='N' AND ProductCategory='Non-In-001' Order By ProductCode"
        CommonDB.OpenDataSet(l_strSQL, l_dsOmitted, "MySet")
        udropProduct.SetDataBinding(l_dsOmitted, "MySet")

        'set the val/disp members in the dropdown
        udropProduct.ValueMember = "ProductCode"     'name of field for dropdown value
        udropProduct.DisplayMember = "Product Description"  'name of field for dropdown member

        udropProduct.DisplayLayout.Bands(0).ColHeadersVisible = True

        udropProduct.DisplayLayout.Bands(0).Columns(0).Hidden = False
        udropProduct.DisplayLayout.Bands(0).Columns(1).AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand
        udropProduct.DisplayLayout.Bands(0).Columns(1).Width = udropProduct.DisplayLayout.Bands(0).Columns(1).Width * 3
        udropProduct.DisplayLayout.Bands(0).Override.RowAlternateAppearance.BackColor = Color.FromArgb(239, 239, 239)

        'set the dropdown as the value list for the grid's product column
        e.Layout.Bands(0).Columns(ProductCol).ValueList = udropProduct
        e.Layout.Bands(0).Columns(ProductCol).ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always

        Exit Sub
L0:
        MsgBox("Error in set class list: " & Err.Description)
        Resume Next
    End Sub

    Private Sub cmdExit_Click(sender As System.Object, e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' An edit in the last row appends a new empty row, so a blank entry row always stays at the
    ''' bottom. Edits in the Percent column recompute the total.
    ''' </summary>
    Private Sub ug2_CellChange(sender As Object, e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles ug2.CellChange
        Dim r_grdA As Infragistics.Win.UltraWinGrid.UltraGrid = sender

        If r_grdA.ActiveRow.Index = r_grdA.Rows.Count - 1 Then
            AddRowForDataEntry(True, r_grdA, m_dataTableSplits)
        End If
        If r_grdA.ActiveCell.Column.Index = PctCol Then
            ReTotalPercents()
        End If
    End Sub
    ''' <summary>
    ''' Sums Val of every Percent cell's text. Blank cells add 0, and Val reads only the leading
    ''' number, so "50", "25.5" and "" total 75.5.
    ''' </summary>
    Public Sub ReTotalPercents()
        Dim l_intRow As Integer
        Dim l_dblPercent As Double = 0

        For l_intRow = 0 To ug2.Rows.Count - 1
            l_dblPercent = l_dblPercent + Val(ug2.Rows(l_intRow).Cells(PctCol).Text)
        Next
        txtPctTotal.Text = l_dblPercent
    End Sub

#End Region

    ''' <summary>
    ''' Saves only when the total is exactly 100 and every row with a positive percent has a Class
    ''' and a missionary flag; the product is not required. It then deletes all split rows of the
    ''' type and sub-type and inserts one row per positive-percent grid row.
    ''' </summary>
    Private Sub cmdSplitSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSplitSave.Click
        Dim l_intRow As Integer
        Dim l_strSQL As String, l_rowT As Infragistics.Win.UltraWinGrid.UltraGridRow
        If Val(txtPctTotal.Text) <> 100 Then
            MsgBox("Can not save unless the total percent is 100")
            Exit Sub
        End If
        For l_intRow = 0 To ug2.Rows.Count - 1
            l_rowT = ug2.Rows(l_intRow)
            ' Rows with a zero or blank percent are skipped here and in the insert loop, so the
            ' trailing empty row is ignored.
            If Val(l_rowT.Cells(PctCol).Text) > 0 Then
                If NullB(l_rowT.Cells(ClassCol).Value) = "" Or
                        NullB(l_rowT.Cells(IsMissCol).Value) = "" Then
                    MsgBox("Please enter a value into all of the cells and click Save again")
                    Exit Sub
                End If
            End If
            l_rowT = Nothing
        Next

        'delete the existing splits
        l_strSQL = "Delete  from DORLEDEX_SubTypesSplits WHERE SplitType = " & SQLString(cboType.Value)
        l_strSQL = l_strSQL & " AND SubType = " & SQLString(cboTypeST.Value)
        ' Only the delete and each insert are trapped. L0 copies the failing SQL to the clipboard
        ' and stops, leaving the delete and any earlier inserts in place.
        On Error GoTo L0
        CommonDB.ExecuteSQL(l_strSQL)
        On Error GoTo 0

        'Loop through each row in grid and store it's information in sub-type splits table
        Dim l_strStart As String
        l_strStart = "Insert into DORLEDEX_SubTypesSplits ("
        l_strStart = l_strStart & "SplitType, SubType, SplitID, SubTypeDescription, SubTypeDeactivated, "
        l_strStart = l_strStart & " IndexNo, Percentage, ProductCode, ClassFENSARO_ListID, IsSplitForMissionary"
        l_strStart = l_strStart & ") VALUES ("

        ' The first five values repeat on every inserted row (type, sub-type, split ID,
        ' description, deactivated), which is why each split line carries the sub-type's fields.
        l_strStart = l_strStart & SQLString(cboType.Value) & ", " & SQLString(cboTypeST.Value) & ", "
        l_strStart = l_strStart & SQLString(txtSplitID.Text) & ", " & SQLString(txtDescriptionST.Text) & ", "
        l_strStart = l_strStart & SQLString(IIf(chkDeactivatedST.Checked, "Y", "N")) & ", "

        For l_intRow = 0 To ug2.Rows.Count - 1
            l_rowT = ug2.Rows(l_intRow)
            If Val(l_rowT.Cells(PctCol).Text) > 0 Then
                ' IndexNo is the grid position plus 1, so skipped rows leave gaps: rows 0 and 2
                ' get IndexNo 1 and 3. LoadSplitsGrid orders by it, so the grid order is kept.
                l_strSQL = l_strStart & Str(l_intRow + 1) & ", " & Str(Val(l_rowT.Cells(PctCol).Text)) & ", " _
                        & SQLString(NullB(l_rowT.Cells(ProductCol).Value)) & ", " _
                        & SQLString(NullB(l_rowT.Cells(ClassCol).Value)) & ", " _
                        & SQLString(l_rowT.Cells(IsMissCol).Value) & ")"

                On Error GoTo L0
                CommonDB.ExecuteSQL(l_strSQL)
                On Error GoTo 0
            End If
            l_rowT = Nothing
        Next
        MsgBox("Splits saved")

        Exit Sub
L0:
        Clipboard.SetText(l_strSQL)
        MsgBox("error in SQL: " & Err.Description)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Unlocks the description, flag and split ID, and locks the sub-type combo and the type and
    ''' split frames until Save or Cancel.
    ''' </summary>
    Private Sub cmdEditST_Click(sender As System.Object, e As System.EventArgs) Handles cmdEditST.Click
        txtDescriptionST.ReadOnly = False
        chkDeactivatedST.Enabled = True
        cboTypeST.Enabled = False
        txtSplitID.ReadOnly = False

        cmdEditST.Visible = False
        cmdSaveST.Visible = True
        cmdSaveST.Enabled = True
        cmdCancelST.Visible = True
        txtDescriptionST.Focus()
        frmType.Enabled = False
        frmSplits.Enabled = False
    End Sub
    ''' <summary>
    ''' Requires a non-empty trimmed split ID. A new sub-type must be unused within its type and
    ''' gets a placeholder row first. A changed split ID on an existing sub-type repoints payment
    ''' details. The shared Update then writes the sub-type's fields to all its rows, and the combo
    ''' is reloaded with the sub-type selected.
    ''' </summary>
    Private Sub cmdSaveST_Click(sender As System.Object, e As System.EventArgs) Handles cmdSaveST.Click
        Dim l_strSQL As String
        Dim l_rs As CommonDBLayer.Arrayset = Nothing
        Dim l_strType As String
        Dim l_strSubType As String
        Dim l_strSplitID As String

        l_strType = cboType.Value
        l_strSubType = cboTypeST.Value
        l_strSplitID = Trim(txtSplitID.Text)

        If l_strSplitID = "" Then
            MsgBox("Please enter a split ID and then click Save again")
            Exit Sub
        End If

        ' An unchanged ID skips the check, so a sub-type can keep its own ID. A changed one must
        ' not appear on any row of any type or sub-type.
        If l_strSplitID <> txtSplitID.Tag Then
            l_strSQL = "Select count(*) from DORLEDEX_SubTypesSplits where SplitID = " & SQLString(l_strSplitID)
            CommonDB.OpenArraySet(l_strSQL, l_rs)
            If l_rs.Fields(1).value > 0 Then
                MsgBox(l_strSplitID & " is already an existing Split ID.  Please enter a unique Split ID")
                txtSplitID.Focus()
                Exit Sub
            End If
        End If

        If txtTypeST.Visible Then
            l_strSubType = txtTypeST.Text

            l_strSQL = "Select count(*) from DORLEDEX_SubTypesSplits where SplitType = " & SQLString(l_strType)
            l_strSQL = l_strSQL & " AND SubType = " & SQLString(l_strSubType)
            CommonDB.OpenArraySet(l_strSQL, l_rs)
            If l_rs.EOF OrElse l_rs.Fields(1).value = 0 Then
                l_strSQL = "Insert Into DORLEDEX_SubTypesSplits (SplitType, SubType, SplitID, IndexNo) VALUES ("
                ' The placeholder split ID is type, sub-type and six HHmmss digits. The Update
                ' below then overwrites it with the entered split ID.
                l_strSQL = l_strSQL & SQLString(l_strType) & ", " & SQLString(l_strSubType) & ", " & SQLString(l_strType & l_strSubType & Format(Now, "HHmmss"))
                l_strSQL = l_strSQL & ", 1"
                l_strSQL = l_strSQL & ")"
                CommonDB.ExecuteSQL(l_strSQL)
            Else
                MsgBox(l_strSubType & " is already an existing Sub Type of " & l_strType & ".  Please enter a different Sub Type")
                Exit Sub
            End If
        End If

        ' A new sub-type has no payments to move. Otherwise, payment details
        ' under the old split ID are repointed so they stay attached.
        If l_strSplitID <> txtSplitID.Tag AndAlso txtSplitID.Tag <> "" AndAlso Not txtTypeST.Visible Then
            l_strSQL = "Update DORLEDEX_PaymentsDetail set SplitID = " & SQLString(l_strSplitID)
            l_strSQL = l_strSQL & " WHERE SplitID = " & SQLString(txtSplitID.Tag)
            CommonDB.ExecuteSQL(l_strSQL)
        End If
        ' Updating Tag means a second save without changes does not re-check the ID or repoint
        ' payments again.
        txtSplitID.Tag = l_strSplitID

        l_strSQL = "Update DORLEDEX_SubTypesSplits Set "
        l_strSQL = l_strSQL & "SubTypeDescription = " & SQLString(txtDescriptionST.Text) & ", "
        l_strSQL = l_strSQL & "SubTypeDeactivated = '" & IIf(chkDeactivatedST.Checked, "Y", "N") & "', "
        l_strSQL = l_strSQL & "SplitID = " & SQLString(l_strSplitID) & ", "
        l_strSQL = l_strSQL & "UpdatedOn = " & SWUtilities.SQLDate(Sys.DB_Type, Now, Now) & ", UpdatedBy = " & SQLString(Security.ProperUserID)
        ' Each split line is its own row in DORLEDEX_SubTypesSplits. Description, deactivated flag
        ' and split ID are therefore written to every row of the sub-type.
        l_strSQL = l_strSQL & " Where SplitType = " & SQLString(l_strType) & " AND SubType = " & SQLString(l_strSubType)
        CommonDB.ExecuteSQL(l_strSQL)

        txtTypeST.Visible = False
        cboTypeST.Visible = True
        cboTypeST.Enabled = True

        LoadSubTypeComboBox("")
        frmType.Visible = True
        frmType.Enabled = True
        frmSplits.Enabled = True

        cmdSaveST.Visible = False
        cmdCancelST.Visible = False
        cmdEditST.Visible = True
        cmdEditST.Enabled = True

        cboTypeST.Focus()

        txtDescriptionST.ReadOnly = True
        txtSplitID.ReadOnly = True
        chkDeactivatedST.Enabled = False
        cboTypeST.Enabled = True
        ' Selects the saved sub-type in the reloaded combo.
        cboTypeST.Text = l_strSubType
        MyDoEvents()
        txtDescriptionST.Focus()
    End Sub
    ''' <summary>
    ''' Restores view mode at the sub-type level and reruns cboTypeST_TextChanged to reload the
    ''' fields from the selected row, discarding typed changes.
    ''' </summary>
    Private Sub cmdCancelST_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancelST.Click
        txtDescriptionST.ReadOnly = True
        txtSplitID.ReadOnly = True
        chkDeactivatedST.Enabled = False
        cboTypeST.Enabled = True
        cmdEditST.Visible = True
        cmdSaveST.Visible = False
        cmdCancelST.Visible = True
        txtDescriptionST.Focus()
        frmType.Enabled = True
        frmSplits.Enabled = True

        cboTypeST_TextChanged(cboType, Nothing)
        cboTypeST.PerformAction(CType(2, Infragistics.Win.UltraWinGrid.UltraComboAction))
        txtDescriptionST.Focus()
    End Sub
    ''' <summary>
    ''' Proposes a split ID whenever the new sub-type box loses focus, replacing txtSplitID. Type
    ''' "A" and sub-type "B" at 09:03:07 give "AB090307".
    ''' </summary>
    Private Sub txtTypeST_Leave(sender As System.Object, e As System.EventArgs) Handles txtTypeST.Leave
        txtSplitID.Text = cboType.Value & txtTypeST.Text & Format(Now, "HHmmss")
    End Sub
End Class
