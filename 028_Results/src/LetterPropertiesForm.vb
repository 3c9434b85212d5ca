''' <summary>
''' A dialog that creates or edits one row of the SWLetters table. On load it fills the
''' document-type and owner combos from the database, then either sets defaults for a new letter or
''' reads the stored row through GetLetterProperties and selects the matching combo rows. Whether
''' the letter is new depends only on LetterID being 0, so the caller sets LetterID before showing
''' the form, and for a new letter also TableNumber and SysRowID. OK validates the description, then
''' inserts through AddLetterProperties or updates through UpdateLetterProperties, and sets
''' DialogResult to OK only when that write reports success.
''' </summary>
Public Class LetterPropertiesForm

#Region "Properties"

    ''' <summary>
    ''' True only while LetterID is 0. After a successful insert in btnOK_Click, LetterID holds the
    ''' new ID, so IsNew becomes false.
    ''' </summary>
    Public ReadOnly Property IsNew() As Boolean
        Get
            Return (LetterID = 0)
        End Get
    End Property

    Private _letterID As Integer = 0
    Public Property LetterID() As Integer
        Get
            Return _letterID
        End Get
        Set(ByVal value As Integer)
            _letterID = value
        End Set
    End Property

    ''' <summary>
    ''' Written to the SysRow column only for non-template inserts. btnOK_Click always passes
    ''' template False, so every insert from this form stores it.
    ''' </summary>
    Private _sysRowID As Integer = 0
    Public Property SysRowID() As Integer
        Get
            Return _sysRowID
        End Get
        Set(ByVal value As Integer)
            _sysRowID = value
        End Set
    End Property

    ''' <summary>
    ''' Stored in Tab_LinkID when a letter is inserted. An update leaves Tab_LinkID unchanged.
    ''' </summary>
    Private _tableNumber As Integer = 0
    Public Property TableNumber() As Integer
        Get
            Return _tableNumber
        End Get
        Set(ByVal value As Integer)
            _tableNumber = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns a table with either one row for the letter or no rows when the query fails or finds
    ''' nothing. The Load handler treats an empty table as nothing to show. The LEFT OUTER JOIN
    ''' keeps the letter even when no SecUsers row matches its Owner.
    ''' </summary>
    Public Function GetLetterProperties(letterID As Integer) As DataTable

        Dim resultsDataTable As DataTable = New DataTable
        resultsDataTable.Columns.Add("LetterName")
        resultsDataTable.Columns.Add("DPSCode")
        resultsDataTable.Columns.Add("Owner")
        resultsDataTable.Columns.Add("Private")
        resultsDataTable.Columns.Add("CreatedDate")
        resultsDataTable.Columns.Add("LastModifiedDate")
        resultsDataTable.Columns.Add("LetterFileName")
        resultsDataTable.Columns.Add("Template")
        resultsDataTable.Columns.Add("RowID")
        Dim sSql As String = "SELECT LetterName, DPSCode, Owner, RowID, Private, CreatedDate, LastModifiedDate, LetterFileName, Template FROM SWLetters LEFT OUTER JOIN SecUsers ON SWLetters.Owner = SecUsers.UserID WHERE LetterID = " + letterID.ToString
        Dim datasetObject As New CommonDBLayer.Arrayset
        If Program.CommonDB.OpenArraySet(sSql, datasetObject) AndAlso Not datasetObject.IsEmptySet Then
            ' Nine slots, indexes 0 to 8. Rows.Add assigns values by position, so each index
            ' follows the order the columns were added above, not the SELECT order.
            Dim resultsDataRow(8) As String
            resultsDataRow(0) = datasetObject.Fields("LetterName").Value
            resultsDataRow(1) = datasetObject.Fields("DPSCode").Value
            resultsDataRow(2) = datasetObject.Fields("Owner").Value
            resultsDataRow(3) = datasetObject.Fields("Private").Value
            resultsDataRow(4) = datasetObject.Fields("CreatedDate").Value
            resultsDataRow(5) = datasetObject.Fields("LastModifiedDate").Value
            resultsDataRow(6) = datasetObject.Fields("LetterFileName").Value
            resultsDataRow(7) = datasetObject.Fields("Template").Value
            resultsDataRow(8) = datasetObject.Fields("RowID").Value
            resultsDataTable.Rows.Add(resultsDataRow)
            datasetObject.MoveNext()
        End If

        ' Runs whether or not the open succeeded.
        datasetObject.CloseArraySet()

        Return resultsDataTable

    End Function

    ''' <summary>
    ''' Picks the new ID as MAX(LetterID) + 1. For example, if the highest ID is 41, the letter gets
    ''' 42. If the MAX query fails or is empty, returnValue stays 0, and the existence check then
    ''' looks for LetterID 0. Exceptions are rethrown after the Finally block closes the insert set.
    ''' </summary>
    Private Function AddLetterProperties(ByVal tableNumber As Integer, ByVal letterName As String, ByVal createdOn As String, ByVal modifiedOn As String, ByVal template As Boolean, _
                                         ByVal documentType As String, ByVal isPrivate As Boolean, ByVal owner As String, ByVal sysRowID As Integer) As Integer

        Dim datasetObject2 As New CommonDBLayer.Arrayset

        Try

            Dim datasetObject As New CommonDBLayer.Arrayset
            Dim returnValue As Integer = 0

            Dim sSql As String = ""

            'Get Next ID from SWLetters table
            sSql = "SELECT MAX(LetterID) AS LetterID FROM SWLetters"
            If Program.CommonDB.OpenArraySet(sSql, datasetObject) AndAlso Not datasetObject.IsEmptySet Then
                returnValue = datasetObject.Fields("LetterID").Value + 1
                datasetObject.CloseArraySet()
            End If

            'Adding the record to the SWLetters table
            sSql = String.Format("SELECT * FROM SWLetters WHERE LetterID = {0}", returnValue)
            ' The row is added only when no row already holds this ID. If one does, nothing is
            ' written and 0 is returned.
            If Program.CommonDB.OpenArraySet(sSql, datasetObject2) AndAlso datasetObject2.IsEmptySet Then
                datasetObject2.AddNew()
                datasetObject2.Fields("LetterID").Value = returnValue
                datasetObject2.Fields("Tab_LinkID").Value = tableNumber
                datasetObject2.Fields("LetterName").Value = Trim(letterName)
                datasetObject2.Fields("LetterFileName").Value = ""
                ' The dates arrive as DateTime.Now.ToString text from btnOK_Click. CDate parses
                ' them with the same current culture, so the round trip holds.
                datasetObject2.Fields("CreatedDate").Value = CDate(createdOn)
                datasetObject2.Fields("LastModifiedDate").Value = CDate(modifiedOn)
                datasetObject2.Fields("Template").Value = template
                datasetObject2.Fields("DPSCode").Value = documentType
                If Not (template) Then
                    datasetObject2.Fields("SysRow").Value = sysRowID
                End If
                datasetObject2.Fields("Private").Value = isPrivate
                datasetObject2.Fields("Owner").Value = owner
                datasetObject2.AddToDB()
            Else
                returnValue = 0
            End If

            Return returnValue

        Catch
            Throw
        Finally
            ' Closes the insert set in every case: after an insert, after a skipped insert, or
            ' after an exception. The MAX query set is closed only inside its If block.
            datasetObject2.CloseArraySet()
        End Try

    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim wasSuccessful As Boolean = False

        ' An empty or whitespace-only description keeps the dialog open and saves nothing.
        If DescriptionTextBox.Text.Trim = "" Then
            DescriptionTextBox.Focus()
            MsgBox("Please enter a Description.", MsgBoxStyle.Exclamation, "Validation")
            Exit Sub
        End If

        If IsNew Then

            ' Both the created and modified dates are set to the current time. LetterID receives
            ' the new ID, or 0 if no row was written.
            LetterID = AddLetterProperties(TableNumber, DescriptionTextBox.Text, DateTime.Now.ToString, DateTime.Now.ToString, False, DocumentTypeCombo.Value, PrivateCheckBox.Checked, OwnerCombo.Value, SysRowID)
            wasSuccessful = LetterID > 0

        Else

            ' Success is whatever ExecuteSQL reports. The created date is not sent, so it stays as
            ' stored.
            wasSuccessful = UpdateLetterProperties(LetterID, DescriptionTextBox.Text, DateTime.Now.ToString, False, DocumentTypeCombo.Value, PrivateCheckBox.Checked, OwnerCombo.Value)

        End If

        If wasSuccessful Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            ' Cancel tells the caller that no change was saved.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()

    End Sub

    Private Sub LetterPropertiesForm_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked

        ResultsHelp(Me)

    End Sub

    Private Sub LetterPropertiesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The combos must be filled first, because the selections below search their rows.
        LoadDocumentTypes()
        LoadOwners()

        If IsNew Then

            DescriptionTextBox.Text = ""
            CreatedTextBox.Text = DateTime.Now.ToString
            ModifiedTextBox.Text = ""
            ' Matches the current user case-insensitively. RetrieveOwners includes that user even
            ' when they are not flagged for the lookup list.
            OwnerCombo.SelectedRow = OwnerCombo.Rows.FirstOrDefault(Function(row) row.GetCellValue("UserID").ToString.ToLower = Program.Security.ProperUserID.ToString.ToLower)
            ' Selects the first document type, or nothing when the list is empty.
            DocumentTypeCombo.SelectedRow = DocumentTypeCombo.Rows.FirstOrDefault
            PrivateCheckBox.Checked = False

        Else

            Dim properties As DataTable = GetLetterProperties(LetterID)

            If properties IsNot Nothing AndAlso properties.Rows.Count > 0 Then

                DescriptionTextBox.Text = properties.Rows(0)("LetterName")
                CreatedTextBox.Text = properties.Rows(0)("CreatedDate").ToString
                ModifiedTextBox.Text = properties.Rows(0)("LastModifiedDate").ToString
                ' SingleOrDefault leaves no selection when no row matches and throws when more
                ' than one does. The comparison ignores case.
                OwnerCombo.SelectedRow = OwnerCombo.Rows.SingleOrDefault(Function(row) row.GetCellValue("UserID").ToString.ToLower = properties.Rows(0)("Owner").ToString.ToLower)
                DocumentTypeCombo.SelectedRow = DocumentTypeCombo.Rows.SingleOrDefault(Function(row) row.GetCellValue("Code").ToString.ToLower = properties.Rows(0)("DPSCode").ToString.ToLower)
                ' The DataTable columns were created without a type, so this value is text. Visual
                ' Basic converts it to Boolean on assignment and throws if the text cannot be
                ' converted.
                PrivateCheckBox.Checked = properties.Rows(0)("Private")

            End If

        End If

        ' Puts the caret at the start of the description without selecting any text.
        DescriptionTextBox.Select(0, 0)

    End Sub

    ''' <summary>
    ''' The combo shows Description. Its Value is Code, which btnOK_Click saves as DPSCode and Load
    ''' matches against the stored DPSCode.
    ''' </summary>
    Private Sub LoadDocumentTypes()
        With DocumentTypeCombo
            SetDefaultBackColor(DocumentTypeCombo)
            .DisplayLayout.Bands(0).ColHeadersVisible = False
            .DisplayMember = "Description"
            .ValueMember = "Code"
            .DataSource = RetrieveDocumentTypes()
            ' Auto-sizing runs after DataSource is set, because the columns exist only from that
            ' point.
            .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.VisibleRows)
            .Rows.DefaultIfEmpty(.Rows.GetRowAtVisibleIndex(0))
        End With
    End Sub

    ''' <summary>
    ''' The combo shows the full name. Its Value is UserID, which is saved to Owner.
    ''' </summary>
    Private Sub LoadOwners()
        With OwnerCombo
            SetDefaultBackColor(OwnerCombo)
            .DisplayLayout.Bands(0).ColHeadersVisible = False
            .DisplayMember = "FullName"
            .ValueMember = "UserID"
            .DataSource = RetrieveOwners()
            .Rows.DefaultIfEmpty(.Rows.GetRowAtVisibleIndex(0))
        End With
    End Sub

    ''' <summary>
    ''' Copies every document type row in query order. One array is reused for all rows because
    ''' DataRowCollection.Add copies the values into a new row.
    ''' </summary>
    Private Function RetrieveDocumentTypes() As DataTable

        Dim resultsDataTable As DataTable = New DataTable
        resultsDataTable.Columns.Add("Code")
        resultsDataTable.Columns.Add("Description")

        Dim dataRow(1) As String
        Dim datasetObject As New CommonDBLayer.Arrayset
        Dim sSql As String = "SELECT Code, Description FROM Lookup_DocumentTypes"
        If Program.CommonDB.OpenArraySet(sSql, datasetObject) AndAlso Not datasetObject.IsEmptySet Then

            Do Until datasetObject.EOF
                dataRow(0) = datasetObject.Fields("Code").Value
                dataRow(1) = datasetObject.Fields("Description").Value
                resultsDataTable.Rows.Add(dataRow)
                datasetObject.MoveNext()
            Loop

        End If

        datasetObject.CloseArraySet()
        Return resultsDataTable

    End Function

    ''' <summary>
    ''' Lists users flagged 'Y' in IncludeInLookupList, plus the current user, ordered by UserID.
    ''' </summary>
    Private Function RetrieveOwners() As DataTable

        Dim resultsDataTable As DataTable = New DataTable
        resultsDataTable.Columns.Add("UserID")
        resultsDataTable.Columns.Add("FullName")

        Dim fullName As String
        Dim dataRow(1) As String
        Dim datasetObject As New CommonDBLayer.Arrayset
        ' Apostrophes in the user ID are doubled so it can sit inside the quoted SQL literal.
        Dim sSql As String = String.Format("SELECT UserID, Field2 AS FirstName, Field3 AS LastName FROM SecUsers WHERE IncludeInLookupList = 'Y' OR UserID = '{0}' ORDER BY UserID", Replace(CStr(Program.Security.ProperUserID), "'", "''"))
        If Program.CommonDB.OpenArraySet(sSql, datasetObject) AndAlso Not datasetObject.IsEmptySet Then

            Do Until datasetObject.EOF
                dataRow(0) = datasetObject.DefField("UserID").Value
                ' The display name is the first and last names joined by one space. Each name
                ' passes through CharacterCheck and then xx_uncrypt.
                fullName = [String].Concat(xx_uncrypt(CharacterCheck(datasetObject.Fields("FirstName").Value)), " ", xx_uncrypt(CharacterCheck(datasetObject.Fields("LastName").Value)))
                dataRow(1) = fullName
                resultsDataTable.Rows.Add(dataRow)
                datasetObject.MoveNext()
            Loop

        End If

        datasetObject.CloseArraySet()
        Return resultsDataTable

    End Function

    ''' <summary>
    ''' Builds a single UPDATE for one LetterID and returns the Boolean from ExecuteSQL. String
    ''' values are quoted after their apostrophes are handled. Exceptions are rethrown unchanged.
    ''' </summary>
    Private Function UpdateLetterProperties(ByVal letterID As Integer, ByVal letterName As String, ByVal modifiedOn As String, ByVal template As Boolean, _
                                            ByVal documentType As String, ByVal isPrivate As Boolean, ByVal owner As String) As Boolean

        '   Update record in SWLetters table
        Try

            Dim sSql As New Text.StringBuilder

            sSql.Append("UPDATE SWLetters ")
            ' The date is embedded as quoted ISO 8601 text, so the database parses it the same
            ' way whatever the client culture.
            sSql.AppendFormat("SET LastModifiedDate = '{0}', ", CDate(modifiedOn).ToString("yyyy-MM-dd'T'HH:mm:ss", Globalization.CultureInfo.InvariantCulture))
            ' Booleans are written as 1 or 0.
            sSql.AppendFormat("Template = {0}, ", IIf(template, 1, 0))
            sSql.AppendFormat("DPSCode = '{0}', ", Replace(documentType, "'", "''"))
            sSql.AppendFormat("Private = {0}, ", IIf(isPrivate, 1, 0))
            sSql.AppendFormat("Owner = '{0}', ", Replace(owner, "'", "''"))
            ' Trim runs after ApostropheConvert, so surrounding spaces are removed from the
            ' converted text.
            sSql.AppendFormat("LetterName = '{0}' ", Trim(ApostropheConvert(letterName)))
            sSql.AppendFormat("WHERE LetterID = {0}", letterID)

            Return Program.CommonDB.ExecuteSQL(sSql.ToString)

        Catch
            Throw
        End Try

    End Function

#End Region

End Class
