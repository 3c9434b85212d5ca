Friend Class QueryBuilderForm

    Public CrystalReportsFormatted As Boolean = False
    ' should we format a query to produce crystal fields?
    Public DBType As ResultsSystem.DB_TYPE_TYPE = Sys.DB_Type

    Public LevelToShow As ValvoTo.CommonQuery.LevelType = ValvoTo.CommonQuery.LevelType.intCurrent

    Public LoadRecordRestriction As Boolean = False

    Public SearchOnly As Boolean = False

    Public SearchOnlyAndHideApplyFilter As Boolean = False 'normally if searchonly is true the user cannot apply filters, they can only run, qbi, search, etc.  but a param was added to the query builder to use SearchOnly, but  still allow applying the saved filter (for subtables in case only lb). 

    Public SQLFrom As String = "" 'input and output : last from statement updated
    Public SQLWhere As String = "" 'input and output : last where statement updated
    Public TableNumber As Integer = 0 'Current TableNumber
    Public UseWhereForJoins As Boolean = False

    Private _loading As Boolean = True

    ''' <summary>
    ''' Results are copied back only here, so if the form closes another way SQLFrom and SQLWhere
    ''' keep the caller's values.
    ''' </summary>
    Private Sub ctlQueryBuilder1_CommandExit() Handles ctlQueryBuilder1.CommandExit
        SQLFrom = ctlQueryBuilder1.SQLFrom
        SQLWhere = ctlQueryBuilder1.SQLWhere
        Me.Close()
    End Sub

    ' the title changes based on the table chosen.
    Private Sub ctlQueryBuilder1_FillParentTitle(title As String)
        Me.Text = title
    End Sub

    Private Sub QueryBuilderForm_KeyDown(sender As Object, eventArgs As KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Modifier bits moved down 16 places; for example, Ctrl+Shift (&H30000) gives 3.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Select Case KeyCode
            Case System.Windows.Forms.Keys.F1
                KeyCode = 0
                ResultsHelp(Me)
        End Select
    End Sub

    Private Sub QueryBuilderForm_Load(sender As Object, eventArgs As EventArgs) Handles MyBase.Load
        ' Forced off on every load, so a value set by the caller never reaches the control.
        UseWhereForJoins = False
        Me.CenterToScreen()
        Try
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            With ctlQueryBuilder1
                .intDBType = DBType
                .objSWCommonDB = CommonDB
                .objQBCommonDB = CommonDB
                .objRefCommonDB = RefCommonDB
                .SearchOnly = SearchOnly
                .SQLFrom = SQLFrom
                .SQLWhere = "" 'we should not pass the where... just the froms
                ' Always intDetails; the LevelToShow field is not passed on.
                .LevelToShow = ValvoTo.CommonQuery.LevelType.intDetails
                .CrystalReportsFormatted = CrystalReportsFormatted
                ' Must be set before GetRecordRestrictions below reads .TableNumber.
                .TableNumber = TableNumber
                .DefaultToTabOrder = True
                .Flags = "DPS"
                .CustomHiddenFlags = IIf(isZalveMex, "FA", "FULL")
                ' Val gives 0 when the setting is empty or not numeric.
                .MaxRows = Val(Sys.Configuration.SWMaxRows)
                .SearchOnlyAndHideApplyFilter = SearchOnlyAndHideApplyFilter
                .UseWhereForJoins = UseWhereForJoins
                .WhereClause = SWResults.GetRecordRestrictions(.TableNumber, "")
                .QBContextID = 340
                .HelpFile = Sys.Configuration.HelpFile
                ' Init runs last so it sees every property set above.
                .Init()
            End With
            Me.Text = IIf(SearchOnly, "Named Search", "Ad Hoc Reports")
        Finally
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            _loading = False
        End Try
    End Sub

End Class
