' Lists the stored letters of one table, lets the user create, edit and delete them in an embedded
' HTML editor, and merges a chosen letter with record data to view, print or email it. The toolbar
' click handler reads the grid's active row and dispatches to the other methods. A merge first
' builds the set of mergeable columns with LoadMergeFields. MergeLetter then maps each field
' marker in the letter either to a column of one generated query or to a computed value from
' GetData. The caller must set TableNumber, TableName, FieldName and IDs before loading or
' merging, because every query and recipient lookup is built from them.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Solberix.Components.Desktop
Imports Solberix.Components.Desktop.pinEdit
Imports System.Text
Imports ValvoTo

''' <summary>
''' The form switches between two views: the letter grid with its letters and merge toolbars, and
''' the HTML editor with its own toolbar. Each handler that switches view sets the editor, the grid
''' and all three toolbars together, so any new view change should set the same group.
''' </summary>
Public Class LettersForm

    ''' <summary>
    ''' Describes one computed merge field offered by GetCustomMergeFields. GetCustomMergeFieldsData
    ''' compares ID with the field data read from a letter, and Name is the display label.
    ''' </summary>
    Private Class MergeField
        Public ID As String = ""
        Public Name As String = ""
        Public ToolTip As String = ""
    End Class

    ''' <summary>
    ''' Each tool accessor looks the tool up by key on every read. TryCast gives Nothing when that
    ''' key holds a tool of another type, and callers such as LoadGrid use SharedProps directly, so
    ''' each key must name a ButtonTool on its toolbar.
    ''' </summary>
    Private ReadOnly Property AddLetterButton() As ButtonTool
        Get
            Return TryCast(LettersToolbar.Tools("AddLetter"), ButtonTool)
        End Get
    End Property

    Private _fieldName As String = ""
    ''' <summary>
    ''' Name of the key column of TableName. MergeLetter and the email lookups compare it with the
    ''' record ID in their WHERE clauses. A value of CODE, in any case, makes RecordIDValue quote
    ''' the ID even when it is numeric.
    ''' </summary>
    Public Property FieldName() As String
        Get
            Return _fieldName
        End Get
        Set(value As String)
            _fieldName = value
        End Set
    End Property

    Private ReadOnly Property CloseEditorButton() As ButtonTool
        Get
            Return TryCast(EditorToolbar.Tools("CloseEditor"), ButtonTool)
        End Get
    End Property

    Private ReadOnly Property DeleteLetterButton() As ButtonTool
        Get
            Return TryCast(LettersToolbar.Tools("DeleteLetter"), ButtonTool)
        End Get
    End Property

    ''' <summary>
    ''' Hidden on load and shown only while a letter is edited or a merged letter is open.
    ''' LettersToolbar and MergeToolbar are hidden at exactly those times.
    ''' </summary>
    Private ReadOnly Property EditorToolbar() As UltraToolbar
        Get
            Return UltraToolbarsManager1.Toolbars("EditorToolbar")
        End Get
    End Property

    Private ReadOnly Property EditLetterButton() As ButtonTool
        Get
            Return TryCast(LettersToolbar.Tools("EditLetter"), ButtonTool)
        End Get
    End Property

    Private ReadOnly Property LettersToolbar() As UltraToolbar
        Get
            Return UltraToolbarsManager1.Toolbars("LettersToolbar")
        End Get
    End Property

    Private ReadOnly Property MaintainLetterButton() As ButtonTool
        Get
            Return TryCast(LettersToolbar.Tools("MaintainLetter"), ButtonTool)
        End Get
    End Property

    Private ReadOnly Property MergeEmailButton() As ButtonTool
        Get
            Return TryCast(MergeToolbar.Tools("MergeEmail"), ButtonTool)
        End Get
    End Property

    Private ReadOnly Property MergeOpenButton() As ButtonTool
        Get
            Return TryCast(MergeToolbar.Tools("MergeOpen"), ButtonTool)
        End Get
    End Property

    Private ReadOnly Property MergePrintButton() As ButtonTool
        Get
            Return TryCast(MergeToolbar.Tools("MergePrint"), ButtonTool)
        End Get
    End Property

    Private ReadOnly Property MergeToolbar() As UltraToolbar
        Get
            Return UltraToolbarsManager1.Toolbars("MergeToolbar")
        End Get
    End Property

    ''' <summary>
    ''' Print is shown only for a merged letter opened by MergeOpen, and Save only for a letter
    ''' opened by AddLetter or EditLetter. With Save hidden while a merged result is shown, the
    ''' toolbar offers no way to write merged text back into SWLetters.
    ''' </summary>
    Private ReadOnly Property PrintLetterButton() As ButtonTool
        Get
            Return TryCast(EditorToolbar.Tools("PrintLetter"), ButtonTool)
        End Get
    End Property

    Private ReadOnly Property SaveLetterButton() As ButtonTool
        Get
            Return TryCast(EditorToolbar.Tools("SaveLetter"), ButtonTool)
        End Get
    End Property
    ''' <summary>
    ''' Record IDs the merges run over. MergePrintLetter, MergeEMailLetter and the merge tools take
    ''' UBound of it, so it must hold an array, not Nothing. An empty array gives an upper bound of
    ''' -1, so MergeOpen skips the merge and MergePrintLetter neither merges nor prints.
    ''' </summary>
    Private _ids() As String
    Public Property IDs() As String()
        Get
            Return _ids
        End Get
        Set(value As String())
            _ids = value
        End Set
    End Property

    Private _isInit As Boolean = False
    ''' <summary>
    ''' Set once by the editor's Ready event and never reset. LoadEditor pumps messages until it is
    ''' True, so no content reaches the editor before the editor reports ready.
    ''' </summary>
    Private _isReady As Boolean = False

    ''' <summary>
    ''' Key of the grid column treated as the primary ID. SetColumn writes this key into that
    ''' column's Tag and an empty string into the Tag of every other column.
    ''' </summary>
    Private _primaryIDName As String = "LetterID"

    Private _tableName As String = ""
    ''' <summary>
    ''' Database table name of the merged records. It qualifies FieldName in MergeLetter's WHERE
    ''' clause. Compared case-insensitively with RESULTS_CONTACTS, RESULTS_ACTIVITIES and
    ''' RESULTS_PROJECTS, it also decides how email recipients are found.
    ''' </summary>
    Public Property TableName() As String
        Get
            Return _tableName
        End Get
        Set(value As String)
            _tableName = value
        End Set
    End Property

    Private _tableNumber As Integer = 0
    ''' <summary>
    ''' Table number whose letters are listed, used as the Tab_LinkID filter in LoadLettersGrid. It
    ''' also selects the form title, the computed merge fields and the DPS rewrite in MergeLetter.
    ''' The constructor's argument goes only to InitializeEditor, so this property must be assigned
    ''' before Load, which fills the grid from it.
    ''' </summary>
    Public Property TableNumber() As Integer
        Get
            Return _tableNumber
        End Get
        Set(value As Integer)
            _tableNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Becomes True once the editor raises Changed. It is cleared after AddLetter or EditLetter
    ''' loads a letter and after a SaveLetter that does not throw. CloseTheEditor asks to save only
    ''' while it is True.
    ''' </summary>
    Private _changed As Boolean = False
    ''' <summary>
    ''' Created with the form and placed into PnlMain by InitializeEditor. WithEvents connects its
    ''' Changed, CustomAction and Ready events to the handlers below.
    ''' </summary>
    Private WithEvents PinEditWinFormControl1 As New pinEditWinFormControl

    ''' <summary>
    ''' InitializeComponent must run first, because InitializeEditor adds the editor to PnlMain,
    ''' which the designer code creates. If the editor setup reports failure, InitializeEditor
    ''' closes the form.
    ''' </summary>
    Sub New(intTableNumber As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitializeEditor(intTableNumber)
    End Sub

    ''' <summary>
    ''' Records one outgoing activity for a merged letter. On the first call it shows
    ''' AddActivityForm with the configured default activity type for email or print preselected,
    ''' and returns False without recording anything if the user declines. The chosen type, category
    ''' and copy flag go back through the ByRef parameters, so the caller can pass them into later
    ''' calls with isFirstTime False. The id must be numeric, since CInt converts it.
    ''' </summary>
    Public Function AddActivity(letterID As Integer, id As String, letterSubject As String, letterBody As String, ByRef copyLetterToActivity As Boolean, ByRef activityType As String, ByRef contactCategoryCode As String, sendEMail As Boolean, sendToPrinter As Boolean, Optional isFirstTime As Boolean = True) As Boolean
        Dim intActivityID As Integer = CInt(id)
        Dim intUniqueField As Integer = 0

        'Only the first merge prompts for the activity type and category; later merges reuse them.
        If isFirstTime Then
            Using addActivityForm As New AddActivityForm
                With addActivityForm
                    If sendEMail Then
                        .ActivityType = Program.Sys.Configuration.DefaultEMailOut
                    ElseIf sendToPrinter Then
                        .ActivityType = Program.Sys.Configuration.DefaultLetterOut
                    End If
                    .ShowDialog(Me)
                    If Not .OK2Merge Then Return False
                    ' The body is blanked here and again after the block, so the letter text stays
                    ' out of the activity whenever the copy option is off, whether it was just
                    ' chosen or carried over from an earlier call.
                    If Not .CopyLetterToActivity Then letterBody = ""
                    copyLetterToActivity = .CopyLetterToActivity
                    contactCategoryCode = .ContactCategoryCode
                    activityType = .ActivityType
                End With
            End Using
        End If
        If Not copyLetterToActivity Then letterBody = ""

        ' Both branches pass the same values and differ only in the operation name, email out or
        ' letter out. When neither sendEMail nor sendToPrinter is set, nothing is recorded and
        ' True is still returned.
        If sendEMail Then
            LoadActivityRecord("INSERT_EMAIL_OUT",
                             0,
                             Nothing,
                             "",
                             Date.MinValue,
                             intActivityID,
                             letterSubject,
                             letterBody,
                             TableNumber,
                             intUniqueField,
                             "",
                             contactCategoryCode,
                             activityType,
                             0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")
        ElseIf sendToPrinter Then
            LoadActivityRecord("INSERT_DOC_LTR_OUT",
                           0,
                           Nothing,
                           "",
                           Date.MinValue,
                           intActivityID,
                           letterSubject,
                           letterBody,
                           TableNumber,
                           intUniqueField,
                           "",
                           contactCategoryCode,
                           activityType,
                           0, "", 0, 0, 0, "", "", "", 0, "", "", "", "", -9999, "", "", 0, "", "")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Removes the letter row by ID. Any exception becomes False, which the DeleteLetter tool
    ''' answers with a failure message and no grid reload.
    ''' </summary>
    Public Function DeleteLetter(letterID As Integer) As Boolean
        Try
            Dim sql As String = String.Format("DELETE FROM SWLetters WHERE LetterID = {0}", letterID)
            Program.CommonDB.ExecuteSQL(sql)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills arsSWFields with every mergeable column of the table: its own columns first, then, for
    ''' each combo column without user-defined values, the columns of the table the combo refers to.
    ''' Each row gets a FieldDesc label and a four-part key. When dt is given, a FieldName and
    ''' FieldValue row of the form ' SW*key*' is also added for each row. If the first query cannot
    ''' be opened, the sub returns and arsSWFields is left as it was.
    ''' </summary>
    Public Sub LoadMergeFields(tableNumber As Integer, ByRef arsSWFields As CommonDBLayer.Arrayset, Optional sortAlpha As Boolean = True, Optional dt As DataTable = Nothing)
        Dim sqlString As String = ""
        Dim arraySearchIndex As Integer = 0
        Dim arraySearchCount As Integer = 0
        Dim sqlFieldOrder As String = ""
        Dim lonTabLinkID As Long = 0
        Dim lonColID As Long = 0
        Dim lonParentGridTabLinkID As Long = 0
        Dim lonParentGridColID As Long = 0
        Dim arsAdditionalFields As New CommonDBLayer.Arrayset
        Dim arsComboFields As New CommonDBLayer.Arrayset
        Dim currentItem As Integer = 0
        Dim fieldKey As String = ""
        ' showFieldTypes stays empty in this method, so both queries take the FULL branch of their
        ' IIf. A column passes that filter when its Flags is NULL, empty or FULL.
        Dim showFieldTypes As String = ""

        'Sort of the category vs. field tab order (custom mail merge fields)
        If sortAlpha = True Then
            sqlFieldOrder = "RefColumn.Tab, RTrim(RefColumn.SLabel) + RefColumn.Description"
        Else
            sqlFieldOrder = "RefColumn.Tab, RefColumn.TabIndex"
        End If

        ' Columns that matter only for combo children (ScreenType, the parents and the parent
        ' grids) are selected here as the constants 'P' and 0, so rows appended later by AddNew
        ' have the same shape. Columns of type U, T or F, reference columns and columns flagged as
        ' QB fields are left out.
        sqlString = "SELECT RefParent.Tab_LinkID, " & _
                        "RefColumn.Col_ID, " & _
                        "RefParent.User_Reference As Category, " & _
                        "RefColumn.SLabel As FieldDesc, " & _
                        "RefColumn.Description, " & _
                        "RefColumn.CCombo, " & _
                        "RefColumn.CType as FieldType, " & _
                        "'P' As ScreenType, " & _
                        "0 As Parent_Tab_LinkID, " & _
                        "0 As Parent_Col_ID, 0 As ParentGrid_Tab_LinkID, " & _
                        "0 As ParentGrid_Col_ID, " & _
                        "RefColumn.CheckType, " & _
                        "RefColumn.Encrypt, " & _
                        "RefColumn.SuperEncrypt, " & _
                        "RefColumn.CCNo " & _
                        "FROM RefParent, " & _
                        "RefColumn " & _
                        "WHERE RefParent.Tab_LinkID = " & tableNumber & " " & _
                        "AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                        "AND Not RefColumn.CType In ('U','T','F') " & _
                        "AND RefColumn.Reference <> 'Y' " & _
                        "AND (RefColumn.QBField = 'N' OR RefColumn.QBField IS NULL) " & _
                        "AND RefColumn.Reference <> 'Y' " & _
                        "AND (RefColumn.QBField = 'N' OR RefColumn.QBField IS NULL) " & _
                        "AND (RefColumn.Flags IS NULL OR RefColumn.Flags = '' OR RefColumn.Flags = '" & IIf(showFieldTypes = "FA", "FA", "FULL") & "') " & _
                        "ORDER BY " & sqlFieldOrder

        ' From here on, sqlFieldOrder orders only the combo-children query below, because the main
        ' query above already has its ORDER BY. Alphabetic sorting in that query is by Description
        ' alone.
        If sortAlpha = True Then
            sqlFieldOrder = "RefColumn.Description"
        Else
            sqlFieldOrder = "RefColumn.Tab, RefColumn.TabIndex"
        End If

        If Not Program.RefCommonDB.OpenArraySet(sqlString, arsSWFields) Then Exit Sub

        If Not arsSWFields.IsEmptySet() Then
            Call arsSWFields.MoveFirst()
            arsSWFields.MoveFirst()
            ' The count is read once, before the loop appends combo children, so appended rows are
            ' never visited or expanded themselves. AbsolutePosition is set on every pass because
            ' the field writes after AddNew below go to the new row and leave the cursor off the
            ' row being scanned.
            arraySearchCount = CInt(arsSWFields.ArrayCount)

            For arraySearchIndex = 0 To arraySearchCount
                arsSWFields.AbsolutePosition = arraySearchIndex
                'Infragistics limits the length of a column name, so a unique name is forced by appending the SLabel and Description.
                If Len(Trim(arsSWFields.Fields("FieldDesc").Value)) > 0 Then
                    ' For example, SLabel 'Phone' with Description 'Home Phone' becomes 'Phone
                    ' (Home Phone)', and a blank SLabel leaves just 'Home Phone'.
                    arsSWFields.Fields("FieldDesc").Value = arsSWFields.Fields("FieldDesc").Value & " (" & arsSWFields.Fields("Description").Value & ")"
                Else
                    arsSWFields.Fields("FieldDesc").Value = arsSWFields.Fields("Description").Value
                End If

                'fieldKey = Tab_LinkID | Col_ID | Parent_Tab_LinkID | Parent_Col_ID
                fieldKey = arsSWFields.Fields("Tab_LinkID").Value & "|" & arsSWFields.Fields("Col_ID").Value & "|" & NumericCheck(arsSWFields.Fields("Parent_Tab_LinkID").Value) & "|" & NumericCheck(arsSWFields.Fields("Parent_Col_ID").Value)

                If Not dt Is Nothing Then
                    Dim row As DataRow = dt.NewRow()
                    row("FieldName") = arsSWFields.Fields("FieldDesc").Value
                    row("FieldValue") = " SW*" & fieldKey & "*"
                    dt.Rows.Add(row)
                End If

                ' For rows from the main query, the ParentGrid values read here are the constant 0
                ' from the select. They, together with this combo's own table and column, are
                ' copied onto each child row appended below.
                If arsSWFields.Fields("CCombo").Value = "Y" Then
                    lonParentGridTabLinkID = arsSWFields.Fields("ParentGrid_Tab_LinkID").Value                'Parent Grid field for this combo field
                    lonParentGridColID = arsSWFields.Fields("ParentGrid_Col_ID").Value
                    lonTabLinkID = arsSWFields.Fields("Tab_LinkID").Value
                    lonColID = arsSWFields.Fields("Col_ID").Value
                    sqlString = "SELECT COUNT(*) AS CountOfCombo " & _
                                "FROM RefUDFCombo " & _
                                "WHERE Tab_LinkID = " & lonTabLinkID & " " & _
                                "AND Col_ID = " & lonColID
                    Call Program.RefCommonDB.OpenArraySet(sqlString, arsComboFields)
                    'If the combo has no user-defined values, the columns of the combo's table are offered as merge fields.
                    If arsComboFields.Fields("CountOfCombo").Value = 0 Then

                        ' Finds the columns of the table that RefCombo links to this combo column.
                        ' It applies the same type, reference, QB and Flags filters as the main
                        ' query, plus Visible = 'Y'. GROUP BY lists every selected and ordering
                        ' column, so joined duplicates collapse to one row per column.
                        sqlString = "SELECT RefColumn.Tab_LinkID, " & _
                                       "RefColumn.Col_ID, " & _
                                       "RefParent.User_Reference As Category, " & _
                                       "RefColumn.SLabel As FieldDesc, " & _
                                       "RefColumn.Description, " & _
                                       "RefColumn.CType as FieldType, " & _
                                       "RefColumn.CheckType " & _
                                       "FROM RefCombo, " & _
                                       "RefParent, " & _
                                       "RefColumn " & _
                                       "WHERE RefCombo.Tab_LinkID = " & lonTabLinkID & " " & _
                                       "AND RefCombo.Col_ID = " & lonColID & " " & _
                                       "AND RefParent.Tab_LinkID = RefCombo.Combo_Tab_LinkID " & _
                                       "AND RefColumn.Tab_LinkID = RefParent.Tab_LinkID " & _
                                       "AND Not RefColumn.CType In ('U','T','F') " & _
                                       "AND RefColumn.Reference <> 'Y' " & _
                                       "AND RefColumn.Visible = 'Y' " & _
                                       "AND (RefColumn.QBField <> 'Y' OR RefColumn.QBField IS NULL) " & _
                                       "AND (RefColumn.Flags IS NULL OR RefColumn.Flags = '' OR RefColumn.Flags = '" & IIf(showFieldTypes = "FA", "FA", "FULL") & "') " & _
                                       "GROUP BY RefColumn.Tab_LinkID, RefColumn.Col_ID, RefParent.User_Reference, RefColumn.Tab, RefColumn.SLabel, " & _
                                       "RefColumn.Description, RefColumn.CType, RefColumn.CheckType, RefColumn.TabIndex " & _
                                       "ORDER BY " & sqlFieldOrder

                        If Program.RefCommonDB.OpenArraySet(sqlString, arsAdditionalFields) Then
                            If Not arsAdditionalFields.IsEmptySet() Then
                                Call arsAdditionalFields.MoveFirst()
                                Do Until arsAdditionalFields.EOF
                                    ' The scan stops at the first child row whose table is the
                                    ' form's own table. That row and any rows after it in the sort
                                    ' order are not added.
                                    If arsAdditionalFields.Fields("Tab_LinkID").Value = tableNumber Then
                                        Exit Do
                                    Else
                                        ' Each child is appended with the combo's table and column
                                        ' as its parent, which keeps the key distinct when the
                                        ' same column is reached through different combos. For
                                        ' example, column 3 of table 40 reached through combo
                                        ' column 12 of table 5 gets key '40|3|5|12'. ScreenType
                                        ' 'C' marks the row as a combo child.
                                        arsSWFields.AddNew()
                                        arsSWFields.Fields("Tab_LinkID").Value = arsAdditionalFields.Fields("Tab_LinkID").Value
                                        arsSWFields.Fields("Col_ID").Value = arsAdditionalFields.Fields("Col_ID").Value
                                        arsSWFields.Fields("Category").Value = arsAdditionalFields.Fields("Category").Value
                                        arsSWFields.Fields("Description").Value = arsAdditionalFields.Fields("Description").Value
                                        arsSWFields.Fields("FieldType").Value = arsAdditionalFields.Fields("FieldType").Value
                                        arsSWFields.Fields("ParentGrid_Tab_LinkID").Value = lonParentGridTabLinkID
                                        arsSWFields.Fields("ParentGrid_Col_ID").Value = lonParentGridColID
                                        arsSWFields.Fields("Parent_Tab_LinkID").Value = lonTabLinkID
                                        arsSWFields.Fields("Parent_Col_ID").Value = lonColID
                                        ' CheckType is reduced to 'Y' or 'N', so anything
                                        ' CharacterCheck does not return as 'Y' becomes 'N'.
                                        arsSWFields.Fields("CheckType").Value = IIf(CharacterCheck(arsAdditionalFields.Fields("CheckType").Value) = "Y", "Y", "N")
                                        arsSWFields.Fields("ScreenType").Value = "C"

                                        'Infragistics limits the length of a column name, so a unique name is forced by appending the SLabel and Description.
                                        If Len(Trim(arsAdditionalFields.Fields("FieldDesc").Value)) > 0 Then
                                            arsSWFields.Fields("FieldDesc").Value = arsAdditionalFields.Fields("FieldDesc").Value & " (" & arsAdditionalFields.Fields("Description").Value & ")"
                                        Else
                                            arsSWFields.Fields("FieldDesc").Value = arsAdditionalFields.Fields("Description").Value
                                        End If

                                        fieldKey = arsSWFields.Fields("Tab_LinkID").Value & "|" & arsSWFields.Fields("Col_ID").Value & "|" & NumericCheck(arsSWFields.Fields("Parent_Tab_LinkID").Value) & "|" & NumericCheck(arsSWFields.Fields("Parent_Col_ID").Value)

                                        If Not dt Is Nothing Then
                                            Dim row As DataRow = dt.NewRow()
                                            ' The ' - ' prefix sets the child's label apart from
                                            ' the primary fields in dt. Its FieldValue has the
                                            ' same ' SW*key*' form as a primary field.
                                            row("FieldName") = " - " & arsSWFields.Fields("FieldDesc").Value
                                            row("FieldValue") = " SW*" & fieldKey & "*"
                                            dt.Rows.Add(row)
                                        End If

                                        ' MoveNext happens only in the Else branch, because the
                                        ' other branch leaves the loop with Exit Do.
                                        arsAdditionalFields.MoveNext()
                                    End If
                                Loop
                            End If
                        End If
                    End If
                End If

            Next arraySearchIndex
        End If
    End Sub

    ''' <summary>
    ''' Writes the editor text back as the letter's Document and stamps LastModifiedDate with the
    ''' current time, in the SQL form for the configured database type. ApostropheConvert prepares
    ''' the text for the quoted literal. _changed is cleared only when the update does not throw.
    ''' Any exception gives False, and CloseTheEditor then keeps the editor open.
    ''' </summary>
    Public Function SaveLetter(letterID As Integer, document As String) As Boolean
        Try
            Dim sql As String = String.Format("UPDATE SWLetters SET Document = '{0}', LastModifiedDate = {1} WHERE LetterID = {2}", ApostropheConvert(document), SQLDate(Program.Sys.DB_Type, Date.Now, Nothing), letterID)
            Call Program.CommonDB.ExecuteSQL(sql)
            _changed = False
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens LetterPropertiesForm for a new letter (the caller passes 0) and hands the dialog's
    ''' LetterID back through letterID. Success needs both a dialog result other than None and a
    ''' positive ID, so closing without a saved letter returns False and AddLetter does nothing
    ''' more.
    ''' </summary>
    Private Function AddLetterProperties(ByRef letterID As Integer) As Boolean
        Dim OK As Boolean = False

        Using form As New LetterPropertiesForm
            With form
                .LetterID = letterID
                .TableNumber = TableNumber
                .ShowDialog(Me)
                letterID = .LetterID
                OK = (.DialogResult <> Windows.Forms.DialogResult.None) AndAlso (.LetterID > 0)
            End With
        End Using

        Return OK
    End Function

    Private Sub BaseGridView_AfterRowActivate(sender As Object, e As EventArgs) Handles BaseGridView.AfterRowActivate
    End Sub

    ''' <summary>
    ''' Grid layout for the letter list: columns fill the width and cannot be moved, group-by rows
    ''' start collapsed and alternate rows are shaded. The row selector images are cleared, so the
    ''' selector column shows no active-row or edit markers.
    ''' </summary>
    Private Sub BaseGridView_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles BaseGridView.InitializeLayout
        With e.Layout
            .AutoFitStyle = AutoFitStyle.ResizeAllColumns
            .EmptyRowSettings.ShowEmptyRows = False
            .Override.AllowColMoving = AllowColMoving.NotAllowed
            .Override.GroupByRowInitialExpansionState = GroupByRowInitialExpansionState.Collapsed
            .Override.RowAlternateAppearance.BackColor = Color.FromArgb(239, 239, 239)
            .Override.DefaultRowHeight = 22
            .Override.HeaderCheckBoxVisibility = HeaderCheckBoxVisibility.Never
            .Override.HeaderCheckBoxAlignment = HeaderCheckBoxAlignment.Center
            .Override.RowSelectors = DefaultableBoolean.True
            .Override.AllowRowSummaries = AllowRowSummaries.True
            .Override.SummaryFooterCaptionVisible = DefaultableBoolean.False
            .RowSelectorImages.ActiveRowImage = Nothing
            .RowSelectorImages.ActiveAndDataChangedImage = Nothing
            .RowSelectorImages.AddNewRowImage = Nothing
            .RowSelectorImages.ActiveAndAddNewRowImage = Nothing
            .RowSelectorImages.DataChangedImage = Nothing
            .RowSelectorImages.ResetActiveRowImage()
            .Scrollbars = Scrollbars.Both
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the database on every call. The old source is detached, a fresh
    ''' DataTable is bound through BindingSource1, and InitializeGrid then styles the columns, which
    ''' exist only once the data is bound.
    ''' </summary>
    Private Sub BindGrid()
        BaseGridView.DataSource = Nothing

        Dim ds As DataSet = LoadLettersGrid()

        BindingSource1.DataSource = ds.Tables(0)

        BaseGridView.DataSource = BindingSource1

        InitializeGrid()
    End Sub

    ''' <summary>
    ''' Copies each field row into a clsQBField and keeps them in a SortedList keyed by row
    ''' position. They are then added to a Collection in ascending position, with that position as
    ''' the item key, so rows at positions 0, 1 and 2 get keys '0', '1' and '2'. The arrayset cursor
    ''' is left at EOF.
    ''' </summary>
    Private Function ConvertArraysetToCollection(ars As CommonDBLayer.Arrayset) As Collection
        Dim coll As New Collection
        Dim lstPrimary As New SortedList
        Dim qbField As clsQBField

        ars.MoveFirst()
        Do Until ars.EOF
            qbField = New clsQBField
            qbField.Tab_LinkID = ars.Fields("Tab_LinkID").Value
            qbField.Col_ID = ars.Fields("Col_ID").Value
            qbField.Category = ars.Fields("Category").Value
            qbField.FieldDesc = ars.Fields("FieldDesc").Value
            qbField.Description = ars.Fields("Description").Value
            qbField.FieldType = ars.Fields("FieldType").Value
            qbField.ScreenType = ars.Fields("ScreenType").Value
            qbField.Parent_Tab_LinkID = ars.Fields("Parent_Tab_LinkID").Value
            qbField.Parent_Col_ID = ars.Fields("Parent_Col_ID").Value
            qbField.ParentGrid_Tab_LinkID = ars.Fields("ParentGrid_Tab_LinkID").Value
            qbField.ParentGrid_Col_ID = ars.Fields("ParentGrid_Col_ID").Value
            qbField.CheckType = ars.Fields("CheckType").Value
            lstPrimary.Add(ars.AbsolutePosition, qbField)
            ars.MoveNext()
        Loop

        Dim position As Integer = 0
        Dim node As Object
        Dim item As DictionaryEntry
        Dim field As clsQBField
        Dim enumerator As IDictionaryEnumerator

        enumerator = lstPrimary.GetEnumerator
        Do While enumerator.MoveNext
            node = enumerator.Current
            item = node
            field = item.Value
            coll.Add(field, item.Key)
            position += 1
        Loop

        Return coll
    End Function

#Region "Beta Coding"
    Private Sub EmailLoadedLetter()
    End Sub

#End Region

    ''' <summary>
    ''' Returns the computed fields a letter for this table may hold, and GetCustomMergeFieldsData
    ''' fills only fields that appear in this list. Short and long date are always present, and the
    ''' name and address blocks are added for every table except the two activity tables. For
    ''' example, an activity table with isBRINOZO True gets both dates and the three activity
    ''' fields, and no blocks.
    ''' </summary>
    Private Function GetCustomMergeFields(tableNo As Integer) As Collection
        Dim colFields As Collection
        Dim mergeField As MergeField

        colFields = New Collection

        mergeField = New MergeField
        mergeField.Name = "Short Date"
        mergeField.ID = "SHORTDT"
        colFields.Add(mergeField)

        mergeField = New MergeField
        mergeField.Name = "Long Date"
        mergeField.ID = "LONGDT"
        colFields.Add(mergeField)

        ' And binds tighter than Or, so this reads (activity table And isBRINOZO) Or
        ' (fnDMATesting() And the date test); all operands are evaluated.
        If ((tableNo = G_con_intTableActivities) Or (tableNo = G_con_intTableActivityServices)) And isBRINOZO Or fnDMATesting() And Now < CDate("2013-07-01") Then
            mergeField = New MergeField
            mergeField.Name = "Due By Long Date"
            mergeField.ID = "DUEBYLONGDT"
            colFields.Add(mergeField)
        End If

        If ((tableNo = G_con_intTableActivities) Or (tableNo = G_con_intTableActivityServices)) And isBRINOZO Or fnDMATesting() And Now < CDate("2013-07-01") Then
            mergeField = New MergeField
            mergeField.Name = "Expiry Long Date"
            mergeField.ID = "EXPIRYLONGDT"
            colFields.Add(mergeField)
        End If

        If ((tableNo = G_con_intTableActivities) Or (tableNo = G_con_intTableActivityServices)) And isBRINOZO Or fnDMATesting() And Now < CDate("2013-07-01") Then
            mergeField = New MergeField
            mergeField.Name = "Project Purchase Order"
            mergeField.ID = "PROJECTPO"
            colFields.Add(mergeField)
        End If

        Select Case tableNo
            Case G_con_intTableActivities, G_con_intTableActivityServices
            Case Else
                mergeField = New MergeField
                mergeField.Name = "Name and Address Block"
                mergeField.ID = "BLOCK2"
                colFields.Add(mergeField)

                mergeField = New MergeField
                mergeField.Name = "Name, Title, Company and Address Block"
                mergeField.ID = "BLOCK1"
                colFields.Add(mergeField)
        End Select

        Return colFields
    End Function

    ''' <summary>
    ''' Looks up the field data among the allowed fields by ID and, on a match, fetches its value
    ''' with GetData. A field not in the list, such as an address block in an activity letter,
    ''' yields an empty string. The Collection is read with 1-based indexes.
    ''' </summary>
    Private Function GetCustomMergeFieldsData(tableNo As Integer, colFields As Collection, id As String, where As String) As String
        Dim strData As String = ""
        Dim mergeField As MergeField
        Dim intItem As Integer

        For intItem = 1 To colFields.Count
            mergeField = colFields.Item(intItem)
            If mergeField.ID = id Then
                strData = GetData(tableNo, id, where)
                Exit For
            End If
        Next intItem
        Return strData
    End Function

    ''' <summary>
    ''' Produces the text for one computed field. The first Select turns the table number into the
    ''' FROM and WHERE tail, with where appended as given. The second Select prefixes the SELECT for
    ''' the field and reads the first row. Unknown IDs leave the result empty.
    ''' </summary>
    Private Function GetData(tableNo As Integer, id As String, where As String) As String
        Dim strData As String = ""
        Dim strSQL As String = ""
        Dim ars As New CommonDBLayer.Arrayset

        ' Contacts, contact associates and payments each have their own source, and payments are
        ' read through a join with Results_Contacts on ContactID. Every other table number,
        ' including the activity tables, reads Results_Activities.
        Select Case tableNo
            Case G_con_intTableContacts
                strSQL = "Results_Contacts WHERE " & where
            Case G_con_intTableContactAssociates
                strSQL = "Results_ContactAssociates WHERE " & where
            Case G_con_intTablePayments
                strSQL = "Results_Contacts INNER JOIN Results_Payments ON Results_Contacts.ContactID = Results_Payments.ContactID WHERE " & where
            Case Else
                strSQL = "Results_Activities WHERE " & where
        End Select

        strData = ""
        Select Case id
            Case "DUEBYLONGDT"
                strSQL = "SELECT SrvUser06 FROM " & strSQL
                If Program.CommonDB.OpenArraySet(strSQL, ars) Then
                    If Not ars.IsEmptySet Then
                        ' Fields.Item(1) is the selected column, using the same 1-based column
                        ' numbering as MergeLetter. A NULL value leaves the result empty;
                        ' otherwise the date is written in the long date form of the current
                        ' culture.
                        If Not ars.EOF AndAlso ars.Fields.Item(1).value IsNot Nothing And Not IsDBNull(ars.Fields.Item(1).value) Then
                            strData = NullD(ars.Fields.Item(1).value).ToLongDateString
                        End If
                    End If
                End If
                ars.CloseArraySet()

            Case "EXPIRYLONGDT"
                strSQL = "SELECT ExpiryDate FROM " & strSQL
                If Program.CommonDB.OpenArraySet(strSQL, ars) Then
                    If Not ars.IsEmptySet Then
                        If Not ars.EOF AndAlso ars.Fields.Item(1).value IsNot Nothing And Not IsDBNull(ars.Fields.Item(1).value) Then
                            strData = NullD(ars.Fields.Item(1).value).ToLongDateString
                        End If
                    End If
                End If
                ars.CloseArraySet()

            Case "PROJECTPO"
                strSQL = "SELECT CategoryCode FROM " & strSQL
                If Program.CommonDB.OpenArraySet(strSQL, ars) Then
                    If Not ars.IsEmptySet Then
                        If Not ars.EOF AndAlso ars.Fields.Item(1).value IsNot Nothing And Not IsDBNull(ars.Fields.Item(1).value) Then
                            ' The purchase order is a two-step lookup. The activity's CategoryCode
                            ' is read first and then used, in its SQLString form, as the project
                            ' CODE. The same arrayset is reopened for the second query.
                            strSQL = "SELECT PURCHASEORDER FROM Results_Projects WHERE CODE = " & SQLString(ars.Fields.Item(1).value)
                            If Program.CommonDB.OpenArraySet(strSQL, ars) Then
                                If Not ars.IsEmptySet Then
                                    If Not ars.EOF AndAlso ars.Fields.Item(1).value IsNot Nothing And Not IsDBNull(ars.Fields.Item(1).value) Then
                                        strData = ars.Fields.Item(1).value
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ars.CloseArraySet()

            ' Both date fields use the current time in the current culture's short or long date
            ' format, with no database read.
            Case "SHORTDT"
                strData = Now.ToShortDateString
            Case "LONGDT"
                strData = Now.ToLongDateString
            Case "BLOCK1"
                strSQL = "SELECT FullName, JobTitle, CompanyName, AddressLine1, AddressLine2, CityStateZip, Country FROM " & strSQL
                If Program.CommonDB.OpenArraySet(strSQL, ars) Then
                    If Not ars.IsEmptySet Then
                        If Not ars.EOF Then
                            ' Each non-empty part is followed by <br>, and Country, which comes
                            ' last, is added without one. For example, FullName 'A', empty title,
                            ' company and address lines, CityStateZip 'X' and an empty Country
                            ' give 'A<br>X<br>'.
                            strData = IIf(ars.Fields("FullName").Value.Length > 0, ars.Fields("FullName").Value & "<br>", "") &
                                  IIf(ars.Fields("JobTitle").Value.Length > 0, ars.Fields("JobTitle").Value & "<br>", "") &
                                  IIf(ars.Fields("CompanyName").Value.Length > 0, ars.Fields("CompanyName").Value & "<br>", "") &
                                  IIf(ars.Fields("AddressLine1").Value.Length > 0, ars.Fields("AddressLine1").Value & "<br>", "") &
                                  IIf(ars.Fields("AddressLine2").Value.Length > 0, ars.Fields("AddressLine2").Value & "<br>", "") &
                                  IIf(ars.Fields("CityStateZip").Value.Length > 0, ars.Fields("CityStateZip").Value & "<br>", "") &
                                  IIf(ars.Fields("Country").Value.Length > 0, ars.Fields("Country").Value, "")
                        Else
                            strData = ""
                        End If
                    End If
                End If
                ars.CloseArraySet()

            Case "BLOCK2"
                ' Same as BLOCK1 without the job title and company lines.
                strSQL = "SELECT FullName, AddressLine1, AddressLine2, CityStateZip, Country FROM " & strSQL
                If Program.CommonDB.OpenArraySet(strSQL, ars) Then
                    If Not ars.IsEmptySet Then
                        If Not ars.EOF Then
                            strData = IIf(ars.Fields("FullName").Value.Length > 0, ars.Fields("FullName").Value & "<br>", "") &
                                  IIf(ars.Fields("AddressLine1").Value.Length > 0, ars.Fields("AddressLine1").Value & "<br>", "") &
                                  IIf(ars.Fields("AddressLine2").Value.Length > 0, ars.Fields("AddressLine2").Value & "<br>", "") &
                                  IIf(ars.Fields("CityStateZip").Value.Length > 0, ars.Fields("CityStateZip").Value & "<br>", "") &
                                  IIf(ars.Fields("Country").Value.Length > 0, ars.Fields("Country").Value, "")
                        Else
                            strData = ""
                        End If
                    End If
                End If
                ars.CloseArraySet()
        End Select

        Return strData
    End Function

    ''' <summary>
    ''' Reads the stored body of a letter, and a missing row gives an empty string. The arrayset is
    ''' closed whether or not the open succeeded.
    ''' </summary>
    Private Function GetDocumentText(letterID As Integer) As String
        Dim documentText As String = ""
        Dim ar As New CommonDBLayer.Arrayset

        Dim sql As String = String.Format("SELECT Document FROM SWLetters WHERE LetterID = {0}", letterID)
        If Program.CommonDB.OpenArraySet(sql, ar) Then
            If Not ar.IsEmptySet Then
                documentText = ar.Fields("Document").Value
            End If
        End If
        ar.CloseArraySet()

        Return documentText
    End Function

    ''' <summary>
    ''' Reads one named column of a letter row. docField is placed into the SELECT list and then
    ''' used again as the field name to read, so it must be a column of SWLetters. The callers in
    ''' this form pass LetterName for email subjects.
    ''' </summary>
    Public Function GetDocumentField(letterID As Integer, docField As String) As String
        Dim fieldText As String = ""
        Dim ar As New CommonDBLayer.Arrayset

        Dim sql As String = String.Format("SELECT " & docField & " FROM SWLetters WHERE LetterID = {0}", letterID)
        If Program.CommonDB.OpenArraySet(sql, ar) Then
            If Not ar.IsEmptySet Then
                fieldText = ar.Fields(docField).Value
            End If
        End If
        ar.CloseArraySet()

        Return fieldText
    End Function

    ''' <summary>
    ''' Searches the field set in order for the row whose four key parts all match, returning its
    ''' position or -1. The cursor is left on the matching row, or at EOF when none matches, and
    ''' MergeLetter then sets AbsolutePosition from the result.
    ''' </summary>
    Private Function GetFieldID(ars As CommonDBLayer.Arrayset, tabLinkID As Integer, colID As Integer, parentTabLinkID As Integer, parentColID As Long) As Integer
        Dim fieldID As Integer = -1
        ars.MoveFirst()
        Do Until ars.EOF
            If ars.Fields("Tab_LinkID").Value = tabLinkID AndAlso
               ars.Fields("Col_ID").Value = colID AndAlso
               NumericCheck(ars.Fields("Parent_Tab_LinkID").Value) = parentTabLinkID AndAlso
               NumericCheck(ars.Fields("Parent_Col_ID").Value) = parentColID Then
                fieldID = CInt(ars.AbsolutePosition)
                Exit Do
            End If
            ars.MoveNext()
        Loop
        Return fieldID
    End Function

    ''' <summary>
    ''' Adds the editor control to PnlMain before EmailSupport.InitializePinHTMLEditor configures it
    ''' for the table, and closes the form when that setup reports failure.
    ''' </summary>
    Private Sub InitializeEditor(v_intTableNumber As Integer)
        Dim pathToConfigFile As String = Program.Sys.Dir_EXE & "editor\toolbar-wp.xml"
        Dim pathToDictionary As String = Program.Sys.Dir_EXE & "editor\add-on\spell\us-english.dict"
        PnlMain.Controls.Add(PinEditWinFormControl1)
        If Not EmailSupport.InitializePinHTMLEditor(PinEditWinFormControl1, "", "", v_intTableNumber, False) Then
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Column setup after each bind. LetterID, LetterFileName and Template stay in the data but are
    ''' hidden with width 0, and the visible columns get fixed widths. The keys must match the
    ''' column names LoadLettersGrid creates, because SetColumn skips any key it cannot find.
    ''' </summary>
    Private Sub InitializeGrid()
        SetPrimaryIDName(_primaryIDName)

        SetColumn("LetterID", "Letter ID", BaseGridControl.ColumnType.Text, 0, HAlign.Left, True)

        SetColumn("LetterName", "Name", BaseGridControl.ColumnType.Text, 550)
        SetColumn("DPSCode", "Document Type", BaseGridControl.ColumnType.Text, 120)
        SetColumn("Owner", "Owner", BaseGridControl.ColumnType.Text, 60)
        SetColumn("Private", "Private", BaseGridControl.ColumnType.Text, 50)
        SetColumn("LastModifiedDate", "Modified", BaseGridControl.ColumnType.Date, 70)
        SetColumn("CreatedDate", "Created", BaseGridControl.ColumnType.Date, 70)
        SetColumn("LetterFileName", "Filename", BaseGridControl.ColumnType.Text, 0, HAlign.Left, True)
        SetColumn("Template", "Template", BaseGridControl.ColumnType.Text, 0, HAlign.Left, True)
    End Sub

    Private Sub LettersForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        'While the editor is open, the user is asked to save changes before the form closes.
        Dim letterID As Integer
        ' Editor view is recognized by the window title, which SetTitle trims, so the 'Results
        ' Editor ' passed by AddLetter still matches. With no active row the letter ID stays 0,
        ' and CloseTheEditor then closes on Yes without saving.
        If Text = "Results Editor" Then

            If BaseGridView.ActiveRow IsNot Nothing Then

                With BaseGridView.ActiveRow
                    letterID = CInt(.Cells("LetterID").Value)
                End With

            End If

            If Not CloseTheEditor(letterID) Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the title from TableNumber, hides the editor and its toolbar and fills the grid. It
    ''' then sets the vendor tools and resets the Merge &amp; EMail Selected caption.
    ''' </summary>
    Private Sub LettersForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetTitle()

        PinEditWinFormControl1.Hide()

        EditorToolbar.Visible = False
        LoadGrid()

        ' The vendor buttons appear only for isBRINOZO with the activity services table.
        If isBRINOZO And TableNumber = G_con_intTableActivityServices Then
            UltraToolbarsManager1.Tools("MergeEMail3").SharedProps.Visible = True
            ' && shows a single ampersand in the caption, because a single & would mark a
            ' mnemonic.
            DirectCast(UltraToolbarsManager1.Tools("MergeEMail3").SharedProps, ToolPropsBase).Caption = "Merge && EMail Current Vendor"
            UltraToolbarsManager1.Tools("MergeEmailSelectedVendors").SharedProps.Visible = True
        Else
            UltraToolbarsManager1.Tools("MergeEMail3").SharedProps.Visible = False
            UltraToolbarsManager1.Tools("MergeEmailSelectedVendors").SharedProps.Visible = False
        End If

        SetEmailSelectedCaption()
    End Sub

    ''' <summary>
    ''' Loads a stored letter by ID through GetDocumentText and the HTML overload below.
    ''' </summary>
    Private Function LoadEditor(letterID As Integer) As Boolean
        Return LoadEditor(GetDocumentText(letterID))
    End Function

    ''' <summary>
    ''' Puts documentText into the editor as the body of a complete HTML page whose style gives a
    ''' 2.5 cm margin and an Arial or Verdana font; {0} is the body and {1} the style. It first
    ''' waits for Ready, and Application.DoEvents processes other events and clicks during that
    ''' wait, so handlers can run re-entrantly. Any exception returns False, and AddLetter,
    ''' EditLetter and the merge tools then skip switching the view.
    ''' </summary>
    Private Function LoadEditor(documentText As String) As Boolean
        Try
            While Not _isReady
                'This loop just waits for the editor to be ready
                Application.DoEvents()
            End While

            PinEditWinFormControl1.TextMode = pinEditWinFormControl.enTextMode.HTML
            PinEditWinFormControl1.Text = String.Format("<HTML><HEAD><STYLE TYPE='TEXT/CSS'>{1}</STYLE></HEAD><BODY>{0}</BODY></HTML>", documentText, "BODY {MARGIN: 2.5CM; FONT-FAMILY: ARIAL, VERDANA;}")
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebinds the grid and enables Edit, Delete, Maintain, Merge Open and Merge Print only when at
    ''' least one letter is listed. Add is not touched.
    ''' </summary>
    Private Sub LoadGrid()
        BindGrid()

        If BindingSource1.Count = 0 Then
            EditLetterButton.SharedProps.Enabled = False
            DeleteLetterButton.SharedProps.Enabled = False
            MaintainLetterButton.SharedProps.Enabled = False
            MergeOpenButton.SharedProps.Enabled = False
            MergePrintButton.SharedProps.Enabled = False
        Else
            EditLetterButton.SharedProps.Enabled = True
            DeleteLetterButton.SharedProps.Enabled = True
            MaintainLetterButton.SharedProps.Enabled = True
            MergeOpenButton.SharedProps.Enabled = True
            MergePrintButton.SharedProps.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the grid's DataTable with nine untyped columns in display order and fills it from
    ''' SWLetters for this table, ordered by name. Only letters created after a fixed cutoff date
    ''' are listed.
    ''' </summary>
    Private Function LoadLettersGrid() As DataSet
        Dim sb As New System.Text.StringBuilder
        Dim ar As New CommonDBLayer.Arrayset
        Dim ds As New DataSet

        ds.Tables.Add()
        Dim dt As DataTable = ds.Tables(0)

        dt.Columns.Add("LetterID")
        dt.Columns.Add("LetterName")
        dt.Columns.Add("DPSCode")
        dt.Columns.Add("Owner")
        dt.Columns.Add("Private")
        dt.Columns.Add("LastModifiedDate")
        dt.Columns.Add("CreatedDate")
        dt.Columns.Add("LetterFileName")
        dt.Columns.Add("Template")

        sb.AppendFormat("SELECT LetterID, LetterName, LastModifiedDate, DPSCode, Owner, Private, CreatedDate, LetterFileName, Template " &
                         "FROM SWLetters WHERE Tab_LinkID = {0}", TableNumber)
        ' Unless the user's security allows overriding the private flag, only the user's own
        ' letters and those with Private = 0 are listed. The user ID is escaped by
        ' ApostropheConvert for the quoted literal.
        If Not Program.Security.OverridePrivateFlag Then sb.AppendFormat(" AND (Owner = '{0}' OR Private = 0)", ApostropheConvert(Program.Security.ProperUserID))

        sb.AppendFormat(" AND CreatedDate > {0}", SQLDate(Program.Sys.DB_Type, "07/01/2010", Nothing))

        sb.Append(" ORDER BY LetterName")

        If Program.CommonDB.OpenArraySet(sb.ToString, ar) Then
            If Not ar.IsEmptySet Then
                Do Until ar.EOF
                    ' Values are read by name in the DataTable's column order, which differs from
                    ' the SELECT order.
                    Dim row() As String = {ar.Fields("LetterID").Value, ar.Fields("LetterName").Value, ar.Fields("DPSCode").Value, ar.Fields("Owner").Value, ar.Fields("Private").Value, ar.Fields("LastModifiedDate").Value, ar.Fields("CreatedDate").Value, ar.Fields("LetterFileName").Value, ar.Fields("Template").Value}
                    ds.Tables(0).Rows.Add(row)
                    ar.MoveNext()
                Loop
            End If
        End If

        ar.CloseArraySet()

        Return ds
    End Function

    ''' <summary>
    ''' Opens LetterPropertiesForm for an existing letter. The grid is reloaded when the dialog
    ''' closes with any result other than None, so changed names or types show at once.
    ''' </summary>
    Private Function MaintainLetterProperties(Optional letterID As Integer = 0) As Boolean
        Dim OK As Boolean = False

        Using form As New LetterPropertiesForm
            With form
                .LetterID = letterID
                .TableNumber = TableNumber
                .ShowDialog(Me)
                OK = (.DialogResult <> Windows.Forms.DialogResult.None)
            End With
        End Using

        If OK Then LoadGrid()

        Return OK
    End Function

    ''' <summary>
    ''' Formats a record ID for a WHERE clause. A FieldName of CODE always gets the SQLString form.
    ''' Otherwise an ID that parses as a Long is written in invariant digits, so '00042' becomes 42
    ''' and '-7' stays -7, and anything else, such as 'AB12', gets the SQLString form.
    ''' </summary>
    Private Function RecordIDValue(id As String) As String
        If _fieldName.ToUpper() = "CODE" Then Return SQLString(id)
        Dim numericID As Long
        If Long.TryParse(id, numericID) Then Return numericID.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Return SQLString(id)
    End Function

    ''' <summary>
    ''' Fills the field markers of a letter for one record ID and returns the result. A first pass
    ''' reads each column marker, finds its row in ars and builds the select list colF, noting in
    ''' linkedFound whether each marker was found. One query for the record then runs, and a second
    ''' pass writes its columns into the markers and computed values into the rest. When
    ''' fnDMATesting is False, a runtime error shows a message and returns Nothing, which the
    ''' callers' &lt;&gt; "" tests treat as empty.
    ''' </summary>
    Private Function MergeLetter(ByRef ars As CommonDBLayer.Arrayset, id As String, documentText As String, flags As String) As String
        'If the letter has no linked fields, the document text is returned as it is.
        Dim strWhere As String = ""
        Dim str1 As String = ""
        Dim wclsSelect As New ValvoTo.clsSelect
        Dim str2 As String = ""
        Dim colFs As New Collection
        Dim colF As New Collection
        Dim ar As New CommonDBLayer.Arrayset
        Dim intCurrentItem As Integer = 0
        Dim intBMK As Integer = 0
        Dim intTabLinkID As Integer = 0
        Dim intColID As Integer = 0
        Dim intParentTab_LinkID As Integer = 0
        Dim intParentCol_ID As Integer = 0
        Dim strVals As String = ""
        Dim intPos As Integer = 0
        Dim intEnd As Integer = 0
        Dim intFieldPos As Integer = 0
        Dim arsParent As New CommonDBLayer.Arrayset
        Dim strSQLWhere As String = ""
        Dim isMoveTextDataField As Boolean = False
        Dim linkedFound As New System.Collections.Generic.List(Of Boolean)
        Dim intLinkedItem As Integer = 0

        Dim doc As New Document

        On Error GoTo ehError
        doc.Text = documentText
        isMoveTextDataField = False

        ' FieldNext(0) gives the first marker and FieldNext(previous) gives the next one; 0 ends
        ' the walk.
        intBMK = doc.FieldNext(0)

        Do While intBMK <> 0
            doc.FieldCurrent = intBMK
            strVals = doc.FieldData(intBMK)
            ' Val reads the leading number, so a column key such as '5|12|0|0' gives 5 and is
            ' parsed here. A computed ID such as 'SHORTDT' gives 0 and is left for the second
            ' pass.
            If Val(strVals) > 0 Then
                'Format is Tab_LinkID | Col_ID | Parent_Tab_LinkID | Parent_Col_ID.
                'The parent link ID and parent column ID may be zeros if none are needed.
                intPos = 1
                ' Parsing '5|12|0|0': the first '|' is at 2, so Mid(1, 1) gives table 5. The
                ' search from 3 finds 5, so Mid(3, 2) gives column 12; the search from 6 finds 7,
                ' so Mid(6, 1) gives parent table 0, and the rest from 8 gives parent column 0. A
                ' key without '|' makes the length negative, which raises an error handled at
                ' ehError.
                intEnd = InStr(strVals, "|", CompareMethod.Binary)
                intTabLinkID = CInt(Mid(strVals, intPos, intEnd - 1))

                ' For a DPS letter, contact or contact-associate references are rewritten to the
                ' form's own table when that table is neither activities nor payments. For
                ' example, in the associates table a contacts reference becomes the associates
                ' table. The same rewrite is applied to the parent table below.
                If InStr(flags, "DPS", CompareMethod.Binary) > 0 Then
                    If (intTabLinkID = G_con_intTableContacts OrElse intTabLinkID = G_con_intTableContactAssociates) AndAlso intTabLinkID <> TableNumber AndAlso TableNumber <> G_con_intTableActivities AndAlso TableNumber <> G_con_intTablePayments Then
                        intTabLinkID = TableNumber
                    End If
                End If

                intPos = intEnd + 1
                intEnd = InStr(intPos, strVals, "|", CompareMethod.Binary)
                intColID = CInt(Mid(strVals, intPos, intEnd - intPos))
                intPos = intEnd + 1
                intEnd = InStr(intPos, strVals, "|", CompareMethod.Binary)
                intParentTab_LinkID = CInt(Mid(strVals, intPos, intEnd - intPos))

                If InStr(flags, "DPS", CompareMethod.Binary) > 0 Then
                    If (intParentTab_LinkID = G_con_intTableContacts OrElse intParentTab_LinkID = G_con_intTableContactAssociates) AndAlso intParentTab_LinkID <> TableNumber AndAlso TableNumber <> G_con_intTableActivities AndAlso TableNumber <> G_con_intTablePayments Then
                        intParentTab_LinkID = TableNumber
                    End If
                End If

                intPos = intEnd + 1

                intParentCol_ID = CInt(Mid(strVals, intPos))

                intFieldPos = GetFieldID(ars, intTabLinkID, intColID, intParentTab_LinkID, intParentCol_ID)
                ' Holds one entry per column marker, in document order. The second pass uses it to
                ' tell found markers, which take a result column, from unfound ones, which are
                ' blanked.
                linkedFound.Add(Not intFieldPos < 0)
                If Not intFieldPos < 0 Then
                    ars.AbsolutePosition = intFieldPos
                    wclsSelect = New ValvoTo.clsSelect
                    ' FieldID is 1-based, one more than the row position in ars.
                    wclsSelect.FieldID = ars.AbsolutePosition + 1
                    wclsSelect.Title = ars.Fields("FieldDesc").Value
                    wclsSelect.FieldName = ars.Fields("FieldDesc").Value
                    wclsSelect.FieldType = ars.Fields("FieldType").Value
                    wclsSelect.FieldOrder = 0                           'asc

                    'Multi value fields are not concatenated into a single record, so a distinct select is not used when the letter holds one.
                    If ars.Fields("FieldType").Value = "M" Then
                        isMoveTextDataField = True
                    End If
                    colF.Add(wclsSelect)
                End If
            End If

            intBMK = doc.FieldNext(intBMK)
        Loop

        ' The table name comes from the reference database (RefCommonDB), while the merge query
        ' itself runs on CommonDB. If the table number has no row there, no marker is filled.
        str2 = "SELECT TableName " &
                "FROM RefParent " &
                "WHERE Tab_LinkID = " & TableNumber
        If Program.RefCommonDB.OpenArraySet(str2, arsParent) Then
            If Not arsParent.IsEmptySet Then
                ' str1 is always empty at this point, so it always receives the upper-cased,
                ' wrapped table name.
                If Len(Trim(str1)) = 0 Then str1 = WrapField(UCase(arsParent.Fields("TableName").Value), Program.Sys.DB_Type, False)
                ' With TableName 'Results_Contacts', FieldName 'ContactID' and id '42', this gives
                ' ' (Results_Contacts.ContactID = 42) '. The same text is passed to GetData for
                ' computed fields.
                strWhere = String.Format(" ({0}.{1} = {2}) ", TableName, FieldName, RecordIDValue(id))
                strSQLWhere = strWhere

                ' BuildSQLString turns colF, the whole field set as a collection, the table and
                ' the WHERE clause into one SELECT.
                str2 = CommonQuery.BuildSQLString(Program.Sys.DB_Type,
                                                    Program.RefCommonDB,
                                                    TableNumber,
                                                    colF,
                                                    colFs,
                                                    ConvertArraysetToCollection(ars),
                                                    "",
                                                    str1,
                                                    strSQLWhere,
                                                    False,
                                                    "",
                                                    True)

                ' DISTINCT is added by dropping the first six characters, the word SELECT, and
                ' prefixing 'SELECT DISTINCT ', so 'SELECT A FROM T' becomes 'SELECT DISTINCT  A
                ' FROM T'. It is left out only on SQL Server when the letter has a multi-value
                ' field.
                If Program.Sys.DB_Type <> ResultsSystem.DB_TYPE_TYPE.DBSqlServer OrElse Not isMoveTextDataField Then
                    str2 = "SELECT DISTINCT " & Mid$(str2, 7)
                End If

                If Program.CommonDB.OpenArraySet(str2, ar) Then
                    If Not ar.IsEmptySet Then
                        ' Computed fields are looked up once per merge, not once per marker.
                        Dim colMergeFields As Collection = GetCustomMergeFields(TableNumber)
                        ar.MoveFirst()
                        Do Until ar.EOF
                            intCurrentItem = 1
                            intLinkedItem = 0
                            ' The inner walk restarts from FieldNext(0) after each assignment
                            ' instead of continuing from the current marker, so it ends only when
                            ' FieldNext(0) returns 0.
                            intBMK = doc.FieldNext(0)
                            Do While intBMK <> 0
                                doc.FieldCurrent = intBMK
                                If Val(doc.FieldData(intBMK)) > 0 Then
                                    ' Markers beyond the number of result columns are blanked. For
                                    ' markers a, b and c where b was not found, a gets column 1, b
                                    ' is blanked and c gets column 2.
                                    If intLinkedItem < linkedFound.Count AndAlso linkedFound(intLinkedItem) AndAlso intCurrentItem <= ar.Fields.Count Then
                                        ' Query columns are handed out by position: the first
                                        ' linked field found in the merge-field list gets column 1,
                                        ' the next column 2, and so on. The select list built from
                                        ' colF must keep document order.
                                        doc.FieldText = ar.Fields(intCurrentItem).Value
                                        intCurrentItem = intCurrentItem + 1
                                    Else
                                        doc.FieldText = ""
                                    End If
                                    intLinkedItem = intLinkedItem + 1
                                Else
                                    strVals = doc.FieldData(intBMK)
                                    ' Non-column markers get their computed value, using the same
                                    ' WHERE clause as the merge query.
                                    doc.FieldText = GetCustomMergeFieldsData(TableNumber, colMergeFields, strVals, strWhere)
                                End If

                                intBMK = doc.FieldNext(0)
                            Loop

                            ar.MoveNext()
                        Loop
                    End If
                End If
            End If
        End If

        ' If the query returns no rows, no marker is filled.
        MergeLetter = doc.Text

        Exit Function

ehError:
        ' Outside testing, the function ends here with no return value set, so the result is
        ' Nothing. Under fnDMATesting, Stop breaks into the debugger and Resume retries the
        ' failing statement.
        MsgBox("Error in Merge Letter: " & Err.Description)
        If fnDMATesting() Then
            Stop
            Resume
        End If

    End Function

    Private Sub MergePrintLetter(letterID As Integer, subject As String, flags As String)
        'Merges every selected ID into one document with page breaks and prints it; an activity is added for each merge.
        Try
            ' The letter is read once, and the merge fields are loaded once for all IDs. A merge
            ' that comes back empty is skipped with no page break and no activity. Errors show
            ' their message and are rethrown to the toolbar handler.
            Dim documentText As String = GetDocumentText(letterID)
            Dim isFirstTime As Boolean = True
            Dim activityType As String = ""
            Dim contactCategoryCode As String = ""
            Dim OK2Merge As Boolean = True
            Dim copyLetterToActivity As Boolean = False
            Dim docids As String = ""

            Dim ars As New CommonDBLayer.Arrayset
            ' With IDs empty the upper bound is -1, so nothing is merged, the final condition is
            ' False and nothing prints.
            Dim iLoop As Integer = UBound(Me.IDs, 1)

            Call LoadMergeFields(Me.TableNumber, ars)

            For i As Integer = 0 To iLoop
                Dim id As String = Me.IDs(i)

                Dim mergedLetter As String = MergeLetter(ars, id, documentText, flags)
                If mergedLetter <> "" Then
                    docids += mergedLetter
                    ' A page-break paragraph follows every letter except the one at the last
                    ' index, so three IDs give letter, break, letter, break, letter.
                    If i < iLoop Then
                        docids += "<P STYLE=""PAGE-BREAK-BEFORE: ALWAYS;"">&nbsp;</P>"
                    End If

                    'Only the first merge prompts for the activity type and category; the selections are reused for the remaining merges.
                    If isFirstTime OrElse OK2Merge Then
                        Dim sbHtml As New StringBuilder(mergedLetter)
                        ' Line breaks and rules are swapped for placeholders in both letter cases
                        ' and both void forms, so they survive the trip through the editor's text
                        ' mode.
                        sbHtml.Replace("<br>", "~br~")
                        sbHtml.Replace("<br />", "~br~")
                        sbHtml.Replace("<hr>", "~hr~")
                        sbHtml.Replace("<hr />", "~hr~")
                        sbHtml.Replace("<BR>", "~br~")
                        sbHtml.Replace("<BR />", "~br~")
                        sbHtml.Replace("<HR>", "~hr~")
                        sbHtml.Replace("<HR />", "~hr~")

                        'Load editor for merge of letter
                        LoadEditor(sbHtml.ToString)
                        ' The editor works as an HTML-to-text converter here: the marked HTML is
                        ' loaded, TextMode is switched to TEXT and Text is read back. The
                        ' placeholders then become one newline for a break and two for a rule.
                        PinEditWinFormControl1.TextMode = pinEditWinFormControl.enTextMode.TEXT
                        sbHtml.Clear()
                        sbHtml.Append(PinEditWinFormControl1.Text)
                        sbHtml.Replace("~br~", System.Environment.NewLine)
                        sbHtml.Replace("~hr~", System.Environment.NewLine & System.Environment.NewLine)
                        If isFirstTime Then
                            ' sendEMail False with sendToPrinter True makes AddActivity take its
                            ' letter-out branch.
                            OK2Merge = AddActivity(letterID, id, subject, sbHtml.ToString.Trim, copyLetterToActivity, activityType, contactCategoryCode, False, True, isFirstTime)
                            isFirstTime = False
                        Else
                            AddActivity(letterID, id, subject, sbHtml.ToString.Trim, copyLetterToActivity, activityType, contactCategoryCode, False, True, isFirstTime)
                        End If
                    End If
                End If
            Next

            ' A single ID prints at once. With several, the count is confirmed first; for example,
            ' three IDs give iLoop 2 and the prompt 'You have selected 3 documents'. The combined
            ' text replaces the editor content before printing.
            If iLoop = 0 OrElse (iLoop > 0 AndAlso MsgBox(String.Format("You have selected {0} documents to print. Are you sure you want to continue?", iLoop + 1), MsgBoxStyle.YesNo, "Print Documents") = MsgBoxResult.Yes) Then
                LoadEditor(docids)
                PinEditWinFormControl1.EditPrint()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Any edit marks the letter as unsaved for CloseTheEditor.
    ''' </summary>
    Private Sub PinEditWinFormControl_ChangedEventHandler(sender As Object) Handles PinEditWinFormControl1.Changed
        _changed = True
    End Sub

    ''' <summary>
    ''' Handles the editor's custom toolbar keys by inserting a merge field as an HTML button. VALUE
    ''' holds the label the author sees, TITLE holds a space and the action string, and NAME holds a
    ''' new GUID, so every inserted field is a distinct element. For example, INSERTLONGDT inserts a
    ''' button labelled '{Long Date}' with title ' SW*LONGDT*'. INSERTFIELDS takes both parts from
    ''' MergeFieldsForm and inserts nothing unless that form closes with OK.
    ''' </summary>
    Private Sub PinEditWinFormControl_CustomAction(sender As Object, key As String) Handles PinEditWinFormControl1.CustomAction
        Dim buttonLabel As String = ""
        Dim buttonAction As String = ""
        Dim buttonValue As String

        Select Case key
            Case "INSERTFIELDS"
                Using mf As New MergeFieldsForm
                    With mf
                        .TableNumber = Me.TableNumber
                        .ShowDialog(Me)
                        If .DialogResult <> Windows.Forms.DialogResult.OK Then Exit Sub
                        buttonAction = .FieldValue
                        buttonLabel = "{" & .FieldName & "}"
                    End With
                End Using

            Case "INSERTSHORTDT"
                buttonLabel = "{Short Date}"
                buttonAction = "SW*SHORTDT*"
            Case "INSERTLONGDT"
                buttonLabel = "{Long Date}"
                buttonAction = "SW*LONGDT*"
            Case "INSERTBLOCK2"
                buttonLabel = "{Name and Address Block}"
                buttonAction = "SW*BLOCK2*"
            Case "INSERTBLOCK1"
                buttonLabel = "{Name, Title, Company and Address Block}"
                buttonAction = "SW*BLOCK1*"
            Case "INSERTDUEBYLONGDT"
                buttonLabel = "{Due by Long Date}"
                buttonAction = "SW*DUEBYLONGDT*"
            Case "INSERTEXPIRYLONGDT"
                buttonLabel = "{Expiry Long Date}"
                buttonAction = "SW*EXPIRYLONGDT*"
            Case "INSERTPROJECTPO"
                buttonLabel = "{Project Purchase Order}"
                buttonAction = "SW*PROJECTPO*"
        End Select

        'Update the HTML editor
        buttonValue = "<INPUT TYPE='BUTTON' VALUE='" & buttonLabel & "' TITLE=' " & buttonAction & "' NAME='" & System.Guid.NewGuid.ToString & "'>"
        Call PinEditWinFormControl1.EditInsertHtml(buttonValue)
    End Sub

    ''' <summary>
    ''' Lets LoadEditor's wait loop finish.
    ''' </summary>
    Private Sub PinEditWinFormControl_Ready(sender As Object) Handles PinEditWinFormControl1.Ready
        _isReady = True
    End Sub

    ''' <summary>
    ''' Styles one column of band 0 and does nothing if the key is missing. Every column is
    ''' read-only and has no filtering, grouping or column-chooser entry, and the header text is
    ''' trimmed. A width of -1 keeps the automatic width, except that Date, Time, Image and CheckBox
    ''' columns then get 120, 86, 40 and 40.
    ''' </summary>
    Private Sub SetColumn(columnKey As String, headerText As String, columnType As BaseGridControl.ColumnType, width As Integer, Optional textHAlign As Infragistics.Win.HAlign = Nothing, Optional hide As Boolean = False)

        Dim command = BaseGridView.DisplayLayout.Bands(0).Columns(columnKey)

        If command IsNot Nothing Then

            With command

                .AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
                .AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
                .AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.Default
                .CellActivation = Activation.NoEdit
                .CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
                .ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
                .FilterClearButtonVisible = Infragistics.Win.DefaultableBoolean.False
                .Header.Caption = headerText.Trim
                .Header.Fixed = False
                .Hidden = hide
                .Tag = IIf(_primaryIDName = .Key, .Key, "")
                .VertScrollBar = False
                'The width sent in should be -1 if it's to be dynamic, if not -1, set its width.
                If width <> -1 Then .Width = width

                Select Case columnType
                    Case BaseGridControl.ColumnType.Text
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Default
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                    Case BaseGridControl.ColumnType.NumericText
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.IntegerNonNegative
                        .Format = "F"
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    Case BaseGridControl.ColumnType.Currency
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Double
                        .Format = "C2"
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    Case BaseGridControl.ColumnType.Decimal
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Decimal
                        .Format = "0.00"
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    Case BaseGridControl.ColumnType.Date
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Date
                        .Format = DateFormat
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                        If width = -1 Then .Width = 120
                    Case BaseGridControl.ColumnType.Time
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Time
                        .Format = "hh:mm tt"
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                        If width = -1 Then .Width = 86
                    Case BaseGridControl.ColumnType.DateTime
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                        .Format = DateFormat & " hh:mm tt"
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    Case BaseGridControl.ColumnType.Image
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                        If width = -1 Then .Width = 40
                    Case BaseGridControl.ColumnType.CheckBox
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                        .AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
                        .FilterOperatorLocation = Infragistics.Win.UltraWinGrid.FilterOperatorLocation.WithOperand
                        If width = -1 Then .Width = 40
                End Select

                ' Nothing for an enum is its zero value, so the alignment set by the column type
                ' above is replaced only when a non-zero HAlign is passed.
                If textHAlign <> Nothing Then .CellAppearance.TextHAlign = textHAlign

            End With

        End If

    End Sub

    ''' <summary>
    ''' InitializeGrid passes the current value back in, so the name stays LetterID unless it is
    ''' changed elsewhere.
    ''' </summary>
    Private Sub SetPrimaryIDName(primaryIDName As String)
        _primaryIDName = primaryIDName
    End Sub

    ''' <summary>
    ''' A non-blank title is trimmed and used as given. Otherwise the title follows TableNumber (1,
    ''' 18 or the contacts table), and any other table keeps its current title.
    ''' </summary>
    Private Sub SetTitle(Optional title As String = "")
        If title.Trim <> "" Then
            Me.Text = title.Trim
        Else
            Select Case TableNumber
                Case (1)
                    Me.Text = "Letters for Activities"
                Case (18)
                    Me.Text = "Letters for Payments"
                Case (G_con_intTableContacts)
                    Me.Text = "Letters for Contacts"
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Dispatches every toolbar tool. The active row's ID, name and DPSCode are read first. With no
    ''' active row they stay 0 and empty, and most tools then do nothing because they require a
    ''' non-zero ID.
    ''' </summary>
    Private Sub UltraToolbarsManager_ToolClick(sender As Object, e As ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick

        Dim letterID As Integer = 0
        Dim letterSubject As String = ""
        Dim flags As String = ""
        Dim sendFlag As String = ""
        Dim bodyFormat As String

        If BaseGridView.ActiveRow IsNot Nothing Then
            With BaseGridView.ActiveRow
                letterID = CInt(.Cells("LetterID").Value)
                letterSubject = .Cells("LetterName").Value.ToString
                flags = .Cells("DPSCode").Value.ToString
            End With
        End If

        Select Case e.Tool.Key
            Case "AddLetter"
                letterID = 0
                ' After the properties dialog creates the letter, the grid is reloaded and the new
                ' row is activated by matching its first cell, LetterID, so Save and Close later
                ' act on the new letter. The empty document is then opened in editor view with
                ' Save shown and Print hidden.
                If AddLetterProperties(letterID) Then
                    LoadGrid()
                    Dim row As UltraGridRow
                    For Each row In BaseGridView.Rows
                        If row.Cells(0).Value = letterID Then
                            BaseGridView.ActiveRow = row
                            Exit For
                        End If
                    Next
                    If LoadEditor(letterID) Then
                        _changed = False
                        SetTitle("Results Editor " & IIf(fnDMATesting(), " - " & CStr(letterID), ""))

                        PinEditWinFormControl1.Show()
                        EditorToolbar.Visible = True
                        PrintLetterButton.InstanceProps.Visible = Infragistics.Win.DefaultableBoolean.False
                        SaveLetterButton.InstanceProps.Visible = Infragistics.Win.DefaultableBoolean.True
                        BaseGridView.Hide()
                        LettersToolbar.Visible = False
                        MergeToolbar.Visible = False
                    End If
                End If
            Case "CloseEditor"
                ' The active row is still the letter being edited, because the grid is only hidden
                ' while the editor is shown.
                CloseTheEditor(letterID)
            Case "DeleteLetter"
                If letterID <> 0 Then
                    Dim Result As MsgBoxResult = MsgBoxResult.No
                    ' DefaultButton2 makes No the default answer, and anything other than Yes
                    ' leaves the letter in place.
                    Dim Style As MsgBoxStyle = MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2
                    Result = MsgBox("Are you sure you want to delete this document?", Style, "Delete Confirmation")
                    If Result <> MsgBoxResult.Yes Then Exit Sub
                    If DeleteLetter(letterID) Then
                        LoadGrid()
                    Else
                        MsgBox("Unable to delete the document.", MsgBoxStyle.Exclamation, "Delete Failed")
                        Exit Sub
                    End If
                End If

            Case "EditLetter"
                If letterID <> 0 Then
                    If LoadEditor(letterID) Then
                        _changed = False
                        SetTitle("Results Editor" & IIf(fnDMATesting(), " - " & CStr(letterID), ""))
                        PinEditWinFormControl1.Show()
                        EditorToolbar.Visible = True
                        PrintLetterButton.InstanceProps.Visible = Infragistics.Win.DefaultableBoolean.False
                        SaveLetterButton.InstanceProps.Visible = Infragistics.Win.DefaultableBoolean.True
                        BaseGridView.Hide()
                        LettersToolbar.Visible = False
                        MergeToolbar.Visible = False
                    End If
                End If

            Case "MaintainLetter"
                If letterID <> 0 Then
                    MaintainLetterProperties(letterID)
                End If

            ' All four keys restore the grid view first, then merge the letter with one record:
            ' the global current ID, or IDs(0) when PreviewNewScreens is 'Y'. MergeOpen shows the
            ' result in editor view with Print and without Save; every other key in this group
            ' sends it by email.
            Case "MergeOpen", "MergeMail", "MergeEMail2", "MergeEMail3"
                If letterID <> 0 Then
                    SetTitle()
                    PinEditWinFormControl1.Hide()
                    EditorToolbar.Visible = False
                    BaseGridView.Show()
                    LettersToolbar.Visible = True
                    MergeToolbar.Visible = True

                    Dim ars As New CommonDBLayer.Arrayset
                    LoadMergeFields(TableNumber, ars, True, Nothing)
                    Dim documentText As String = GetDocumentText(letterID)

                    ' The merge runs only when IDs holds at least one element, even when the
                    ' global current ID is the one used.
                    If UBound(Me.IDs, 1) <> -1 Then
                        Dim id As String = QBIGlobals.g_strCurrentID
                        If Program.Sys.Configuration.PreviewNewScreens = "Y" Then id = Me.IDs(0)

                        Dim mergedLetter As String = MergeLetter(ars, id, documentText, flags)

                        If mergedLetter <> "" Then
                            If LoadEditor(mergedLetter) Then
                                If e.Tool.Key = "MergeOpen" Then
                                    SetTitle("Results Editor")
                                    PinEditWinFormControl1.Show()

                                    EditorToolbar.Visible = True
                                    PrintLetterButton.InstanceProps.Visible = Infragistics.Win.DefaultableBoolean.True
                                    SaveLetterButton.InstanceProps.Visible = Infragistics.Win.DefaultableBoolean.False
                                    BaseGridView.Hide()
                                    LettersToolbar.Visible = False
                                    MergeToolbar.Visible = False
                                Else
                                    Dim strToEmail As String
                                    Dim documentSubjectName As String = GetDocumentField(letterID, "LetterName")
                                    Dim contactID As Integer
                                    Dim strSQL2 As String
                                    Dim arsAssociateID As CommonDBLayer.Arrayset = Nothing

                                    strToEmail = ""
                                    ' For tables other than contacts, the recipient's contact ID
                                    ' is read from the record, with VendorID in its place for
                                    ' MergeEMail3. Activities and projects also fetch an
                                    ' AssociateID, whose email is placed ahead of the contact's
                                    ' unless the vendor tool was used. For contacts, the ID itself
                                    ' is the contact ID.
                                    If _tableName.ToUpper() <> "RESULTS_CONTACTS" Then
                                        strSQL2 = "Select ContactID FROM " & _tableName & " WHERE " & _fieldName & " = "
                                        strSQL2 = strSQL2 & RecordIDValue(id)
                                        ' For activities, the query also returns Description and
                                        ' NotifyOfService, which are used for the subject and the
                                        ' send flag below.
                                        If _tableName.ToUpper() = "RESULTS_ACTIVITIES" Then strSQL2 = Replace(strSQL2, " FROM", ", AssociateID, Description, NotifyOfService FROM")
                                        If e.Tool.Key = "MergeEMail3" Then strSQL2 = Replace(strSQL2, "Select ContactID", "Select VendorID as ContactID")
                                        If _tableName.ToUpper() = "RESULTS_PROJECTS" Then strSQL2 = Replace(strSQL2, " FROM", ", AssociateID FROM")
                                        Call Program.CommonDB.OpenArraySet(strSQL2, arsAssociateID)
                                        contactID = arsAssociateID.Fields("ContactID").value
                                        If _tableName.ToUpper() = "RESULTS_ACTIVITIES" And isBRINOZO Then
                                            ' Line breaks in the description become spaces so the
                                            ' subject stays on one line, and the whole subject is
                                            ' cut to 254 characters.
                                            Dim str100 As String = arsAssociateID.Fields("Description").value
                                            str100 = Replace(str100, Chr(13), " ")
                                            str100 = Replace(str100, Chr(10), " ")
                                            'The subject is ID-[current ID]- date-document name-activity description
                                            documentSubjectName = Strings.Left(contactID & "-[" & QBIGlobals.g_strCurrentID & "]- " & Format(Now, "MMMM/dd/yyyy") & "-" & documentSubjectName & "-" & str100, 254)
                                        End If
                                        If _tableName.ToUpper() = "RESULTS_ACTIVITIES" And e.Tool.Key <> "MergeEMail3" Then
                                            sendFlag = NullB(arsAssociateID.Fields("NotifyOfService").value)
                                        End If

                                        If (_tableName.ToUpper() = "RESULTS_ACTIVITIES" Or _tableName.ToUpper() = "RESULTS_PROJECTS") And e.Tool.Key <> "MergeEMail3" Then
                                            Dim lngAssociateID As Integer = arsAssociateID.Fields("AssociateID").value
                                            strToEmail = GetAssociateEmail(lngAssociateID, True, "", Nothing)
                                        End If

                                    Else
                                        contactID = CInt(id)
                                    End If

                                    ' Recipients are joined with '; ', with the associate's
                                    ' address first when there is one.
                                    strToEmail = IIf(Len(Trim(strToEmail)) > 0, strToEmail & "; ", "") & GetContactEmail(contactID, True)
                                    bodyFormat = "HTML"
                                    ' The letter is sent as plain text when UseOutLook is 'N' or
                                    ' EmailMergeAsPlainYN is 'Y'. Because the editor still holds
                                    ' the merged letter, switching its TextMode yields the text
                                    ' form.
                                    If Program.Sys.Configuration.UseOutLook.ToUpper() = "N" Or Program.Sys.Configuration.EmailMergeAsPlainYN = "Y" Then
                                        PinEditWinFormControl1.TextMode = pinEditWinFormControl.enTextMode.TEXT
                                        Call QBIMain.MyDoEvents()
                                        mergedLetter = PinEditWinFormControl1.Text
                                        bodyFormat = "PLAIN"
                                    End If

                                    Call MAPIHelper.MasterSendEMail(strToEmail, documentSubjectName, mergedLetter, CStr(contactID), "", sendFlag, "", False, bodyFormat, "", Nothing)

                                End If
                            End If
                        Else
                            MsgBox("The file you have selected to merge with is empty. Please modify the file or select another.", MsgBoxStyle.OkOnly, "Empty File")
                        End If
                    End If
                End If

            ' Merges the letter for every ID and prints the results together through
            ' MergePrintLetter.
            Case "MergePrint"
                If letterID <> 0 Then
                    MergePrintLetter(letterID, letterSubject, flags)
                End If

            Case "MergeEmailSelected", "MergeEmailSelectedVendors"
                If letterID <> 0 Then
                    MergeEMailLetter(letterID, flags, e.Tool.Key)
                End If

            ' MergeEmail has no action here.
            Case "MergeEmail"

            Case "PrintLetter"
                ' Printing from the merged view merges the stored letter again for every ID in
                ' IDs, rather than printing the text in the editor, and then returns to the grid
                ' view.
                If letterID <> 0 Then
                    MergePrintLetter(letterID, letterSubject, flags)
                    SetTitle()
                    PinEditWinFormControl1.Hide()
                    EditorToolbar.Visible = False
                    BaseGridView.Show()
                    LettersToolbar.Visible = True
                    MergeToolbar.Visible = True
                End If

            Case "SaveLetter"
                If letterID <> 0 Then
                    ' On a failed save, _changed stays True, so closing still prompts.
                    SaveLetter(letterID, PinEditWinFormControl1.Text)
                End If

            ' Closing goes through FormClosing, which prompts to save while the editor is shown.
            Case "Exit"
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Returns False when the user cancels or the save fails, leaving the editor open. Yes saves
    ''' only when letterID is not 0; otherwise both Yes and No clear the editor and restore the grid.
    ''' </summary>
    Public Function CloseTheEditor(letterID As Integer) As Boolean
        'Without changes the editor closes as if the user had answered No.
        Dim result As Integer = 7
        ' okClose becomes False only on Cancel, and a failed save returns False directly.
        Dim okClose As Boolean = True

        If _changed Then
            result = MsgBox("Changes have been made. Would you like to save before closing?", MsgBoxStyle.YesNoCancel, "Save Changes?")
        End If

        If result = MsgBoxResult.Yes Then
            If letterID <> 0 AndAlso Not SaveLetter(letterID, PinEditWinFormControl1.Text) Then
                MsgBox("Unable to save the document.", MsgBoxStyle.Exclamation, "Save Failed")
                Return False
            End If
            SetTitle()
            PinEditWinFormControl1.Hide()
            EditorToolbar.Visible = False
            BaseGridView.Show()
            LettersToolbar.Visible = True
            MergeToolbar.Visible = True
            ' EditClear empties the editor, so the next letter opened does not start from this
            ' content.
            PinEditWinFormControl1.EditClear()
        ElseIf result = MsgBoxResult.No Then
            SetTitle()
            PinEditWinFormControl1.Hide()
            EditorToolbar.Visible = False
            BaseGridView.Show()
            LettersToolbar.Visible = True
            MergeToolbar.Visible = True
            PinEditWinFormControl1.EditClear()
        ElseIf result = MsgBoxResult.Cancel Then
            okClose = False
        End If

        Return okClose
    End Function


    ''' <summary>
    ''' Merges the letter for each ID in IDs and emails each result to that record's contact, plus
    ''' the associate for activities and projects. A tool key containing VENDOR sends to the vendor
    ''' instead. IDs without an address are listed at the end, an empty merge stops the run, and
    ''' each emailed letter is recorded as an activity. The numeric labels let the handler report
    ''' the last one passed through Err.Erl.
    ''' </summary>
    Private Sub MergeEMailLetter(letterID As Integer, flags As String, v_strToolKey As String)

        Dim documentText As String
        Dim activityType As String = ""
        Dim contactCategoryCode As String = ""
        Dim boolOK2Merge As Boolean = True
        Dim copyLetterToActivity As Boolean = False
        Dim arsFields As New CommonDBLayer.Arrayset
        Dim upperBound As Integer = UBound(Me.IDs, 1)
        Dim currentItem As Integer
        Dim contactID As Integer
        Dim strSQL2 As String
        Dim arsAssociateID As CommonDBLayer.Arrayset = Nothing
        Dim mergedLetter As String
        Dim documentName As String
        Dim subject As String
        Dim strToEmail As String = ""
        Dim oSendFlag As String = ""
        Dim currentID As String
        Dim strSkipIDs As String = ""
        Dim isFirstTime As Boolean = True
        'The activity type and category code chosen for the first letter are used for all following letters.

        On Error GoTo Error_Handler

        Call QBIDAO.HourGlassCursor(Me)
        Call QBIMain.MyDoEvents()

        documentName = GetDocumentField(letterID, "LetterName")
        subject = documentName

1000:
        ' The grid view is restored first. The editor stays hidden while it is used below to hold
        ' and convert each merged letter.
        PinEditWinFormControl1.Hide()
        EditorToolbar.Visible = False
        BaseGridView.Show()
        LettersToolbar.Visible = True
        MergeToolbar.Visible = True
        SetTitle()

        Dim associateEmail As String = ""
1100:
        documentText = GetDocumentText(letterID)

        Call LoadMergeFields(Me.TableNumber, arsFields, True, Nothing)

        'For each ID, merge the letter with the data of that ID, find the email address and send the email with the document name as subject.
1200:
        upperBound = UBound(Me.IDs, 1)

        For currentItem = 0 To upperBound
            currentID = Me.IDs(currentItem)
            ' Per-ID recipient values are reset on each pass, so one record's addresses do not
            ' carry into the next.
            contactID = 0
            associateEmail = ""
            strToEmail = ""

1300:
            ' The tool caption shows progress; for the second of five IDs it reads '2 of 5 - '
            ' followed by the ID. SetEmailSelectedCaption restores it before the first activity
            ' dialog and again at the end.
            UltraToolbarsManager1.Tools("MergeEMailSelected").SharedProps.Caption = CStr(currentItem + 1) & " of " & CStr(upperBound + 1) & " - " & currentID
            Call QBIDAO.HourGlassCursor(Me)
            Call QBIMain.MyDoEvents()
            Call QBIMain.MyDoEvents()

1400:
            mergedLetter = MergeLetter(arsFields, currentID, documentText, flags)

            If mergedLetter <> "" Then

                ' If the editor cannot load the letter, the ID gets no email and no activity.
                If LoadEditor(mergedLetter) Then

                    'Use the relationship for the email address instead of the contact address
                    If _tableName.ToUpper() <> "RESULTS_CONTACTS" Then
                        strSQL2 = "Select ContactID FROM " & _tableName & " WHERE " & _fieldName & " = "
                        strSQL2 = strSQL2 & RecordIDValue(currentID)

1500:
                        If _tableName.ToUpper() = "RESULTS_ACTIVITIES" Then
                            strSQL2 = Replace(strSQL2, " FROM", ", AssociateID, Description, NotifyOfService FROM")
                        End If

                        ' Any tool key containing VENDOR selects VendorID as the contact and skips
                        ' the associate address and the notify flag.
                        If InStr(v_strToolKey.ToUpper(), "VENDOR") > 0 Then
                            strSQL2 = Replace(strSQL2, "Select ContactID", "Select VendorID as ContactID")
                        End If

                        If _tableName.ToUpper() = "RESULTS_PROJECTS" Then
                            strSQL2 = Replace(strSQL2, " FROM", ", AssociateID FROM")
                        End If
                        Call Program.CommonDB.OpenArraySet(strSQL2, arsAssociateID)
                        contactID = arsAssociateID.Fields("ContactID").value

2000:
                        If _tableName.ToUpper() = "RESULTS_ACTIVITIES" And isBRINOZO Then
                            Dim str100 As String = arsAssociateID.Fields("Description").value
                            str100 = Replace(str100, Chr(13), " ")
                            str100 = Replace(str100, Chr(10), " ")
                            'The subject is ID-[current ID]- date-document name-activity description
                            subject = Strings.Left(contactID & "-[" & currentID & "]- " & Format(Now, "MMMM/dd/yyyy") & "-" & documentName & "-" & str100, 254)
                        End If

                        If _tableName.ToUpper() = "RESULTS_ACTIVITIES" And InStr(v_strToolKey.ToUpper(), "VENDOR") = 0 Then
                            oSendFlag = NullB(arsAssociateID.Fields("NotifyOfService").value)
                        End If

                        If (_tableName.ToUpper() = "RESULTS_ACTIVITIES" Or _tableName.ToUpper() = "RESULTS_PROJECTS") And InStr(v_strToolKey.ToUpper(), "VENDOR") = 0 Then
                            Dim lngAssociateID As Integer = arsAssociateID.Fields("AssociateID").value
                            associateEmail = GetAssociateEmail(lngAssociateID, True, "", Nothing)
                        End If

                    Else
                        ' For contacts, the ID is the contact ID and must be numeric for CInt.
                        contactID = CInt(currentID)
                    End If

                    'If there's an associate email address, use it as well
                    strToEmail = IIf(Len(Trim(associateEmail)) > 0, associateEmail & "; ", "") & GetContactEmail(contactID, True)

                    ' With UseOutLook 'N', the body is replaced by the editor's text form. The
                    ' format passed to SendMail is chosen separately below.
                    If UCase(Program.Sys.Configuration.UseOutLook) = "N" Then
                        PinEditWinFormControl1.TextMode = pinEditWinFormControl.enTextMode.TEXT
                        Call QBIMain.MyDoEvents()
                        mergedLetter = PinEditWinFormControl1.Text
                    End If

                    If strToEmail <> "" Then
                        ' With EmailDfltDeliveryRecipYN 'Y', the letter is sent as plain text read
                        ' from the editor; otherwise it is sent as HTML.
                        If Program.Sys.Configuration.EmailDfltDeliveryRecipYN = "Y" Then

                            'sent as plain text
                            PinEditWinFormControl1.TextMode = pinEditWinFormControl.enTextMode.TEXT
                            Call QBIMain.MyDoEvents()
                            mergedLetter = PinEditWinFormControl1.Text
                            Call MAPIHelper.SendMail(strToEmail, subject, mergedLetter, "", Nothing, True, "", oSendFlag, "", "PLAIN", Nothing, Nothing)
                        Else
                            Call MAPIHelper.SendMail(strToEmail, subject, mergedLetter, "", Nothing, True, "", oSendFlag, "", "HTML", Nothing, Nothing)
                        End If
                    Else
                        'Collect the IDs without an email address to tell the user
                        strSkipIDs = strSkipIDs & currentID & ", "
                    End If

                End If

            Else

                Dim Msg As String = "The file you have selected to merge with is empty. Please modify the file or select another."
                MsgBox(Msg, MsgBoxStyle.OkOnly, "Empty File")
                Exit For

            End If

            ' An activity is recorded only for IDs that had an address. The letter is converted to
            ' text with the same placeholder scheme as MergePrintLetter, so breaks and rules
            ' become newlines.
            If strToEmail <> "" Then

                Dim sb As New StringBuilder(mergedLetter)
                sb.Replace("<br>", "~br~")
                sb.Replace("<br />", "~br~")
                sb.Replace("<hr>", "~hr~")
                sb.Replace("<hr />", "~hr~")
                sb.Replace("<BR>", "~br~")
                sb.Replace("<BR />", "~br~")
                sb.Replace("<HR>", "~hr~")
                sb.Replace("<HR />", "~hr~")

                'Load editor for merge of letter
                LoadEditor(sb.ToString)
                PinEditWinFormControl1.TextMode = pinEditWinFormControl.enTextMode.TEXT

                sb.Clear()

                sb.Append(PinEditWinFormControl1.Text)
                sb.Replace("~br~", System.Environment.NewLine)
                sb.Replace("~hr~", System.Environment.NewLine & System.Environment.NewLine)
                If isFirstTime Then
                    SetEmailSelectedCaption()
                    ' The first activity call shows the dialog, and its answer in boolOK2Merge
                    ' decides whether later IDs get activities. Their emails are still sent either
                    ' way.
                    boolOK2Merge = AddActivity(letterID, currentID, subject, sb.ToString.Trim, copyLetterToActivity, activityType, contactCategoryCode, True, False, True)
                    isFirstTime = False
                Else
                    'If the first merge is cancelled then all following merges are cancelled also
                    If boolOK2Merge Then
                        AddActivity(letterID, currentID, subject, sb.ToString.Trim, copyLetterToActivity, activityType, contactCategoryCode, True, False, False)
                    End If
                End If

            End If
        Next

        Call SetEmailSelectedCaption()
        Call QBIDAO.NormalCursor(Me)
        Call QBIMain.MyDoEvents()

        If strSkipIDs <> "" Then
            ' The trailing ', ' is cut off, so '12, 15, ' becomes '12, 15'.
            MsgBox("The following ID's did not have an email address associated with them: " & Strings.Left(strSkipIDs, Len(strSkipIDs) - 2),
                           MsgBoxStyle.OkOnly)
        End If

        Exit Sub
Error_Handler:
        Call QBIDAO.NormalCursor(Me)
        Call QBIMain.MyDoEvents()
        ' Err.Erl reports the last numbered label passed before the error. Resume Next then
        ' continues after the failing statement, so the loop goes on to the remaining statements
        ' and IDs.
        MessageBox.Show("Error in Merge and EMail Selected: " & Err.Erl & " " & Err.Description)
        If QBIGlobals.fnDMATesting() Then MsgBox("Stop here")
        Resume Next
    End Sub
    ''' <summary>
    ''' Restores the Merge &amp; EMail Selected caption after MergeEMailLetter's progress text;
    ''' &amp;&amp; shows one ampersand.
    ''' </summary>
    Public Sub SetEmailSelectedCaption()
        DirectCast(UltraToolbarsManager1.Tools("MergeEMailSelected").SharedProps, ToolPropsBase).Caption = "Merge && EMail Selected"
    End Sub
End Class
