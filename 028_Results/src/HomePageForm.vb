' Shows each user's saved home-page searches in an UltraWinGrid, each with a live record count and
' an optional aggregate value, and sends toolbar actions on the selected row to data centers, the
' calendar, reports or the entry editor. GetInstance keeps a single form; building it fills the
' user combo and then loads the grid for the selected user. LoadDataCenterGrid reads the
' Results_HomePages rows, rebuilds or reuses each row's cached SQL, and wraps it in a COUNT query.
' It copies the results into an eleven-column string table, which BindGrid binds and
' InitializeGrid formats through SetColumn. Changing the user, refreshing, or closing an editor
' with OK reloads the grid, and _isInit stops the combo's change event from reloading during first
' setup.
Imports System.Text
Imports CommonDBLayer
Imports System.Data
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win

''' <summary>
''' Singleton form: the constructor is private, so callers reach it only through GetInstance.
''' </summary>
Public Class HomePageForm

    ''' <summary>
    ''' Created when the type is first used, so the constructor's database loading runs at that
    ''' point, not at the first GetInstance call.
    ''' </summary>
    Private Shared _instance As HomePageForm = New HomePageForm

    ''' <summary>
    ''' True only while Initialize runs; UserCombo_ValueChanged checks it so that selecting the
    ''' default user does not trigger a second grid load.
    ''' </summary>
    Private _isInit As Boolean = False
    ''' <summary>
    ''' Compared with each column key in SetColumn to decide which column gets its key stored in
    ''' Tag.
    ''' </summary>
    Private _primaryIDName As String = "QueryID"

    ''' <summary>
    ''' InitializeComponent must run first, because Initialize uses UserCombo and BaseGridView,
    ''' which it creates.
    ''' </summary>
    Private Sub New()

        Me.InitializeComponent()
        Me.Initialize()

    End Sub

    ''' <summary>
    ''' Makes a new form when the cached one was never made or has been closed and disposed, so a
    ''' closed home page can be opened again.
    ''' </summary>
    Public Shared Function GetInstance() As HomePageForm

        If _instance Is Nothing OrElse _instance.IsDisposed Then
            _instance = New HomePageForm
        End If

        Return _instance

    End Function

    ''' <summary>
    ''' Double-clicking a row does the same as the DataCenter toolbar button: it builds a
    ''' ToolClickEventArgs for a ButtonTool keyed "DataCenter" and passes it straight to the toolbar
    ''' handler.
    ''' </summary>
    Private Sub BaseGridView_DoubleClickRow(sender As Object, e As DoubleClickRowEventArgs) Handles BaseGridView.DoubleClickRow

        ' Selects the clicked row before the toolbar handler runs; that handler works on
        ' BaseGridView.ActiveRow.
        e.Row.Selected = True

        Dim eArgs = New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(New Infragistics.Win.UltraWinToolbars.ButtonTool("DataCenter"), Nothing)

        UltraToolbarsManager_ToolClick(sender, eArgs)

    End Sub

    ''' <summary>
    ''' Layout settings for the whole grid; per-column settings are made later by SetColumn, after
    ''' data is bound.
    ''' </summary>
    Private Sub BaseGridView_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles BaseGridView.InitializeLayout

        With e.Layout

            ' Columns are stretched to fill the grid width, so the widths given in InitializeGrid
            ' act as proportions rather than exact sizes.
            .AutoFitStyle = AutoFitStyle.ResizeAllColumns
            .EmptyRowSettings.ShowEmptyRows = False

            .Override.AllowColMoving = AllowColMoving.NotAllowed
            .Override.GroupByRowInitialExpansionState = GroupByRowInitialExpansionState.Expanded

            ' Every other row gets a light grey background.
            .Override.RowAlternateAppearance.BackColor = Color.FromArgb(239, 239, 239)
            .Override.DefaultRowHeight = 22
            .Override.HeaderCheckBoxVisibility = HeaderCheckBoxVisibility.Always
            .Override.HeaderCheckBoxAlignment = HeaderCheckBoxAlignment.Right
            .Override.RowSelectors = DefaultableBoolean.True

            .Override.AllowRowSummaries = AllowRowSummaries.True
            .Override.SummaryFooterCaptionVisible = DefaultableBoolean.False

            ' Clears the row selector images so that the selectors show no state icons.
            .RowSelectorImages.ActiveRowImage = Nothing
            .RowSelectorImages.ActiveAndDataChangedImage = Nothing
            .RowSelectorImages.AddNewRowImage = Nothing
            .RowSelectorImages.ActiveAndAddNewRowImage = Nothing
            .RowSelectorImages.DataChangedImage = Nothing
            .RowSelectorImages.ResetActiveRowImage()

        End With

    End Sub

    ''' <summary>
    ''' Load failures are caught here and shown in a message box. Because DataSource was cleared
    ''' first, the grid is left empty instead of showing stale rows.
    ''' </summary>
    Private Sub BindGrid(userID As String, refresh As Boolean)

        Try
            ' Unbinds before reloading so the grid drops its old band and columns before the new
            ' table arrives.
            BaseGridView.DataSource = Nothing

            Dim oResultSet As DataSet = Me.LoadDataCenterGrid(userID, refresh)

            ' The grid is bound through BindingSource1 to the single table that LoadDataCenterGrid
            ' always creates.
            BindingSource1.DataSource = oResultSet.Tables(0)

            BaseGridView.DataSource = BindingSource1
            ' Must follow the binding, because SetColumn looks up columns in band 0, which exist
            ' only once a data source is attached.
            InitializeGrid()

            If BaseGridView.Rows.Count > 0 Then

            End If

        Catch ex As Exception
            ' Any exception from the query or the binding is reported only by its message, and the
            ' form stays open.
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Runs once from the constructor: it fills the user list and then loads the grid a single time
    ''' for the selected user.
    ''' </summary>
    Private Sub Initialize()

        ' Setting SelectedRow inside LoadUsers raises ValueChanged; this flag makes that handler
        ' skip its reload.
        _isInit = True

        Me.SuspendLayout()

        Me.LoadUsers()

        ' A Nothing value means no user row was selected, for example when no SecUsers row has
        ' IncludeInLookupList = 'Y'.
        If UserCombo.Value IsNot Nothing Then

            Call Me.LoadGrid(UserCombo.Value.ToString(), False)
        Else

            MsgBox("There are no User records marked for display within Results.  Please mark at least one user as 'Include User in the Loookup List' under Setup, Users")
        End If

        ' _isInit is cleared only after loading, so later user changes in the combo reload the
        ' grid normally.
        Me.ResumeLayout()

        _isInit = False

    End Sub

    ''' <summary>
    ''' Sets caption, width, type and visibility for each of the eleven columns that
    ''' LoadDataCenterGrid builds; a field name with no matching column is skipped by SetColumn.
    ''' </summary>
    Private Sub InitializeGrid()

        ' Stores the current _primaryIDName again, so QueryID stays the column whose key SetColumn
        ' puts in Tag.
        SetPrimaryIDName(_primaryIDName)

        ' QueryID, HPAssignedTo and the width-0 columns below are hidden, but the toolbar handler
        ' still reads their cell values from the active row.
        SetColumn("QueryID", "QueryID", BaseGridControl.ColumnType.Text, 130, Infragistics.Win.HAlign.Left, True)
        SetColumn("DCName", "Data Center", BaseGridControl.ColumnType.Text, 160, Infragistics.Win.HAlign.Default)
        SetColumn("HPSearchDescr", "Description", BaseGridControl.ColumnType.Text, 450, Infragistics.Win.HAlign.Default)
        SetColumn("RecordCount", "Count", BaseGridControl.ColumnType.NumericText, 90, Infragistics.Win.HAlign.Default)
        SetColumn("HPCalcDescr", "Label", BaseGridControl.ColumnType.Text, 190, Infragistics.Win.HAlign.Default)
        SetColumn("CalcValue", "Value", BaseGridControl.ColumnType.NumericText, 130, Infragistics.Win.HAlign.Default)
        SetColumn("HPAssignedTo", "Assigned To", BaseGridControl.ColumnType.Text, 130, Infragistics.Win.HAlign.Left, True)
        ' HomePageID, DCScreenNumber, DCReportModule and RowID are kept only for the toolbar
        ' actions, so they are hidden and given width 0.
        SetColumn("HomePageID", "HomePageID", BaseGridControl.ColumnType.Text, 0, Infragistics.Win.HAlign.Left, True)
        SetColumn("DCScreenNumber", "DCScreenNumber", BaseGridControl.ColumnType.Text, 0, Infragistics.Win.HAlign.Left, True)
        SetColumn("DCReportModule", "DCReportModule", BaseGridControl.ColumnType.Text, 0, Infragistics.Win.HAlign.Left, True)
        SetColumn("RowID", "RowID", BaseGridControl.ColumnType.Text, 0, Infragistics.Win.HAlign.Left, True)

    End Sub

    ''' <summary>
    ''' Builds an in-memory table of strings, one row per home-page entry assigned to userID or to
    ''' '&lt;All Users&gt;'. For each entry it runs a count query, plus an aggregate when one is
    ''' set. When the query cannot be opened or returns no rows, the table comes back with columns
    ''' and no rows.
    ''' </summary>
    Private Function LoadDataCenterGrid(userID As String, refresh As Boolean) As DataSet

        Dim sbSQL As New StringBuilder
        Dim sNamedSearch As String = ""
        Dim strRecordRestrictions As String = ""
        Dim cn As New CommonDBLayer.Arrayset
        Dim ds As New DataSet

        ' Every column is added without a type, so each holds strings; counts and values arrive
        ' already formatted as text.
        ds.Tables.Add()

        With ds.Tables(0)
            .Columns.Add("QueryID")
            .Columns.Add("DCName")
            .Columns.Add("HPSearchDescr")
            .Columns.Add("RecordCount")
            .Columns.Add("HPCalcDescr")
            .Columns.Add("CalcValue")
            .Columns.Add("HPAssignedTo")
            .Columns.Add("HomePageID")
            .Columns.Add("DCScreenNumber")
            .Columns.Add("DCReportModule")
            .Columns.Add("RowID")
        End With

        ' HPCalc joins calc type and field with a pipe, for example "Sum|Amount"; MakeCalcString
        ' and MakeCalcStringSQL split it again at the pipe.
        sbSQL.Append("SELECT DCName, HPSearchDescr, HPShowCount, HPCalcDescr, '' AS DaValue, HomePageID, HPNamedSearchID, QBProperties.QueryID, RowID, [HPCalcType] + '|' + [HPCalcField] AS HPCalc, DCScreenNumber, DCMenuText, HPSequence, DCReportModule, DCMainTable, DCUniqueField, HPAssignedTo, Results_HomePages.UpdatedOn, QBProperties.ActivityDate, Results_HomePages.SQLStatement ")
        sbSQL.Append(", HPCalcType ")
        sbSQL.Append("FROM (Results_HomePages INNER JOIN Lookup_Datacenters ON Results_Homepages.HPDataCenterID = Lookup_Datacenters.DataCenterID) LEFT JOIN QBProperties ON Results_Homepages.HPNamedSearchID = QBProperties.RowID ")
        ' Apostrophes in userID are doubled so the value stays inside its quoted literal. Rows
        ' come back in HPSequence order, which sets the display order of the grid.
        sbSQL.AppendFormat("WHERE HPAssignedTo = '{0}' OR HPAssignedTo =  '<All Users>' ORDER BY HPSequence", Replace(userID, "'", "''"))

        ' The ArraySet is closed after the loop whether or not the open succeeded or returned
        ' rows.
        If Program.CommonDB.OpenArraySet(sbSQL.ToString(), cn) Then
            If Not cn.IsEmptySet() Then

                Do While cn.EOF <> True

                    Dim sNamedSearchDescription As String = ""
                    Dim sLabel As String = ""
                    Dim sValue As String = ""

                    ' When QueryID is empty, the LEFT JOIN found no QBProperties row for
                    ' HPNamedSearchID. Such a row is still listed, with a message in place of the
                    ' description and "--" as its count.
                    If CharacterCheck(cn.Fields("QueryID").Value).Length = 0 Then
                        sNamedSearchDescription = "Named Search does not exist for '" & cn.Fields("HPSearchDescr").Value & "'."
                        sLabel = "--"
                    Else
                        Dim sMainTable As String = ""
                        Dim sUniqueField As String = ""
                        sLabel = ""
                        sValue = ""
                        ' AndAlso binds tighter than OrElse, so a count is computed when
                        ' HPShowCount is "Y", or when both calc type and calc field are non-blank.
                        ' Otherwise the count and value stay empty.
                        If SWUtilities.CharacterCheck(Trim(cn.Fields("HPShowCount").Value)) = "Y" OrElse CharacterCheck(cn.Fields("HPCalcType").Value).Trim.Length > 0 AndAlso CharacterCheck(cn.Fields("HPCalcField").Value).Trim.Length > 0 Then
                            Dim sCount As String = ""
                            Dim sStart As String = ""
                            Dim sDistinct As String = ""
                            Dim sAllTheCalc As String = ""


                            ' The cached SQLStatement is rebuilt when a refresh is asked for, when
                            ' it is blank, when the named search's ActivityDate is later than this
                            ' entry's UpdatedOn, or when it contains the text "00:00:00#". In
                            ' every other case the stored text is reused.
                            If refresh OrElse Len(Trim(cn.Fields("SQLStatement").Value)) = 0 OrElse cn.Fields("ActivityDate").Value > cn.Fields("UpdatedOn").Value OrElse InStr(1, cn.Fields("SQLStatement").Value.ToString, "00:00:00#", CompareMethod.Text) > 0 Then
                                Dim iHPRowID As Integer = cn.Fields("RowID").Value
                                Dim iScreen As Integer = CInt(cn.Fields("DCScreenNumber").Value)
                                ' AdvancedFindAuto returns the named search SQL for this entry and
                                ' screen, and fills sMainTable and sUniqueField through its ByRef
                                ' arguments.
                                sNamedSearch = AdvancedFindAuto(iHPRowID, iScreen, False, sMainTable, sUniqueField, True)
                                ' Stores the new SQL with the current time as UpdatedOn, so later
                                ' loads can reuse it until the named search changes again. The SQL
                                ' goes through ApostropheConvert because it is placed inside a
                                ' quoted literal.
                                Program.CommonDB.ExecuteSQL(String.Format("UPDATE Results_HomePages SET UpdatedOn = {0}, SQLStatement = '{1}' WHERE HomePageID = {2}", SQLDate(Program.Sys.DB_Type, Now, Now), ApostropheConvert(sNamedSearch), cn.Fields("HomePageID").Value))
                            Else
                                sNamedSearch = cn.Fields("SQLStatement").Value.ToString
                            End If

                            ' Any record restrictions for this screen are ANDed onto the search in
                            ' parentheses, so they apply to both count forms built below.
                            strRecordRestrictions = SWResults.GetRecordRestrictions(cn.Fields("DCScreenNumber").Value, "")
                            If Len(Trim(strRecordRestrictions)) > 0 Then
                                sNamedSearch = sNamedSearch & " AND (" & strRecordRestrictions & ")"
                            End If
                            sCount = ""
                            sStart = ""
                            sDistinct = ""
                            sAllTheCalc = ""
                            ' Reuses sValue to hold the raw "type|field" text. Only after the
                            ' query does it become the formatted aggregate.
                            sValue = cn.Fields("HPCalc").Value

                            ' A length over 4 is taken to mean a real calc is set; a bare "|" from
                            ' two empty parts is too short and produces no aggregate.
                            If Len(sValue) > 4 Then

                                ' For "Sum|Amount" this gives ",Amount ", so the Access subquery
                                ' also returns the aggregated field next to the unique key.
                                sDistinct = "," & Mid(sValue, InStr(sValue, "|") + 1) & " "
                                ' With table "Orders", "Sum|Amount" becomes ", SUM(Orders.Amount)
                                ' ".
                                sCount = MakeCalcString(sValue, cn.Fields("DCMainTable").Value)
                                sAllTheCalc = MakeCalcStringSQL(sValue, cn.Fields("DCMainTable").Value, cn.Fields("DCUniqueField").Value)
                            Else
                                sCount = ""
                                sAllTheCalc = ""
                            End If

                            ' Access and the other database types get differently shaped count
                            ' queries; both drop the first eight characters of the named search
                            ' and start it with SELECT DISTINCT on the main table's unique field.
                            If Program.Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBAccess Then

                                ' Access form: the distinct keys (and the calc field) become a
                                ' derived table, so COUNT(*) counts each record once even when the
                                ' search's joins repeat it.
                                sNamedSearch = "SELECT DISTINCT " & cn.Fields("DCMainTable").Value & "." & cn.Fields("DCUniqueField").Value & sDistinct & Mid(sNamedSearch, 9)
                                sStart = "SELECT COUNT(*) " & sCount & " FROM "

                                ' Example: "SELECT COUNT(*) , SUM(Orders.Amount)  FROM (SELECT
                                ' DISTINCT Orders.ID,Amount ...)".
                                sNamedSearch = sStart & "(" & sNamedSearch & ")"
                            Else

                                If Len(sValue) > 4 Then
                                    ' Here the aggregate is built with no table prefix, because it
                                    ' runs directly against the main table named in the outer
                                    ' FROM.
                                    sCount = MakeCalcString(sValue, "")
                                Else
                                    sCount = ""
                                End If
                                sNamedSearch = "SELECT DISTINCT " & cn.Fields("DCMainTable").Value & "." & cn.Fields("DCUniqueField").Value & " " & Mid(sNamedSearch, 9)
                                ' Other databases count main-table rows whose unique field is IN
                                ' the distinct key list, for example "SELECT COUNT(*) ,
                                ' SUM(Amount)  FROM Orders WHERE ID IN (SELECT DISTINCT Orders.ID
                                ' ...)".
                                sStart = "SELECT COUNT(*) " & sCount & " FROM " & cn.Fields("DCMainTable").Value & " WHERE " & cn.Fields("DCUniqueField").Value & " IN "
                                sNamedSearch = sStart & "(" & sNamedSearch & ")"
                            End If
                            Dim varRev As Object = Nothing
                            Try


                                ' OpenSQL fills varRev as a two-dimensional array: (0,0) is the
                                ' count and (0,1) the aggregate, when one was requested.
                                If Program.CommonDB.OpenSQL(sNamedSearch, varRev, Nothing, False) Then

                                    ' The count goes into sLabel, which fills the grid's
                                    ' RecordCount ("Count") column, formatted with no decimal
                                    ' places.
                                    sLabel = FormatNumber(varRev(0, 0), 0)
                                    If Len(sValue.Trim) > 0 AndAlso sValue.Trim <> "|" Then
                                        ' The aggregate is formatted as currency only when a calc
                                        ' was set; a bare "|" means there is no second column to
                                        ' read.
                                        sValue = String.Format("{0:C}", varRev(0, 1))
                                    End If
                                End If
                            Catch ex As Exception
                                ' On a query or format error the value is blanked, while sLabel
                                ' keeps whatever it held before.
                                sValue = ""
                            Finally
                                ' A bare "|" left in sValue (no calc type or field) never reaches
                                ' the grid.
                                If sValue.Trim() = "|" Then sValue = ""
                            End Try

                        End If
                        sNamedSearchDescription = cn.Fields("HPSearchDescr").Value
                    End If
                    ' The order here matches the columns added at the top of this method:
                    ' sNamedSearchDescription fills HPSearchDescr, sLabel fills RecordCount and
                    ' sValue fills CalcValue.
                    Dim sArray() As String = {cn.Fields("QueryID").Value, cn.Fields("DCName").Value, sNamedSearchDescription, sLabel, cn.Fields("HPCalcDescr").Value,
                                sValue, cn.Fields("HPAssignedTo").Value, cn.Fields("HomePageID").Value, cn.Fields("DCScreenNumber").Value, cn.Fields("DCReportModule").Value, cn.Fields("RowID").Value}

                    ds.Tables(0).Rows.Add(sArray)

                    Call cn.MoveNext()
                Loop
            End If
        End If

        cn.CloseArraySet()

        Return ds

    End Function

    ''' <summary>
    ''' With refresh False, cached SQL is reused for each entry unless one of the rebuild conditions
    ''' in LoadDataCenterGrid applies.
    ''' </summary>
    Private Sub LoadGrid(userID As String, Optional refresh As Boolean = False)

        Me.BindGrid(userID, refresh)

    End Sub

    ''' <summary>
    ''' Fills UserCombo from RetrieveUserNames and selects the signed-in user, or the first row when
    ''' that user is not in the list.
    ''' </summary>
    Private Sub LoadUsers()

        Dim cbo As UltraCombo = Me.UserCombo

        cbo.DisplayLayout.Bands(0).ColHeadersVisible = False
        cbo.DisplayMember = "FullName"
        cbo.ValueMember = "UserID"
        cbo.DataSource = Me.RetrieveUserNames()

        ' Users limited to their own assigned records cannot switch to another user's home page.
        cbo.ReadOnly = Program.Security.LimitToAssigned

        ' Defaults to index 0, so the first user in UserID order is selected when ProperUserID is
        ' not found.
        Dim iSelectedRowIndex As Integer = 0

        For Each row As UltraGridRow In cbo.Rows

            If row.Cells("UserID").Value = Program.Security.ProperUserID Then
                iSelectedRowIndex = row.Index
                Exit For
            End If

        Next

        ' Setting SelectedRow changes the combo's Value and so raises ValueChanged; during
        ' Initialize that handler is held back by _isInit.
        cbo.SelectedRow = cbo.Rows.GetRowAtVisibleIndex(iSelectedRowIndex)

    End Sub

    ''' <summary>
    ''' Turns "type|field" into a select-list fragment. For example, ("Average|Amount", "Orders")
    ''' gives ", AVG(Orders.Amount) ". An empty table leaves out the prefix, and text with no pipe,
    ''' or a pipe in first place, gives "".
    ''' </summary>
    Private Function MakeCalcString(calc As String, table As String) As String

        Dim ipos As Integer

        Dim Operator1 As String = ""
        Dim Ret As String = ""

        ipos = InStr(calc, "|")
        If ipos > 1 Then
            Operator1 = Trim(UCase(Strings.Left(calc, ipos - 1)))
            ' "AVERAGE" is the only type name that is translated; every other type is used as the
            ' SQL function name in upper case.
            If Operator1 = "AVERAGE" Then Operator1 = "AVG"
            Ret = ", " & Operator1 & "("
            If table <> "" Then Ret = Ret & table & "."
            Ret = Ret & Mid(calc, ipos + 1) & ") "
        Else
            Ret = ""
        End If
        Return Ret

    End Function

    ''' <summary>
    ''' Builds an aggregate over distinct rows. ("Sum|Amount", "Orders", "ID") gives ", SUM(DISTINCT
    ''' Orders.Amount + Orders.ID * 1000) - SUM(DISTINCT Orders.ID * 1000)". Adding ID*1000 keeps
    ''' equal amounts on different records from being merged by DISTINCT, and the second term takes
    ''' those offsets back out.
    ''' </summary>
    Private Function MakeCalcStringSQL(calc As String, table As String, uniqueField As String) As String

        Dim ipos As Integer

        Dim Operator1 As String = ""
        Dim Ret As String = ""

        ipos = InStr(calc, "|")
        If ipos > 1 Then
            Operator1 = Trim(UCase(Strings.Left(calc, ipos - 1)))
            If Operator1 = "AVERAGE" Then Operator1 = "AVG"
            Ret = ", " & Operator1 & "(DISTINCT " & table & "." & Mid(calc, ipos + 1)
            Ret = Ret & " + " & table & "." & uniqueField & " * 1000) - "
            Ret = Ret & Operator1 & "(DISTINCT " & table & "." & uniqueField & " * 1000)"
        Else
            Ret = ""
        End If
        Return Ret

    End Function

    ''' <summary>
    ''' Returns a two-column table (UserID, FullName) for the user combo, with only users marked for
    ''' the lookup list, ordered by UserID. It is empty when the query fails or finds no rows.
    ''' </summary>
    Private Function RetrieveUserNames() As System.Data.DataTable

        Dim resultTable As DataTable = New System.Data.DataTable
        resultTable.Columns.Add("UserID")
        resultTable.Columns.Add("FullName")

        Dim cn As New CommonDBLayer.Arrayset
        Dim name As String = ""

        Dim sSQL As String = "SELECT UserID, Field2 AS FirstName, Field3 AS LastName FROM SecUsers WHERE IncludeInLookupList = 'Y' ORDER BY UserID"

        If Program.CommonDB.OpenArraySet(sSQL, cn) Then

            If Not cn.IsEmptySet() Then

                Do While cn.EOF <> True

                    ' FullName is the first and last name, each passed through CharacterCheck and
                    ' xx_uncrypt, joined by one space.
                    name = String.Format("{0} {1}", xx_uncrypt(CharacterCheck(cn.Fields("FirstName").Value)), xx_uncrypt(CharacterCheck(cn.Fields("LastName").Value)))

                    Dim sArray() As String = {cn.Fields("UserID").Value(), name}

                    resultTable.Rows.Add(sArray)

                    cn.MoveNext()

                Loop

            End If

        End If

        ' The ArraySet is closed on every path, including a failed open.
        cn.CloseArraySet()
        Return resultTable

    End Function


    ''' <summary>
    ''' Formats one bound column by key and does nothing if band 0 has no such column. A width of -1
    ''' keeps the current width, or uses the type's own default where one is set. HAlign.Default
    ''' keeps the alignment chosen by the column type.
    ''' </summary>
    Private Sub SetColumn(ByVal fieldName As String, ByVal headerText As String, ByVal columnType As BaseGridControl.ColumnType, ByVal width As Int32, Optional ByVal textHAlign As Infragistics.Win.HAlign = Infragistics.Win.HAlign.Default, Optional ByVal hide As Boolean = False)

        ' Band 0 is the only band, since the grid is bound to one flat table.
        Dim col As UltraGridColumn = Me.BaseGridView.DisplayLayout.Bands(0).Columns.Item(fieldName)

        If col IsNot Nothing Then

            With col

                .AllowRowFiltering = DefaultableBoolean.False
                .AllowGroupBy = DefaultableBoolean.False
                .AutoSizeMode = ColumnAutoSizeMode.None
                .CellActivation = Activation.Disabled
                .CellAppearance.TextVAlign = VAlign.Middle
                .ExcludeFromColumnChooser = ExcludeFromColumnChooser.True
                .FilterClearButtonVisible = DefaultableBoolean.False
                .Header.Caption = headerText.Trim
                .Header.Fixed = False
                .Hidden = hide
                ' Only the primary ID column (QueryID) gets its key in Tag; every other column
                ' gets "".
                .Tag = IIf(_primaryIDName = .Key, .Key, "")
                .VertScrollBar = False

                ' The Date, Time, Image and CheckBox cases set a width only when -1 was passed, so
                ' an explicit width here always takes precedence.
                If width <> -1 Then .Width = width

                ' InitializeGrid uses only Text and NumericText; NumericText shows format "F"
                ' right-aligned.
                Select Case columnType

                    Case BaseGridControl.ColumnType.Text

                        .Style = ColumnStyle.Default
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left

                    Case BaseGridControl.ColumnType.NumericText

                        .Style = ColumnStyle.FormattedText
                        .Format = "F"
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

                    Case BaseGridControl.ColumnType.Currency

                        .Style = ColumnStyle.Currency
                        .Format = "C2"
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

                    Case BaseGridControl.ColumnType.Decimal

                        .Style = ColumnStyle.Double
                        .Format = "0.00"
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

                    Case BaseGridControl.ColumnType.Date

                        .Style = ColumnStyle.Date
                        .Format = Program.DateFormat
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

                        If width = -1 Then .Width = 120

                    Case BaseGridControl.ColumnType.Time

                        .Style = ColumnStyle.Time
                        .Format = "hh:mm tt"
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

                        If width = -1 Then .Width = 86

                    Case BaseGridControl.ColumnType.DateTime

                        .Style = ColumnStyle.DateTime
                        .Format = Program.DateFormat & " hh:mm tt"
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

                    Case BaseGridControl.ColumnType.Image

                        .Style = ColumnStyle.Image
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

                        If width = -1 Then .Width = 40

                    Case BaseGridControl.ColumnType.CheckBox

                        .Style = ColumnStyle.CheckBox
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                        .AllowRowFiltering = DefaultableBoolean.False
                        .FilterOperatorLocation = FilterOperatorLocation.Hidden

                        If width = -1 Then .Width = 40

                End Select

                ' Host must specify every single property for alignment.  There is no "use the default alignment"
                ' We do not want to provide custom alignments to individual columns unless we must.  As such,
                ' we will include an optional parameters for 'horizontal text alignment'.

                If textHAlign <> HAlign.Default Then
                    ' Runs after the Select Case, so an explicit alignment replaces the one the
                    ' column type set.
                    .CellAppearance.TextHAlign = textHAlign
                End If

            End With

        End If

    End Sub

    ''' <summary>
    ''' InitializeGrid calls this before SetColumn, because SetColumn reads _primaryIDName when
    ''' filling Tag.
    ''' </summary>
    Private Sub SetPrimaryIDName(ByVal primaryIDName As String)
        _primaryIDName = primaryIDName
    End Sub

    ''' <summary>
    ''' Handles both real toolbar clicks and the synthesized "DataCenter" click from a row
    ''' double-click. AddHomePage and Refresh need no row; every other key acts on the active grid
    ''' row and does nothing when there is none.
    ''' </summary>
    Private Sub UltraToolbarsManager_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick

        ' After a successful add, edit or copy the grid reloads with cached SQL; only Refresh
        ' forces every entry's SQL to be rebuilt.
        Select Case e.Tool.Key

            Case "AddHomePage"

                Using frm As HomeEditForm = New HomeEditForm
                    With frm
                        .CopyRecord = False
                        .RecordID = 0
                        .ShowDialog(Me)
                        If .DialogResult = DialogResult.OK Then
                            Me.LoadGrid(UserCombo.Value)
                        End If
                    End With

                End Using

            ' Passing True makes LoadDataCenterGrid regenerate and re-store the SQL for every
            ' counted entry.
            Case "Refresh"

                Me.LoadGrid(UserCombo.Value, True)

            Case Else


                ' All needed cell values are copied from the active row first, including hidden
                ' columns, and each action below uses these copies.
                If Me.BaseGridView.ActiveRow IsNot Nothing Then
                    Dim idProductAttribute As Int32
                    Dim QueryID As String
                    Dim dcName As String
                    Dim dcScreenNumber As Integer
                    Dim AssignedTo As String
                    Dim reportModule As String
                    Dim nextRowToSelect As Integer
                    Dim homeStr As String
                    With Me.BaseGridView.ActiveRow
                        idProductAttribute = .Cells("HomePageID").Value
                        QueryID = .Cells("QueryID").Value.ToString
                        dcName = .Cells("DCName").Value.ToString
                        dcScreenNumber = .Cells("DCScreenNumber").Value
                        AssignedTo = .Cells("HPAssignedTo").Value.ToString
                        reportModule = .Cells("DCReportModule").Value.ToString
                        ' A blank RowID leaves nextRowToSelect at 0, which the Reports action
                        ' takes to mean there are no reports.
                        If Convert.ToString(.Cells("RowID").Value) <> "" Then nextRowToSelect = .Cells("RowID").Value

                    End With

                    Select Case e.Tool.Key
                        Case "DataCenter"
                            ' Builds a short caption from the description. A 30-character
                            ' description becomes its first 25 characters plus "...", and one of
                            ' 25 or fewer is used as is.
                            homeStr = Trim(Strings.Left(Me.BaseGridView.ActiveRow.Cells.Item("HPSearchDescr").Text, 25)) & IIf(Len(Trim(Me.BaseGridView.ActiveRow.Cells.Item("HPSearchDescr").Text)) > 25, "...", "")

                            If QueryID <> "" Then
                                ' Calendar entries open the calendar filtered by the named search;
                                ' every other data center opens through OpenDataCenter.
                                If dcName = "Calendar" Then

                                    Dim sNSQL As String = ""
                                    Dim sDisplayName As String = ""

                                    AdvancedFindAuto(nextRowToSelect, dcScreenNumber, False, sNSQL, sDisplayName, False)

                                    ' Trims the SQL and drops its first six characters before
                                    ' wrapping it in parentheses with the extra OR condition.
                                    sNSQL = Mid(sNSQL.Trim, 7)
                                    ' add condition to pick up Activities assigned to other individual Contacts/Users as well
                                    sNSQL = "(" & sNSQL & " OR Results_Activities.UpdatedOn >= " & SQLDate(Program.Sys.DB_Type, Now, Now) & ")"
                                    ' The calendar reads this shared global for its filter, so it
                                    ' must be set before OpenCalendar is called.
                                    g_strLimitCalendarToThisWhereClause = sNSQL
                                    OpenCalendar(CalendarForm.ViewMode.Day, False, RENVAREL.ViewMode.All, "Calendar-" & homeStr)
                                Else
                                    ' "Projects - TELTELIN" is opened as "Projects". The same
                                    ' mapping applies when opening records.
                                    OpenDataCenter(IIf(dcName = "Projects - TELTELIN", "Projects", dcName).ToString, QueryID, homeStr)
                                End If
                            Else
                                MsgBox("The underlying Named Search has been deleted after this Home Page entry was created. Please update this entry with a new Named Search.", , "Named Search Not Valid")
                            End If
                        Case "EditView"
                            If QueryID <> "" Then
                                ' A screen number of 0 marks a data center whose records cannot be
                                ' edited, so the action stops with a message.
                                If dcScreenNumber = 0 Then
                                    MsgBox(String.Format("The {0} Data Center records cannot be edited.", dcName))
                                    Exit Sub
                                End If
                                ' Calendar entries open the Activities grid, since dcName is
                                ' changed to "Activities" before the call.
                                If dcName = "Activities" Or dcName = "Service Orders" Or dcName = "Calendar" Then
                                    Dim sCustomView As String = ""
                                    Dim sCustomViewName As String = ""
                                    If dcName = "Calendar" Then
                                        dcName = "Activities"
                                    End If
                                    SWResults.OpenDataGridForm(Me, dcName, QueryID, "", False, Not (Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL = "Y"), False, 0, True)
                                ElseIf dcName = "Contacts" Then
                                    ' The default contact screen is set to "P" for this one call
                                    ' and put back to its saved value once the call returns.
                                    Dim screenMode As String = Program.Sys.Configuration.UseAsDefaultContactScreen
                                    Program.Sys.Configuration.UseAsDefaultContactScreen = "P"
                                    SWResults.OpenDataGridForm(Me, dcName, QueryID, "", False, Not (Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL = "Y"), False, 0, True)
                                    Program.Sys.Configuration.UseAsDefaultContactScreen = screenMode
                                Else
                                    SWResults.OpenDataGridForm(Me, IIf(dcName = "Projects - TELTELIN", "Projects", dcName).ToString, QueryID, "", False, Not (Program.Sys.Configuration.OpenMultipleFormsFromRENVAREL = "Y"), False, 0, True)
                                End If
                            Else
                                MsgBox("The underlying Named Search has been deleted after this Home Page entry was created. Please update this entry with a new Named Search.", , "Named Search Not Valid")
                            End If
                        Case "Reports"
                            If QueryID <> "" Then
                                ' Reports need a RowID; nextRowToSelect stays 0 when the row's
                                ' RowID cell was blank.
                                If nextRowToSelect > 0 Then
                                    Call SWResults.LoadReports(reportModule, "", False, "", False, nextRowToSelect, "", 0)
                                Else
                                    MsgBox(String.Format("There are no reports for {0}.", dcName))
                                End If
                            Else
                                MsgBox("The underlying Named Search has been deleted after this Home Page entry was created. Please update this entry with a new Named Search.", , "Named Search Not Valid")
                            End If
                        Case "OpenHomePage"

                            ' '<All Users>' entries can be edited or deleted only when
                            ' QBIGlobals.RestrictedHPUser is False.
                            If AssignedTo = "<All Users>" Then
                                If QBIGlobals.RestrictedHPUser Then
                                    MsgBox("You do not have permissions to edit an All Users record.")
                                    Exit Sub
                                End If
                            End If

                            ' Edits the existing entry by HomePageID; the grid reloads only when
                            ' the editor closes with OK.
                            Using frm As HomeEditForm = New HomeEditForm
                                With frm
                                    .CopyRecord = False
                                    .RecordID = idProductAttribute
                                    .ShowDialog(Me)
                                    If .DialogResult = DialogResult.OK Then
                                        Me.LoadGrid(UserCombo.Value)
                                    End If
                                End With

                            End Using


                        Case "CopyHomePage"
                            If QueryID <> "" Then
                                Using frm As HomeEditForm = New HomeEditForm
                                    With frm
                                        ' CopyRecord True with the current HomePageID opens the
                                        ' editor on a copy of this entry.
                                        .CopyRecord = True
                                        .RecordID = idProductAttribute
                                        .ShowDialog(Me)
                                        If .DialogResult = DialogResult.OK Then
                                            Me.LoadGrid(UserCombo.Value)
                                        End If
                                    End With
                                End Using
                            Else
                                MsgBox("The underlying Named Search has been deleted after this Home Page entry was created. Please update this entry with a new Named Search.", , "Named Search Not Valid")
                            End If

                        Case "DeleteHomePage"

                            If AssignedTo = "<All Users>" Then
                                If QBIGlobals.RestrictedHPUser Then
                                    MsgBox("You do not have permissions to delete an All Users record.")
                                    Exit Sub
                                End If
                            End If


                            ' Deletes by HomePageID after a Yes answer; the grid reloads only when
                            ' ExecuteSQL reports success.
                            If MsgBox("Are you sure you want to delete this record?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                Dim SQL As String = String.Format("DELETE FROM Results_HomePages WHERE HomePageID = {0}", idProductAttribute.ToString)
                                If Not Program.CommonDB.ExecuteSQL(SQL) Then
                                    MsgBox("HomePage could not be deleted.", , "Deletion Failed")
                                Else
                                    Me.LoadGrid(Me.UserCombo.Value)
                                End If
                            End If
                    End Select

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Each user change reloads the grid with cached SQL, except while Initialize is still setting
    ''' up the form.
    ''' </summary>
    Private Sub UserCombo_ValueChanged(sender As Object, e As EventArgs) Handles UserCombo.ValueChanged

        If Not _isInit Then
            Me.LoadGrid(Me.UserCombo.Value)
        End If

    End Sub


    ''' <summary>
    ''' Returns v_strWhere as is; no condition is added or removed.
    ''' </summary>
    Function RestrictWhereForCalendar(ByVal v_strWhere As String) As String

        RestrictWhereForCalendar = v_strWhere

    End Function


End Class
