' Lists the report definitions stored in Results_Reports for one module, lets the user narrow the
' records with a saved search or a query-builder filter, and loads the chosen report file into a
' Crystal Reports viewer to preview, print, export or email. The Load handler turns ReportModule
' into the fields _reportsWhere, _sourceTable, _tableNumber and _dataCenter, then fills the report
' grid and the saved-search combo, so ReportModule must be set before the form is shown. The
' record filter is kept as three strings (custom, default and the active report's own), which
' CurrentFilterExpression joins with AND; each setter refreshes the criteria label. Every toolbar
' action reloads the report file through LoadReport, which applies connection details, the
' selection formula and header/footer parameters before swapping the document into the viewer.
' Print, export and email then act on whatever document the viewer holds.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports System.IO
Imports System.Text
Imports Results.SWUtilities
Imports ValvoTo
Imports Results.SWResults
Imports ResultsBusinessLogic
Imports LorraTia.Results.Framework

Public Class ReportsForm
    ''' <summary>
    ''' Saved-search row ID applied once during Load when it is non-zero: the first report row is
    ''' activated, the query is fetched and the matching combo row is selected.
    ''' </summary>
    Dim _advancedQueryRowID As Integer = 0
    ''' <summary>
    ''' When True, PrintLoadedReport skips the question about stamping PrintedDate after an invoice
    ''' print.
    ''' </summary>
    Dim _byPassUpdate As Boolean = False
    ''' <summary>
    ''' Contact passed to the email helper; EmailLoadedReport overwrites it with the contact of the
    ''' record being emailed when it can find one.
    ''' </summary>
    Dim _contactID As Integer = 0
    ''' <summary>
    ''' Filter text from the query builder or a saved search. It is the first part of the combined
    ''' filter.
    ''' </summary>
    Dim _customFilterExpression As String = ""
    Dim _dataCenter As String = ""
    ''' <summary>
    ''' Filter supplied by the caller. In the combined filter it comes after the custom filter.
    ''' </summary>
    Dim _defaultFilterExpression As String = ""
    Dim _emailAddress As String = ""
    Dim _isInit As Boolean = False
    Dim _noCriteriaMessage As Boolean = False
    ''' <summary>
    ''' Key of the ID column. SetColumn sets the Tag of only the column whose key matches this
    ''' value.
    ''' </summary>
    Dim _primaryIDName As String = "ReportID"
    ''' <summary>
    ''' Filter stored with the report row that is currently active. It is the last part of the
    ''' combined filter.
    ''' </summary>
    Dim _reportFilterExpression As String = ""
    Dim _reportFrom As String = ""
    Dim _reportModule As String = ""
    ''' <summary>
    ''' OR-ed ReportModule predicate chosen in Load and inserted inside parentheses in the
    ''' LoadReportsGrid query.
    ''' </summary>
    Dim _reportsWhere As String = ""
    ''' <summary>
    ''' Table whose records the reports show. It is given to the query builder and is the target of
    ''' the PrintedDate update.
    ''' </summary>
    Dim _sourceTable As String = ""
    ''' <summary>
    ''' Screen/table number given to the query builder, to saved-search lookups and to
    ''' GetRecordRestrictionsCrystal.
    ''' </summary>
    Dim _tableNumber As Integer = 0

#Region " Properties "

    Public Property AdvancedQueryRowID() As Integer
        Get
            Return _advancedQueryRowID
        End Get
        Set(ByVal value As Integer)
            _advancedQueryRowID = value
        End Set
    End Property

    Public Property ByPassUpdate() As Boolean
        Get
            Return _byPassUpdate
        End Get
        Set(ByVal value As Boolean)
            _byPassUpdate = value
        End Set
    End Property

    Public Property ContactID() As Integer
        Get
            Return _contactID
        End Get
        Set(ByVal value As Integer)
            _contactID = value
        End Set
    End Property

    ''' <summary>
    ''' The setter refreshes the criteria label, so the toolbar text always shows the current
    ''' combined filter.
    ''' </summary>
    Public Property CustomFilterExpression() As String
        Get
            Return _customFilterExpression
        End Get
        Set(ByVal value As String)
            _customFilterExpression = value
            SetReportCriteriaLabelText()
        End Set
    End Property

    ''' <summary>
    ''' Like the custom filter, setting this value immediately redraws the criteria label.
    ''' </summary>
    Public Property DefaultFilterExpression() As String
        Get
            Return _defaultFilterExpression
        End Get
        Set(ByVal value As String)
            _defaultFilterExpression = value
            SetReportCriteriaLabelText()
        End Set
    End Property

    ''' <summary>
    ''' Recipient for emailed reports. It is trimmed when it is passed to the mail helper.
    ''' </summary>
    Public Property EmailAddress() As String
        Get
            Return _emailAddress
        End Get
        Set(ByVal value As String)
            _emailAddress = value
        End Set
    End Property

    Public Property NoCriteriaMessage() As Boolean
        Get
            Return _noCriteriaMessage
        End Get
        Set(ByVal value As Boolean)
            _noCriteriaMessage = value
        End Set
    End Property

    Public Property ReportFrom() As String
        Get
            Return _reportFrom
        End Get
        Set(ByVal value As String)
            _reportFrom = value
        End Set
    End Property

    Public Property ReportModule() As String
        Get
            Return _reportModule
        End Get
        Set(ByVal value As String)
            _reportModule = value
        End Set
    End Property

    ''' <summary>
    ''' Toolbar tools are found by toolbar key and tool key. TryCast returns Nothing if a tool with
    ''' that key is not a ButtonTool.
    ''' </summary>
    Private ReadOnly Property AddFilterButton() As ButtonTool
        Get
            Return TryCast(UltraToolbarsManager1.Toolbars("ReportsToolbar").Tools("AddFilter"), ButtonTool)
        End Get
    End Property
    ''' <summary>
    ''' Joins the three filter parts in a fixed order: custom, default, report. Each non-empty part
    ''' after the first is prefixed with " AND ", and every part ends with a line break. For
    ''' example, custom "A", default "" and report "C" give "A", newline, " AND C", newline. When
    ''' all three parts are empty, the placeholder "&lt;&lt;Include All Records&gt;&gt;" is
    ''' returned, and the label shows that text.
    ''' </summary>
    Private ReadOnly Property CurrentFilterExpression() As String
        Get
            Dim filterExpression As New StringBuilder

            If CustomFilterExpression <> "" Then _
                filterExpression.AppendLine(CustomFilterExpression)
            If DefaultFilterExpression <> "" Then
                If filterExpression.Length > 0 Then
                    filterExpression.AppendFormat(" AND {0}", DefaultFilterExpression)
                    filterExpression.AppendLine()
                Else
                    filterExpression.AppendLine(DefaultFilterExpression)
                End If
            End If
            If ReportFilterExpression <> "" Then
                If filterExpression.Length > 0 Then
                    filterExpression.AppendFormat(" AND {0}", ReportFilterExpression)
                    filterExpression.AppendLine()
                Else
                    filterExpression.AppendLine(ReportFilterExpression)
                End If
            End If
            If filterExpression.Length = 0 Then filterExpression.Append("<<Include All Records>>")

            ' Replaces every double space with a single one, so a part that starts or ends with a
            ' space does not leave gaps around " AND ".
            Return filterExpression.ToString().Replace("  ", " ")
        End Get
    End Property
    ''' <summary>
    ''' Turns the display form of the filter into a single-line formula. Line breaks are removed, so
    ''' "A" + newline + " AND C" becomes "A AND C". The user token is substituted, and the
    ''' all-records placeholder is removed, so an empty filter resolves to "".
    ''' </summary>
    Private ReadOnly Property CurrentFilterExpressionResolved() As String
        Get
            Dim resolvedExpression As String

            resolvedExpression = CurrentFilterExpression
            resolvedExpression = resolvedExpression.Trim()

            If Len(resolvedExpression) > 0 Then
                resolvedExpression = Replace(resolvedExpression, System.Environment.NewLine, "")
                ' The literal token [<USER_NAME>] in a stored filter is replaced by the current
                ' user ID, which lets one saved filter follow whoever runs the report.
                resolvedExpression = Replace(resolvedExpression, "[<USER_NAME>]", Security.ProperUserID)
                resolvedExpression = Replace(resolvedExpression, "<<Include All Records>>", "")
            End If

            Return resolvedExpression
        End Get
    End Property
    Private ReadOnly Property EmailButton() As ButtonTool
        Get
            Return TryCast(UltraToolbarsManager1.Toolbars("ReportsToolbar").Tools("Email"), ButtonTool)
        End Get
    End Property
    Private ReadOnly Property ExportButton() As ButtonTool
        Get
            Return TryCast(UltraToolbarsManager1.Toolbars("ReportsToolbar").Tools("Export"), ButtonTool)
        End Get
    End Property
    Private ReadOnly Property MaintainButton() As ButtonTool
        Get
            Return TryCast(UltraToolbarsManager1.Toolbars("ReportsToolbar").Tools("Maintain"), ButtonTool)
        End Get
    End Property
    Private ReadOnly Property PreviewButton() As ButtonTool
        Get
            Return TryCast(UltraToolbarsManager1.Toolbars("ReportsToolbar").Tools("Preview"), ButtonTool)
        End Get
    End Property
    Private ReadOnly Property PrintButton() As ButtonTool
        Get
            Return TryCast(UltraToolbarsManager1.Toolbars("ReportsToolbar").Tools("Print"), ButtonTool)
        End Get
    End Property
    Private ReadOnly Property ReportCriteriaLabel() As LabelTool
        Get
            Return TryCast(UltraToolbarsManager1.Toolbars("CriteriaToolbar").Tools("ReportCriteriaLabel"), LabelTool)
        End Get
    End Property

    ''' <summary>
    ''' Private because only grid row activation sets it. The setter still redraws the criteria
    ''' label.
    ''' </summary>
    Private Property ReportFilterExpression() As String
        Get
            Return _reportFilterExpression
        End Get
        Set(ByVal value As String)
            _reportFilterExpression = value
            SetReportCriteriaLabelText()
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Opens the query builder modally in search-only, filters-level mode with Crystal-formatted
    ''' output for the current source table. If the dialog closes without a WHERE clause, the
    ''' existing custom filter is kept.
    ''' </summary>
    Private Sub AddCustomFilter()
        Dim qbProperties As String = ""

        Using qbForm As New QueryBuilderForm
            With qbForm
                .SearchOnly = True
                .DBType = Sys.DB_Type
                .SQLFrom = UCase(_sourceTable)
                .LevelToShow = CommonQuery.LevelType.Filters
                .CrystalReportsFormatted = True
                .SearchOnlyAndHideApplyFilter = False
                .TableNumber = _tableNumber
                .UseWhereForJoins = False
                .ShowDialog(Me)

                If .SQLWhere <> "" Then
                    ' The saved-search combo is moved back to its blank row before the new
                    ' expression is stored. Any clearing caused by that combo change therefore
                    ' happens first and cannot wipe out the filter just built.
                    RecordsCombo.SelectedRow = RecordsCombo.Rows.GetRowAtVisibleIndex(0)
                    CustomFilterExpression = .SQLWhere
                End If
                ' A non-empty FROM clause returned by the builder replaces ReportFrom.
                If .SQLFrom <> "" Then _
                    ReportFrom = .SQLFrom
            End With
        End Using
    End Sub

    ''' <summary>
    ''' Activating a report row loads that report's stored filter as the report part of the combined
    ''' filter. A database null gives "" through ToString.
    ''' </summary>
    Private Sub BaseGridView_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles BaseGridView.AfterRowActivate
        ReportFilterExpression = BaseGridView.ActiveRow.Cells("ReportFilter").Value.ToString
    End Sub

    ''' <summary>
    ''' Sets the grid's look: columns fit the width, no empty filler rows, columns cannot be moved,
    ''' alternate rows are shaded and no row selector images are shown.
    ''' </summary>
    Private Sub BaseGridView_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles BaseGridView.InitializeLayout
        With e.Layout
            .AutoFitStyle = AutoFitStyle.ResizeAllColumns
            .EmptyRowSettings.ShowEmptyRows = False
            .Override.AllowColMoving = AllowColMoving.NotAllowed
            .Override.GroupByRowInitialExpansionState = GroupByRowInitialExpansionState.Expanded
            .Override.RowAlternateAppearance.BackColor = Color.FromArgb(239, 239, 239)
            .Override.DefaultRowHeight = 22
            .Override.HeaderCheckBoxVisibility = HeaderCheckBoxVisibility.Always
            .Override.HeaderCheckBoxAlignment = HeaderCheckBoxAlignment.Center
            .Override.RowSelectors = DefaultableBoolean.True
            .Override.AllowRowSummaries = AllowRowSummaries.[True]
            .Override.SummaryFooterCaptionVisible = DefaultableBoolean.False
            .RowSelectorImages.ActiveRowImage = Nothing
            .RowSelectorImages.ActiveAndDataChangedImage = Nothing
            .RowSelectorImages.AddNewRowImage = Nothing
            .RowSelectorImages.ActiveAndAddNewRowImage = Nothing
            .RowSelectorImages.DataChangedImage = Nothing
            .RowSelectorImages.ResetActiveRowImage()
            .Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Both
        End With
    End Sub

    ''' <summary>
    ''' Clearing DataSource first makes the grid drop its old bands before the new table is bound
    ''' through BindingSource1.
    ''' </summary>
    Private Sub BindGrid()
        BaseGridView.DataSource = Nothing

        ' This is where your code goes to populate the grid
        Dim ds As DataSet = LoadReportsGrid()

        BindingSource1.DataSource = ds.Tables(0)
        BaseGridView.DataSource = BindingSource1


        ' Must run after binding, because SetColumn looks columns up by key in band 0, and those
        ' columns exist only once a source is bound.
        InitializeGrid()

    End Sub

    Private Sub CrystalReportViewer1_DoubleClickPage(ByVal sender As Object, ByVal e As CrystalDecisions.Windows.Forms.PageMouseEventArgs) Handles CrystalReportViewer1.DoubleClickPage
        ' Marking the event handled stops the viewer's own double-click action on a report page.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Exports the report held by the viewer to a PDF in the export directory and passes it, with a
    ''' module-specific subject and body, to MAPIHelper.MasterSendEMail. It expects a ReportDocument
    ''' in the viewer; the toolbar calls it only after LoadReport succeeds.
    ''' </summary>
    Private Sub EmailLoadedReport()
        Dim strSQL As String = ""
        Dim asEmail As CommonDBLayer.Arrayset = Nothing
        Dim emailSubject As String = ""
        Dim emailBody As String = ""
        Dim attachmentFilePath As String = ""
        Dim reportObject As ReportDocument = TryCast(CrystalReportViewer1.ReportSource, ReportDocument)
        Dim destinationOptions As CrystalDecisions.Shared.DiskFileDestinationOptions
        Dim exportOptions As CrystalDecisions.Shared.ExportOptions
        Dim reportSQLString As String = ""
        Dim contactCatCode As String = ""


        ' The record ID is found by stripping the field reference and parentheses from the
        ' resolved filter. For example, "({Results_Orders.InvoiceID} = 1234)" becomes "1234",
        ' giving Invoice_1234.pdf and a lookup of that invoice's contact. Any other filter, such
        ' as one with an AND, fails IsNumeric and falls back to Invoice.pdf with no contact
        ' lookup.
        If ReportModule = "ORDERS-INVOICES" Then

            Dim invoiceID As String = ""

            invoiceID = CurrentFilterExpressionResolved
            invoiceID = Replace(invoiceID, "{Results_Orders.InvoiceID} = ", "")
            invoiceID = Replace(invoiceID, "(", "")
            invoiceID = Replace(invoiceID, ")", "")

            If IsNumeric(invoiceID) Then
                ' The export directory setting is joined directly to the file name, so it must
                ' already end with a path separator.
                attachmentFilePath = Sys.Configuration.ExportDirectory & "Invoice_" & invoiceID & ".pdf"
                reportSQLString = "SELECT CategoryCode, ContactID From Results_Orders where InvoiceID = " & invoiceID
            Else
                attachmentFilePath = Sys.Configuration.ExportDirectory & "Invoice.pdf"
            End If

            ' Subject and body come from the first row of Results_SystemConfiguration. When that
            ' table is empty, both stay "".
            strSQL = "SELECT InvoiceEmailSubject, InvoiceEmailBody FROM Results_SystemConfiguration"
            CommonDB.OpenArraySet(strSQL, asEmail)
            If asEmail.IsEmptySet = False Then
                emailSubject = asEmail.Fields("InvoiceEmailSubject").Value
                emailBody = asEmail.Fields("InvoiceEmailBody").Value
            End If
            asEmail.CloseArraySet()

        ElseIf ReportModule = "QUOTES" Then

            Dim quoteID As String = ""

            ' Same ID extraction as for invoices, using the QuoteID field reference; a non-numeric
            ' remainder gives the generic Quote.pdf.
            quoteID = CurrentFilterExpressionResolved
            quoteID = Replace(quoteID, "{Results_Quotes.QuoteID} = ", "")
            quoteID = Replace(quoteID, "(", "")
            quoteID = Replace(quoteID, ")", "")

            If IsNumeric(quoteID) Then
                attachmentFilePath = Sys.Configuration.ExportDirectory & "Quote_" & quoteID & ".pdf"
                reportSQLString = "SELECT CategoryCode, ContactID From Results_Quotes where QuoteID = " & quoteID
            Else
                attachmentFilePath = Sys.Configuration.ExportDirectory & "Quote.pdf"
            End If

            strSQL = "SELECT QuoteEmailSubject, QuoteEmailBody FROM Results_SystemConfiguration"
            CommonDB.OpenArraySet(strSQL, asEmail)
            If asEmail.IsEmptySet = False Then
                emailSubject = asEmail.Fields("QuoteEmailSubject").Value
                emailBody = asEmail.Fields("QuoteEmailBody").Value
            End If
            asEmail.CloseArraySet()

        Else

            ' Other modules start from "<export dir><ReportModule>.pdf" with no subject or body.
            ' Only the branches below fill these in.
            attachmentFilePath = String.Format("{0}{1}.pdf", Sys.Configuration.ExportDirectory, ReportModule)
            emailSubject = ""
            emailBody = ""

            If ReportModule = "SALES-ORDERS" Then

                Dim salesOrderID As String = ""

                ' For sales orders the ID is extracted the same way. When it is numeric, the
                ' ".pdf" suffix is cut off, "_" and the ID are added, and ".pdf" is put back. For
                ' example, SALES-ORDERS.pdf with ID 57 becomes SALES-ORDERS_57.pdf.
                salesOrderID = CurrentFilterExpressionResolved
                salesOrderID = Replace(salesOrderID, "{Results_SalesOrders.SalesOrderID} = ", "")
                salesOrderID = Replace(salesOrderID, "(", "")
                salesOrderID = Replace(salesOrderID, ")", "")

                If IsNumeric(salesOrderID) Then
                    reportSQLString = "SELECT CategoryCode, ContactID From Results_SalesOrders where SalesOrderID = " & salesOrderID
                    attachmentFilePath = Microsoft.VisualBasic.Left(attachmentFilePath, Len(attachmentFilePath) - 4) & "_" & salesOrderID & Microsoft.VisualBasic.Right(attachmentFilePath, 4)
                End If

                strSQL = "SELECT SalesOrderEMailSubject, SalesOrderEmailBody FROM Results_SystemConfiguration"
                ' Reading the template is wrapped so that any exception is swallowed. The email
                ' then goes out with an empty subject and body instead of stopping.
                Try
                    If CommonDB.OpenArraySet(strSQL, asEmail) Then
                        If asEmail.IsEmptySet = False Then
                            emailSubject = asEmail.Fields("SalesOrderEmailSubject").Value
                            emailBody = asEmail.Fields("SalesOrderEmailBody").Value
                        End If
                        asEmail.CloseArraySet()
                    End If
                Catch ex As Exception

                End Try
            End If

            If ReportModule = "PURCHASE-ORDERS" Then

                Dim purchaseOrderID As String = ""

                ' Purchase orders follow the same pattern as sales orders: an ID-suffixed file
                ' name, a contact lookup query and a guarded template read.
                purchaseOrderID = CurrentFilterExpressionResolved
                purchaseOrderID = Replace(purchaseOrderID, "{Results_PurchaseOrders.PurchaseOrderID} = ", "")
                purchaseOrderID = Replace(purchaseOrderID, "(", "")
                purchaseOrderID = Replace(purchaseOrderID, ")", "")

                If IsNumeric(purchaseOrderID) Then
                    reportSQLString = "SELECT CategoryCode, ContactID From Results_PurchaseOrders where PurchaseOrderID = " & purchaseOrderID
                    attachmentFilePath = Microsoft.VisualBasic.Left(attachmentFilePath, Len(attachmentFilePath) - 4) & "_" & purchaseOrderID & Microsoft.VisualBasic.Right(attachmentFilePath, 4)
                End If

                strSQL = "SELECT PurchaseOrderEMailSubject, PurchaseOrderEmailBody FROM Results_SystemConfiguration"
                Try
                    If CommonDB.OpenArraySet(strSQL, asEmail) Then
                        If asEmail.IsEmptySet = False Then
                            emailSubject = asEmail.Fields("PurchaseOrderEmailSubject").Value
                            emailBody = asEmail.Fields("PurchaseOrderEmailBody").Value
                        End If
                        asEmail.CloseArraySet()
                    End If
                Catch ex As Exception

                End Try
            End If

            ' Activities and service orders both use the service-order subject and body. Other
            ' modules, such as contacts, send with both empty.
            If ReportModule = "ACTIVITIES" Or ReportModule = "SERVICE-ORDERS" Then
                strSQL = "SELECT ServiceOrderEmailSubject, ServiceOrderEmailBody FROM Results_SystemConfiguration"
                CommonDB.OpenArraySet(strSQL, asEmail)
                If asEmail.IsEmptySet = False Then
                    emailSubject = asEmail.Fields("ServiceOrderEmailSubject").Value
                    emailBody = asEmail.Fields("ServiceOrderEmailBody").Value
                End If
                asEmail.CloseArraySet()
            End If

        End If

        ' Export settings are a PDF written to disk at the path chosen above.
        exportOptions = New CrystalDecisions.Shared.ExportOptions()
        destinationOptions = CrystalDecisions.Shared.ExportOptions.CreateDiskFileDestinationOptions()

        exportOptions.ExportFormatType = ExportFormatType.PortableDocFormat
        exportOptions.ExportDestinationType = ExportDestinationType.DiskFile
        destinationOptions.DiskFileName = attachmentFilePath
        exportOptions.ExportDestinationOptions = destinationOptions

        ' When an ID was found, the record's category code and contact ID are read. Writing the
        ' field directly means the ContactID property passed to the mail helper below now returns
        ' the record's contact.
        If reportSQLString <> "" Then

            CommonDB.OpenArraySet(reportSQLString, asEmail)
            contactCatCode = asEmail.Fields("CategoryCode").Value
            _contactID = asEmail.Fields("ContactID").value
            asEmail.CloseArraySet()

        End If

        Try
            ' The wait cursor covers only the export. It is reset before the mail helper runs, and
            ' again in Finally if the export throws.
            Windows.Forms.Cursor.Current = Cursors.WaitCursor

            reportObject.Export(exportOptions)

            Windows.Forms.Cursor.Current = Cursors.Default
            MAPIHelper.MasterSendEMail(Trim(EmailAddress), emailSubject, emailBody, CStr(ContactID), attachmentFilePath, "", "", False, "", contactCatCode, Nothing)

        Catch excpError As Exception
            ' Any export or mail failure is passed to the caller after the cursor has been
            ' restored.
            Throw excpError
        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Export uses the viewer's built-in export dialog. It is available only when
    ''' IsModuleInstalled("OPT", True) returns True; otherwise the click does nothing.
    ''' </summary>
    Private Sub ExportLoadedReport()
        If IsModuleInstalled("OPT", True) Then
            Try
                Windows.Forms.Cursor.Current = Cursors.WaitCursor

                Call CrystalReportViewer1.ExportReport()

            Finally
                Windows.Forms.Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Turns a saved-search row ID into a Crystal selection formula and stores it as the custom
    ''' filter. For a row ID of zero or less, nothing is looked up and the custom filter is cleared
    ''' to "", which is what the blank combo row relies on.
    ''' </summary>
    Private Sub GetAdvancedQuery(ByVal rowID As Integer)
        Dim advancedSQL As String = ""

        If rowID > 0 Then
            Try
                Windows.Forms.Cursor.Current = Cursors.WaitCursor

                Dim clQBQuery As New clsCommonQuery

                ' When PreviewNewScreens is "Y", the saved JSON filter is read from
                ' Results_SavedFilters and wrapped as {"where": X} under the "filter" key. The api
                ' then converts it to a Crystal filter for this form's data center, with
                ' "Associates" sent as "ContactAssociates". Otherwise the query-builder class
                ' fills advancedSQL from the stored query for this screen.
                If Sys.Configuration.PreviewNewScreens = "Y" Then
                    Dim filterJSON = DatabaseHelper.Read("SELECT Filter FROM Results_SavedFilters WHERE FilterID = " & CStr(rowID), Nothing, False)
                    Dim finalFilter = api.GetFinalSavedFilter(CStr(filterJSON(0)("Filter")))
                    Dim searchParameters = New Specialized.NameValueCollection()
                    searchParameters.Set("filter", "{""where"":" & finalFilter & "}")
                    advancedSQL = api.GetReadRequestCrystalReportsFilter(If(_dataCenter = "Associates", "ContactAssociates", _dataCenter), searchParameters)
                Else
                    clQBQuery.QBSQLString(Sys.DB_Type, CommonDB, RefCommonDB, _tableNumber, CStr(rowID), CommonQuery.LevelType.Filters, _sourceTable, advancedSQL, True, IIf(isZalveMex, "FA", "FULL"), False)
                End If

            Finally
                Windows.Forms.Cursor.Current = Cursors.Default
            End Try
        End If

        ' Assigned even when the lookup produced nothing, so a failed or empty query leaves no
        ' stale custom filter behind.
        CustomFilterExpression = advancedSQL
    End Sub

    ''' <summary>
    ''' Builds the full path of a report file in the reports directory, adding a backslash only when
    ''' the setting lacks one. For example, "Reports" and "Reports\" both give
    ''' "Reports\&lt;name&gt;". A missing file shows a message and returns String.Empty, which makes
    ''' LoadReport return False.
    ''' </summary>
    Private Function GetReportFileName(ByVal reportName As String) As String
        Dim reportFileName As String

        reportFileName = Sys.Configuration.ReportsDirectory & IIf(Microsoft.VisualBasic.Right(Sys.Configuration.ReportsDirectory, 1) = "\", "", "\") & reportName

        If My.Computer.FileSystem.FileExists(reportFileName) Then
            Return reportFileName
        Else
            Dim errorMessage As String = "Report " & reportName & " does not exist."

            MsgBox(errorMessage, , "Missing Report")

            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Sets the primary ID name before any column is configured, so the ReportID column receives
    ''' its Tag. Only Description and Number are visible. The other columns are bound but hidden,
    ''' because later code reads their cell values.
    ''' </summary>
    Private Sub InitializeGrid()
        SetPrimaryIDName(_primaryIDName)
        SetColumn("ReportDescription", "Description", BaseGridControl.ColumnType.Text, 640, HAlign.Default, False)
        SetColumn("ReportNumber", "Number", BaseGridControl.ColumnType.Text, 120, HAlign.Default, False)
        SetColumn("ReportModule", "Module", BaseGridControl.ColumnType.Text, 220, HAlign.Left, True)
        SetColumn("ReportName", "Name", BaseGridControl.ColumnType.Text, 650, HAlign.Left, True)
        SetColumn("ReportLayout", "Layout Summary", BaseGridControl.ColumnType.Text, 750, HAlign.Left, True)
        SetColumn("ReportFilter", "Filter", BaseGridControl.ColumnType.Text, 450, HAlign.Left, True)
        SetColumn("ReportSort", "Sort", BaseGridControl.ColumnType.Text, 300, HAlign.Left, True)
        SetColumn("ReportTitle", "ReportTitle", BaseGridControl.ColumnType.Text, 0, HAlign.Left, True)
        SetColumn("ShowGroupingTree", "ShowGroupingTree", BaseGridControl.ColumnType.Text, 0, HAlign.Left, True)
        SetColumn("ReportID", "Report ID", BaseGridControl.ColumnType.Text, 0, HAlign.Left, True)

    End Sub

    Private Sub LoadGrid()
        BindGrid()
    End Sub

    ''' <summary>
    ''' Fills the report parameters InvoiceHeaderLine01..15 or InvoiceFooterLine01..02. The values
    ''' come either from configuration lines or from a text file next to the report. The report must
    ''' define parameters with these names. The reportModule argument is the two-letter prefix of
    ''' the report name, not the form property of the same name.
    ''' </summary>
    Private Sub LoadHeaderFooter(ByVal crReportDocument As ReportDocument, ByVal loadFile As String, ByVal headerFile As Boolean, ByVal reportModule As String)
        Dim readString As String
        Dim headerFooter(14) As String
        Dim nxt As Integer

        ' Every slot starts as a single space, so a parameter never receives an empty or missing
        ' value.
        For nxt = 0 To 14
            headerFooter(nxt) = " "
        Next nxt

        ' With header lines taken from configuration, a blank-line count N from 1 to 15 leaves the
        ' first N slots blank and shifts the lines down by N, dropping lines that would pass slot
        ' 15. For example, N = 3 puts FormHeaderLine01 in slot 3 and FormHeaderLine12 in slot 14.
        ' A count above 15 matches no case and leaves every slot blank.
        If Sys.Configuration.UseFormHeaderInINIfile = "Y" Then
            If headerFile Then
                If Val(Sys.Configuration.UseFormHeaderBlankLines) > 0 Then
                    Select Case Val(Sys.Configuration.UseFormHeaderBlankLines)
                        Case 1
                            headerFooter(0) = " " : headerFooter(1) = Sys.Configuration.FormHeaderLine01 : headerFooter(2) = Sys.Configuration.FormHeaderLine02 : headerFooter(3) = Sys.Configuration.FormHeaderLine03 : headerFooter(4) = Sys.Configuration.FormHeaderLine04 : headerFooter(5) = Sys.Configuration.FormHeaderLine05 : headerFooter(6) = Sys.Configuration.FormHeaderLine06 : headerFooter(7) = Sys.Configuration.FormHeaderLine07 : headerFooter(8) = Sys.Configuration.FormHeaderLine08 : headerFooter(9) = Sys.Configuration.FormHeaderLine09 : headerFooter(10) = Sys.Configuration.FormHeaderLine10 : headerFooter(11) = Sys.Configuration.FormHeaderLine11 : headerFooter(12) = Sys.Configuration.FormHeaderLine12 : headerFooter(13) = Sys.Configuration.FormHeaderLine13 : headerFooter(14) = Sys.Configuration.FormHeaderLine14
                        Case 2
                            headerFooter(0) = " " : headerFooter(1) = " " : headerFooter(2) = Sys.Configuration.FormHeaderLine01 : headerFooter(3) = Sys.Configuration.FormHeaderLine02 : headerFooter(4) = Sys.Configuration.FormHeaderLine03 : headerFooter(5) = Sys.Configuration.FormHeaderLine04 : headerFooter(6) = Sys.Configuration.FormHeaderLine05 : headerFooter(7) = Sys.Configuration.FormHeaderLine06 : headerFooter(8) = Sys.Configuration.FormHeaderLine07 : headerFooter(9) = Sys.Configuration.FormHeaderLine08 : headerFooter(10) = Sys.Configuration.FormHeaderLine09 : headerFooter(11) = Sys.Configuration.FormHeaderLine10 : headerFooter(12) = Sys.Configuration.FormHeaderLine11 : headerFooter(13) = Sys.Configuration.FormHeaderLine12 : headerFooter(14) = Sys.Configuration.FormHeaderLine13
                        Case 3
                            headerFooter(0) = " " : headerFooter(1) = " " : headerFooter(2) = " " : headerFooter(3) = Sys.Configuration.FormHeaderLine01 : headerFooter(4) = Sys.Configuration.FormHeaderLine02 : headerFooter(5) = Sys.Configuration.FormHeaderLine03 : headerFooter(6) = Sys.Configuration.FormHeaderLine04 : headerFooter(7) = Sys.Configuration.FormHeaderLine05 : headerFooter(8) = Sys.Configuration.FormHeaderLine06 : headerFooter(9) = Sys.Configuration.FormHeaderLine07 : headerFooter(10) = Sys.Configuration.FormHeaderLine08 : headerFooter(11) = Sys.Configuration.FormHeaderLine09 : headerFooter(12) = Sys.Configuration.FormHeaderLine10 : headerFooter(13) = Sys.Configuration.FormHeaderLine11 : headerFooter(14) = Sys.Configuration.FormHeaderLine12
                        Case 4
                            headerFooter(0) = " " : headerFooter(1) = " " : headerFooter(2) = " " : headerFooter(3) = " " : headerFooter(4) = Sys.Configuration.FormHeaderLine01 : headerFooter(5) = Sys.Configuration.FormHeaderLine02 : headerFooter(6) = Sys.Configuration.FormHeaderLine03 : headerFooter(7) = Sys.Configuration.FormHeaderLine04 : headerFooter(8) = Sys.Configuration.FormHeaderLine05 : headerFooter(9) = Sys.Configuration.FormHeaderLine06 : headerFooter(10) = Sys.Configuration.FormHeaderLine07 : headerFooter(11) = Sys.Configuration.FormHeaderLine08 : headerFooter(12) = Sys.Configuration.FormHeaderLine09 : headerFooter(13) = Sys.Configuration.FormHeaderLine10 : headerFooter(14) = Sys.Configuration.FormHeaderLine11
                        Case 5
                            headerFooter(0) = " " : headerFooter(1) = " " : headerFooter(2) = " " : headerFooter(3) = " " : headerFooter(4) = " " : headerFooter(5) = Sys.Configuration.FormHeaderLine01 : headerFooter(6) = Sys.Configuration.FormHeaderLine02 : headerFooter(7) = Sys.Configuration.FormHeaderLine03 : headerFooter(8) = Sys.Configuration.FormHeaderLine04 : headerFooter(9) = Sys.Configuration.FormHeaderLine05 : headerFooter(10) = Sys.Configuration.FormHeaderLine06 : headerFooter(11) = Sys.Configuration.FormHeaderLine07 : headerFooter(12) = Sys.Configuration.FormHeaderLine08 : headerFooter(13) = Sys.Configuration.FormHeaderLine09 : headerFooter(14) = Sys.Configuration.FormHeaderLine10
                        Case 6
                            headerFooter(0) = " " : headerFooter(1) = " " : headerFooter(2) = " " : headerFooter(3) = " " : headerFooter(4) = " " : headerFooter(5) = " " : headerFooter(6) = Sys.Configuration.FormHeaderLine01 : headerFooter(7) = Sys.Configuration.FormHeaderLine02 : headerFooter(8) = Sys.Configuration.FormHeaderLine03 : headerFooter(9) = Sys.Configuration.FormHeaderLine04 : headerFooter(10) = Sys.Configuration.FormHeaderLine05 : headerFooter(11) = Sys.Configuration.FormHeaderLine06 : headerFooter(12) = Sys.Configuration.FormHeaderLine07 : headerFooter(13) = Sys.Configuration.FormHeaderLine08 : headerFooter(14) = Sys.Configuration.FormHeaderLine09
                        Case 7
                            headerFooter(0) = " " : headerFooter(1) = " " : headerFooter(2) = " " : headerFooter(3) = " " : headerFooter(4) = " " : headerFooter(5) = " " : headerFooter(6) = " " : headerFooter(7) = Sys.Configuration.FormHeaderLine01 : headerFooter(8) = Sys.Configuration.FormHeaderLine02 : headerFooter(9) = Sys.Configuration.FormHeaderLine03 : headerFooter(10) = Sys.Configuration.FormHeaderLine04 : headerFooter(11) = Sys.Configuration.FormHeaderLine05 : headerFooter(12) = Sys.Configuration.FormHeaderLine06 : headerFooter(13) = Sys.Configuration.FormHeaderLine07 : headerFooter(14) = Sys.Configuration.FormHeaderLine08
                        Case 8
                            headerFooter(0) = " " : headerFooter(1) = " " : headerFooter(2) = " " : headerFooter(3) = " " : headerFooter(4) = " " : headerFooter(5) = " " : headerFooter(6) = " " : headerFooter(7) = " " : headerFooter(8) = Sys.Configuration.FormHeaderLine01 : headerFooter(9) = Sys.Configuration.FormHeaderLine02 : headerFooter(10) = Sys.Configuration.FormHeaderLine03 : headerFooter(11) = Sys.Configuration.FormHeaderLine04 : headerFooter(12) = Sys.Configuration.FormHeaderLine05 : headerFooter(13) = Sys.Configuration.FormHeaderLine06 : headerFooter(14) = Sys.Configuration.FormHeaderLine07
                        Case 9
                            headerFooter(0) = " " : headerFooter(1) = " " : headerFooter(2) = " " : headerFooter(3) = " " : headerFooter(4) = " " : headerFooter(5) = " " : headerFooter(6) = " " : headerFooter(7) = "  " : headerFooter(8) = "  " : headerFooter(9) = Sys.Configuration.FormHeaderLine01 : headerFooter(10) = Sys.Configuration.FormHeaderLine02 : headerFooter(11) = Sys.Configuration.FormHeaderLine03 : headerFooter(12) = Sys.Configuration.FormHeaderLine04 : headerFooter(13) = Sys.Configuration.FormHeaderLine05 : headerFooter(14) = Sys.Configuration.FormHeaderLine06
                        Case 10
                            headerFooter(0) = " " : headerFooter(1) = " " : headerFooter(2) = " " : headerFooter(3) = " " : headerFooter(4) = " " : headerFooter(5) = " " : headerFooter(6) = " " : headerFooter(7) = "  " : headerFooter(8) = "  " : headerFooter(9) = "  " : headerFooter(10) = Sys.Configuration.FormHeaderLine01 : headerFooter(11) = Sys.Configuration.FormHeaderLine02 : headerFooter(12) = Sys.Configuration.FormHeaderLine03 : headerFooter(13) = Sys.Configuration.FormHeaderLine04 : headerFooter(14) = Sys.Configuration.FormHeaderLine05
                        Case 11
                            headerFooter(0) = " " : headerFooter(1) = " " : headerFooter(2) = " " : headerFooter(3) = " " : headerFooter(4) = " " : headerFooter(5) = " " : headerFooter(6) = " " : headerFooter(7) = "  " : headerFooter(8) = "  " : headerFooter(9) = "  " : headerFooter(10) = " " : headerFooter(11) = Sys.Configuration.FormHeaderLine01 : headerFooter(12) = Sys.Configuration.FormHeaderLine02 : headerFooter(13) = Sys.Configuration.FormHeaderLine03 : headerFooter(14) = Sys.Configuration.FormHeaderLine04
                        Case 12
                            headerFooter(0) = " " : headerFooter(1) = " " : headerFooter(2) = " " : headerFooter(3) = " " : headerFooter(4) = " " : headerFooter(5) = " " : headerFooter(6) = " " : headerFooter(7) = "  " : headerFooter(8) = "  " : headerFooter(9) = "  " : headerFooter(10) = " " : headerFooter(11) = "  " : headerFooter(12) = Sys.Configuration.FormHeaderLine01 : headerFooter(13) = Sys.Configuration.FormHeaderLine02 : headerFooter(14) = Sys.Configuration.FormHeaderLine03
                        Case 13
                            headerFooter(0) = " " : headerFooter(1) = " " : headerFooter(2) = " " : headerFooter(3) = " " : headerFooter(4) = " " : headerFooter(5) = " " : headerFooter(6) = " " : headerFooter(7) = "  " : headerFooter(8) = "  " : headerFooter(9) = "  " : headerFooter(10) = " " : headerFooter(11) = "  " : headerFooter(12) = "  " : headerFooter(13) = Sys.Configuration.FormHeaderLine01 : headerFooter(14) = Sys.Configuration.FormHeaderLine02
                        Case 14
                            headerFooter(0) = " " : headerFooter(1) = " " : headerFooter(2) = " " : headerFooter(3) = " " : headerFooter(4) = " " : headerFooter(5) = " " : headerFooter(6) = " " : headerFooter(7) = "  " : headerFooter(8) = "  " : headerFooter(9) = "  " : headerFooter(10) = " " : headerFooter(11) = "  " : headerFooter(12) = "  " : headerFooter(13) = "   " : headerFooter(14) = Sys.Configuration.FormHeaderLine01
                        Case 15
                            headerFooter(0) = " " : headerFooter(1) = " " : headerFooter(2) = " " : headerFooter(3) = " " : headerFooter(4) = " " : headerFooter(5) = " " : headerFooter(6) = " " : headerFooter(7) = "  " : headerFooter(8) = "  " : headerFooter(9) = "  " : headerFooter(10) = " " : headerFooter(11) = "  " : headerFooter(12) = "  " : headerFooter(13) = "   " : headerFooter(14) = "    "
                    End Select
                Else
                    ' A count of zero, or a non-numeric setting that Val turns into 0, maps
                    ' FormHeaderLine01..15 straight into the slots.
                    headerFooter(0) = Sys.Configuration.FormHeaderLine01
                    headerFooter(1) = Sys.Configuration.FormHeaderLine02
                    headerFooter(2) = Sys.Configuration.FormHeaderLine03
                    headerFooter(3) = Sys.Configuration.FormHeaderLine04
                    headerFooter(4) = Sys.Configuration.FormHeaderLine05
                    headerFooter(5) = Sys.Configuration.FormHeaderLine06
                    headerFooter(6) = Sys.Configuration.FormHeaderLine07
                    headerFooter(7) = Sys.Configuration.FormHeaderLine08
                    headerFooter(8) = Sys.Configuration.FormHeaderLine09
                    headerFooter(9) = Sys.Configuration.FormHeaderLine10
                    headerFooter(10) = Sys.Configuration.FormHeaderLine11
                    headerFooter(11) = Sys.Configuration.FormHeaderLine12
                    headerFooter(12) = Sys.Configuration.FormHeaderLine13
                    headerFooter(13) = Sys.Configuration.FormHeaderLine14
                    headerFooter(14) = Sys.Configuration.FormHeaderLine15
                End If
            Else
                ' A footer taken from configuration uses only two lines, matching the two footer
                ' parameters set below.
                headerFooter(0) = Sys.Configuration.FormFooterLine01
                headerFooter(1) = Sys.Configuration.FormFooterLine02
            End If
        Else
            ' The file path: Dir returns "" for a missing file, which leaves every slot as a
            ' space. nxt counts accepted lines from 1.
            nxt = 1
            If Len(Dir(Trim(loadFile))) > 0 Then
                Using reader As New StreamReader(loadFile)
                    readString = reader.ReadLine()
                    Do While Not IsNothing(readString)
                        ' Lines starting with an apostrophe are comments. They are skipped without
                        ' using up a slot.
                        If Microsoft.VisualBasic.Left(readString, 1) <> "'" Then
                            If headerFile Then
                                If nxt <= 15 Then
                                    ' A line that trims to one character or fewer becomes a single
                                    ' space. Reading stops once 15 header lines, or 2 footer
                                    ' lines, have been taken.
                                    headerFooter(nxt - 1) = IIf(Len(Trim(readString)) <= 1, " ", readString)
                                Else
                                    Exit Do
                                End If
                            Else
                                If nxt <= 2 Then
                                    headerFooter(nxt - 1) = IIf(Len(Trim(readString)) <= 1, " ", readString)
                                Else
                                    Exit Do
                                End If
                            End If

                            nxt += 1
                        End If

                        readString = reader.ReadLine()
                    Loop
                    reader.Close()
                End Using
            End If
        End If

        If headerFile Then
            ' Report names starting with "SO" get only header parameters 01 to 05; other headers
            ' get all 15. Format(n, "00") gives the two-digit suffix, for example 7 becomes "07".
            If reportModule.Equals("SO") Then
                For nxt = 0 To 4
                    crReportDocument.SetParameterValue("InvoiceHeaderLine" & Format(nxt + 1, "00"), headerFooter(nxt))
                Next nxt
            Else
                For nxt = 0 To 14
                    crReportDocument.SetParameterValue("InvoiceHeaderLine" & Format(nxt + 1, "00"), headerFooter(nxt))
                Next nxt
            End If
        Else
            For nxt = 0 To 1
                crReportDocument.SetParameterValue("InvoiceFooterLine" & Format(nxt + 1, "00"), headerFooter(nxt))
            Next nxt
        End If
    End Sub

    ''' <summary>
    ''' Fills the saved-search combo from Results_SavedFilters when PreviewNewScreens is "Y", or
    ''' otherwise from the QBProperties saved searches for this screen. The SQL aliases both sources
    ''' to QueryID and RowID so the binding below is the same. If the query fails, the combo is left
    ''' as it was.
    ''' </summary>
    Private Sub LoadNamedSearches(ByVal tableNumber As Integer)
        Dim ds As New DataSet()
        Dim dt As DataTable
        Dim sql As String

        If Sys.Configuration.PreviewNewScreens = "Y" Then
            sql = String.Format("SELECT Title As QueryID, FilterID As RowID FROM Results_SavedFilters WHERE Grid = '{0}' ORDER BY QueryID", _dataCenter)
        Else
            sql = String.Format("SELECT QueryID, RowID FROM QBProperties WHERE ScreenNum = {0} AND QueryType = 'S' AND (QBTemp = 0 OR QBTemp Is Null) ORDER BY QueryID", tableNumber)
        End If

        Console.WriteLine("read request for contacts:")
        Console.WriteLine(api.GetReadRequestSQL("contacts", Nothing))

        If CommonDB.OpenDataSet(sql, ds, "QBProperties") Then
            dt = ds.Tables("QBProperties")

            If dt Is Nothing Then
                dt = New DataTable
            End If

            ' A blank first row with RowID 0 is inserted and selected. Picking it sends 0 to
            ' GetAdvancedQuery, which clears the custom filter.
            Dim newRow As DataRow = dt.NewRow
            newRow("QueryID") = ""
            newRow("RowID") = 0
            dt.Rows.InsertAt(newRow, 0)

            With RecordsCombo
                SetDefaultBackColor(RecordsCombo)
                .DisplayLayout.Bands(0).ColHeadersVisible = False
                .DisplayMember = "QueryID"
                .ValueMember = "RowID"
                .DataSource = dt
                .SelectedRow = RecordsCombo.Rows.GetRowAtVisibleIndex(0)
                ' The RowID column is hidden after auto-sizing the visible rows. The name column
                ' is widened to at least the combo's width so the drop-down is never narrower than
                ' the control.
                .DisplayLayout.Bands(0).Columns(1).Hidden = True
                .DisplayLayout.Bands(0).PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows)
                If .DisplayLayout.Bands(0).Columns(0).Width < RecordsCombo.Width Then
                    .DisplayLayout.Bands(0).Columns(0).Width = RecordsCombo.Width
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Loads a report file into a new ReportDocument and points every table at the configured
    ''' database. It applies the selection formula and header/footer parameters, then puts the
    ''' document in the viewer. It returns True only when all steps finish. An empty name or path,
    ''' such as the String.Empty returned for a missing file, returns False at once, and exceptions
    ''' reach the caller after the cursor is reset.
    ''' </summary>
    Private Function LoadReport(ByVal reportName As String, ByVal fileName As String) As Boolean
        Dim returnValue As Boolean = False
        Dim databaseFile As String
        Dim tableLogOnInfo As TableLogOnInfo
        Dim connectionInfo As ConnectionInfo
        Dim crTables As Tables
        Dim crTable As CrystalDecisions.CrystalReports.Engine.Table
        Dim reportObject As ReportDocument
        Dim crFilter As String

        If String.IsNullOrEmpty(reportName) OrElse String.IsNullOrEmpty(fileName) Then
            Return returnValue
        End If

        Try
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            databaseFile = ""
            tableLogOnInfo = New TableLogOnInfo
            connectionInfo = New ConnectionInfo

            reportObject = New ReportDocument

            ' OpenReportByTempCopy loads from a temporary copy rather than opening the file on
            ' disk directly.
            reportObject.Load(fileName, OpenReportMethod.OpenReportByTempCopy)

            ' For SQL Server, the server, database and SQL login are passed through xx_uncrypt
            ' when EncryptConnectionInfo is "Y". Windows authentication skips the user name and
            ' password entirely.
            If Sys.DB_Type = ResultsSystem.DB_TYPE_TYPE.DBSqlServer Then
                databaseFile = "Driver={SQL Server};Server=" & IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlServer), Sys.Configuration.SqlServer)
                With connectionInfo
                    .ServerName = databaseFile
                    .DatabaseName = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlDatabase), Sys.Configuration.SqlDatabase)
                    If Sys.Configuration.WindowsAuth = "Y" Then
                        .IntegratedSecurity = True
                    Else
                        .IntegratedSecurity = False
                        .UserID = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlUsername), Sys.Configuration.SqlUsername)
                        .Password = IIf(Sys.Configuration.EncryptConnectionInfo = "Y", xx_uncrypt(Sys.Configuration.SqlPassword), Sys.Configuration.SqlPassword)
                    End If
                End With
            Else
                ' For Access, the server name is an ODBC-style driver string for the main data
                ' file, with an empty user and the main data password.
                databaseFile = "Driver={Microsoft Access Driver (*.mdb)};Dbq=" & Sys.Configuration.MainDataFile
                With connectionInfo
                    .ServerName = databaseFile
                    .DatabaseName = Sys.Configuration.MainDataFile
                    .UserID = ""
                    .Password = Sys.DB_Pass_MainData
                End With
            End If

            crTables = reportObject.Database.Tables

            ' Log-on details are applied table by table, so each table connects to the configured
            ' database rather than the one saved in the report file.
            For Each crTable In crTables
                tableLogOnInfo = crTable.LogOnInfo
                tableLogOnInfo.ConnectionInfo = connectionInfo
                crTable.ApplyLogOnInfo(tableLogOnInfo)
            Next

            crFilter = CurrentFilterExpressionResolved

            ' A user filter is combined with table-level record restrictions by
            ' GetRecordRestrictionsCrystal. With no user filter, the restrictions alone are
            ' applied when there are any. Otherwise the formula saved in the report file is left
            ' in place.
            If Len(Trim(crFilter)) > 0 Then
                reportObject.RecordSelectionFormula = GetRecordRestrictionsCrystal(_tableNumber, crFilter)
            Else
                crFilter = GetRecordRestrictionsCrystal(_tableNumber, "")
                If Len(Trim(crFilter)) > 0 Then
                    reportObject.RecordSelectionFormula = crFilter
                End If
            End If

            ' AndAlso binds tighter than OrElse, so headers and footers load when the name matches
            ' none of the listed prefixes (OI100…OI700, QR, SO, SR), or when it starts with "PU".
            ' For example, "OI300A" loads them and "QR01" does not. The text files share the
            ' report's base name, so "INV.rpt" uses INV_Header.TXT and INV_Footer.TXT.
            If Not Microsoft.VisualBasic.Left(reportName, 5).Equals("OI100") AndAlso _
                   Not Microsoft.VisualBasic.Left(reportName, 5).Equals("OI110") AndAlso _
                   Not Microsoft.VisualBasic.Left(reportName, 5).Equals("OI200") AndAlso _
                   Not Microsoft.VisualBasic.Left(reportName, 5).Equals("OI210") AndAlso _
                   Not Microsoft.VisualBasic.Left(reportName, 5).Equals("OI500") AndAlso _
                   Not Microsoft.VisualBasic.Left(reportName, 5).Equals("OI600") AndAlso _
                   Not Microsoft.VisualBasic.Left(reportName, 5).Equals("OI700") AndAlso _
                   Not Microsoft.VisualBasic.Left(reportName, 2).Equals("QR") AndAlso _
                   Not Microsoft.VisualBasic.Left(reportName, 2).Equals("SO") AndAlso _
                   Not Microsoft.VisualBasic.Left(reportName, 2).Equals("SR") OrElse _
               Microsoft.VisualBasic.Left(reportName, 2).Equals("PU") Then
                LoadHeaderFooter(reportObject, Microsoft.VisualBasic.Left(fileName, Len(fileName) - 4) & "_Header.TXT", True, Microsoft.VisualBasic.Left(reportName, 2))
                LoadHeaderFooter(reportObject, Microsoft.VisualBasic.Left(fileName, Len(fileName) - 4) & "_Footer.TXT", False, Microsoft.VisualBasic.Left(reportName, 2))
            End If

            ' The old document is captured before the viewer is pointed at the new one. It is
            ' closed and disposed only after that, so the viewer never holds a disposed document.
            Dim previousReport As ReportDocument = TryCast(CrystalReportViewer1.ReportSource, ReportDocument)

            CrystalReportViewer1.ReportSource = reportObject

            If previousReport IsNot Nothing Then
                previousReport.Close()
                previousReport.Dispose()
            End If

            returnValue = True

        Finally
            Windows.Forms.Cursor.Current = Cursors.Default
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Builds a one-table DataSet of report definitions for the grid. Rows are added from string
    ''' arrays, which fill columns by position, so the array order must match the order in which the
    ''' columns are added.
    ''' </summary>
    Private Function LoadReportsGrid() As DataSet
        Dim resultsSQL As String = ""
        Dim reportRecords As New CommonDBLayer.Arrayset

        ' Create the dataset.

        Dim dsGridData As New DataSet()
        Dim reportModuleDataTable As DataTable

        ' Add reports record set.

        dsGridData.Tables.Add()
        reportModuleDataTable = dsGridData.Tables(0)

        reportModuleDataTable.Columns.Add("ReportDescription")
        reportModuleDataTable.Columns.Add("ReportNumber")
        reportModuleDataTable.Columns.Add("ReportModule")
        reportModuleDataTable.Columns.Add("ReportName")
        reportModuleDataTable.Columns.Add("ReportLayout")
        reportModuleDataTable.Columns.Add("ReportFilter")
        reportModuleDataTable.Columns.Add("ReportSort")
        reportModuleDataTable.Columns.Add("ReportTitle")
        reportModuleDataTable.Columns.Add("ShowGroupingTree")
        reportModuleDataTable.Columns.Add("ReportID")

        reportModuleDataTable = Nothing

        ' "ReportName > ''" drops rows with an empty name. _reportsWhere is wrapped in parentheses
        ' so its OR terms stay inside the AND. For example, for CONTACTS-LABELS the query reads
        ' "... WHERE ReportName > '' AND (Results_Reports.ReportModule = 'CONTACTS-LABELS') ORDER
        ' BY ReportName".
        resultsSQL = "SELECT ReportID, ReportModule, ReportName, ReportNumber, ReportDescription, ReportLayout, ReportFilter, ReportSort, ReportTitle, " & _
                     "ShowGroupingTree FROM Results_Reports WHERE ReportName > '' AND (" & _
                     _reportsWhere & ") ORDER BY ReportName"

        If CommonDB.OpenArraySet(resultsSQL, reportRecords) Then
            If reportRecords.IsEmptySet() = False Then
                While reportRecords.EOF() = False
                    Dim reportListRow() As String = {reportRecords.Fields("ReportDescription").Value, _
                                     reportRecords.Fields("ReportNumber").Value, _
                                     reportRecords.Fields("ReportModule").Value, _
                                     reportRecords.Fields("ReportName").Value, _
                                     reportRecords.Fields("ReportLayout").Value, _
                                     reportRecords.Fields("ReportFilter").Value, _
                                     reportRecords.Fields("ReportSort").Value, _
                                     reportRecords.Fields("ReportTitle").Value, _
                                     reportRecords.Fields("ShowGroupingTree").Value, _
                                     reportRecords.Fields("ReportID").Value}

                    ' Add the row to the data table

                    dsGridData.Tables(0).Rows.Add(reportListRow)

                    reportRecords.MoveNext()
                End While
            End If
        End If

        ' The record set is closed whether or not the query opened or returned rows. On failure,
        ' the empty table is still returned and the grid shows no reports.
        reportRecords.CloseArraySet()

        Return dsGridData

    End Function

    ''' <summary>
    ''' Opens the generic maintenance form on table 49, limited to the selected report ID, with
    ''' delete hidden and add hidden in read-only mode. viewOnly is given to the "Reports
    ''' &amp;Management" permission check, and the method returns when that check fails.
    ''' </summary>
    Private Sub MaintainReports(ByVal reportID As Integer)
        Dim viewOnly As Boolean = False

        If Not Security.ValidUser("Reports &Management", viewOnly) Then Exit Sub

        Using formObject As New SWMainForm
            With formObject
                .CommonDB = CommonDB
                .RefCommonDB = RefCommonDB
                .ViewOnly = viewOnly
                .TableNumber = 49
                .FormOnly = True
                .ForceAddInFormOnly = True
                .ViewOnly = viewOnly
                .HideAdd = viewOnly
                .HideDelete = True
                .SysRowID = reportID
                .WhereClause = "ReportID = " & reportID
                .Init()
                .ShowDialog(Me)
            End With
        End Using

        ' The grid is reloaded only when editing was allowed, because a read-only session cannot
        ' have changed any definition.
        If viewOnly = False Then LoadGrid()
    End Sub

    ''' <summary>
    ''' Prints through the viewer. For invoice reports, it can then stamp PrintedDate on the printed
    ''' records. The selection formula is read from the loaded document before printing.
    ''' </summary>
    Private Sub PrintLoadedReport(ByVal reportName As String)
        Dim strSQL As String = ""
        Dim loadedReport As ReportDocument = TryCast(CrystalReportViewer1.ReportSource, ReportDocument)
        Dim reportFilterExpression As String = If(loadedReport Is Nothing, "", loadedReport.RecordSelectionFormula)

        CrystalReportViewer1.PrintReport()

        ' Applies only to names starting with "OI" that contain "INVOICE" in any letter case, and
        ' only when ByPassUpdate is False and the user answers Yes.
        If Microsoft.VisualBasic.Left(reportName, 2) = "OI" Then
            If InStr(UCase(reportName), "INVOICE") > 0 Then
                If ByPassUpdate = False Then
                    If MsgBox("Update the Printed Date for each of the printed Invoices?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Results") = MsgBoxResult.Yes Then

                        ' With no selection formula, the UPDATE has no WHERE clause and sets
                        ' PrintedDate on every Results_Orders row.
                        strSQL = "UPDATE Results_Orders SET PrintedDate = " & SQLDate(Sys.DB_Type, Now(), Nothing) & " "

                        If Len(Trim(reportFilterExpression)) > 0 Then
                            ' With a formula, the Crystal braces are removed so a field reference
                            ' works as SQL. For example, "{Results_Orders.InvoiceID} = 5" becomes
                            ' "Results_Orders.InvoiceID = 5", and the update targets _sourceTable.
                            reportFilterExpression = reportFilterExpression.Replace("{", "").Replace("}", "")
                            strSQL = String.Format("UPDATE {0} SET PrintedDate = {1} WHERE {2}", _sourceTable, SQLDate(Sys.DB_Type, Now(), Nothing), reportFilterExpression)
                        End If

                        CommonDB.ExecuteSQL(strSQL)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The combo value is the saved search's RowID; text that does not parse counts as 0 and clears
    ''' the custom filter. If a preview is open, the report is reloaded so it reflects the new
    ''' filter.
    ''' </summary>
    Private Sub RecordsCombo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RecordsCombo.TextChanged
        Dim rowID As Integer

        If Not Int32.TryParse(RecordsCombo.Value.ToString(), rowID) Then rowID = 0

        GetAdvancedQuery(rowID)

        If CrystalReportViewer1.Visible AndAlso Not BaseGridView.ActiveRow Is Nothing Then
            Dim reportName As String

            reportName = BaseGridView.ActiveRow.Cells("ReportName").Value.ToString

            LoadReport(reportName, GetReportFileName(reportName))
        End If
    End Sub

    ''' <summary>
    ''' The viewer starts hidden so the report list is shown first. Each module case sets the
    ''' report-module predicate, window caption, source table, table number and the data-center name
    ''' used by saved-filter lookups.
    ''' </summary>
    Private Sub ReportsForm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        CrystalReportViewer1.Hide()

        Select Case ReportModule
            Case "CONTACTS", "CONTACTS-REPORTS"
                ' Contact financial reports are added only when the user passes the "&Invoices
                ' Management" check and IsModuleInstalled("PRO", False) is True. Both sides are
                ' always evaluated, because And does not short-circuit.
                If Security.ValidUser("&Invoices Management", False) And IsModuleInstalled("PRO", False) Then
                    _reportsWhere = "Results_Reports.ReportModule = 'CONTACTS-REPORTS' OR Results_Reports.ReportModule = 'CONTACTS-SUMMARY' OR Results_Reports.ReportModule = 'CONTACTS-FINANCIAL'"
                Else
                    _reportsWhere = "Results_Reports.ReportModule = 'CONTACTS-REPORTS' OR Results_Reports.ReportModule = 'CONTACTS-SUMMARY'"
                End If

                Text = "Contacts Reports"
                _sourceTable = "Results_Contacts"
                _tableNumber = G_con_intTableContacts
                _dataCenter = "Contacts"

            Case "CONTACTS-REPORTS-LABELS"
                If Security.ValidUser("&Invoices Management", False) And IsModuleInstalled("PRO", False) Then
                    _reportsWhere = "Results_Reports.ReportModule = 'CONTACTS-REPORTS' OR Results_Reports.ReportModule = 'CONTACTS-SUMMARY' OR Results_Reports.ReportModule = 'CONTACTS-LABELS' OR Results_Reports.ReportModule = 'CONTACTS-FINANCIAL'"
                Else
                    _reportsWhere = "Results_Reports.ReportModule = 'CONTACTS-REPORTS' OR Results_Reports.ReportModule = 'CONTACTS-LABELS' OR Results_Reports.ReportModule = 'CONTACTS-SUMMARY'"
                End If

                Text = "Contacts Reports & Labels"
                _sourceTable = "Results_Contacts"
                _tableNumber = G_con_intTableContacts
                _dataCenter = "Contacts"

            Case "CONTACTS-LABELS"
                _reportsWhere = "Results_Reports.ReportModule = 'CONTACTS-LABELS'"

                Text = "Contacts Labels"
                _sourceTable = "Results_Contacts"
                _tableNumber = G_con_intTableContacts
                _dataCenter = "Contacts"

            Case "CONTACTS-SUMMARY"
                _reportsWhere = "Results_Reports.ReportModule = 'CONTACTS-SUMMARY'"

                Text = "Contacts Summary Reports"
                _sourceTable = "Results_Contacts"
                _tableNumber = G_con_intTableContacts
                _dataCenter = "Contacts"

            Case "CONTACTS-DUPLICATES"
                _reportsWhere = "Results_Reports.ReportModule = 'CONTACTS-DUPLICATES'"

                Text = "Potential Duplicates Reports"
                _sourceTable = "Results_Contacts"
                _tableNumber = G_con_intTableContacts
                _dataCenter = "Contacts"

            Case "ASSOCIATES-REPORTS"
                _reportsWhere = "Results_Reports.ReportModule = 'ASSOCIATES-REPORTS' OR Results_Reports.ReportModule = 'ASSOCIATES-LABELS'"

                Text = "Associates Reports"
                _sourceTable = "Results_ContactsAssociates"
                _tableNumber = G_con_intTableContactAssociates
                _dataCenter = "Associates"

            Case "ACTIVITIES"
                ' Modules matched with LIKE take any ReportModule that starts with the module
                ' name, using the wildcard SQLWildCard returns for the current database type.
                _reportsWhere = "Results_Reports.ReportModule LIKE 'ACTIVITIES" & SQLWildCard(Sys.DB_Type, True)

                Text = "Activities / Calendar Reports"
                _sourceTable = "Results_Activities"
                _tableNumber = G_con_intTableActivities
                _dataCenter = "Activities"

            Case "TIMESHEETS"
                _reportsWhere = "Results_Reports.ReportModule LIKE 'TIMESHEETS" & SQLWildCard(Sys.DB_Type, True)

                Text = "Timesheets Reports"
                _sourceTable = "Results_Activities"
                _tableNumber = G_con_intTableActivities
                _dataCenter = "Activities"

            Case "SERVICE-ORDERS", "SERVICE ORDERS"
                _reportsWhere = "Results_Reports.ReportModule LIKE 'SERVICE-ORDERS" & SQLWildCard(Sys.DB_Type, True)

                Text = "Service Orders Reports"
                _sourceTable = "Results_Activities"
                _tableNumber = G_con_intTableActivityServices
                _dataCenter = "Service Orders"

            Case "PROJECTS"
                Text = "Projects & Contracts Reports"
                _sourceTable = "Results_Projects"
                _tableNumber = G_con_intTableProjects
                _reportsWhere = "Results_Reports.ReportModule LIKE 'PROJECTS" & SQLWildCard(Sys.DB_Type, True)
                _dataCenter = "Projects"
            Case "SALES-OPPORTUNITIES", "SALES OPPORTUNITIES"
                Text = "Sales Opportunities Reports"
                _sourceTable = "Results_Projects"
                ' The table number is a fixed literal here, not a named constant, and is passed on
                ' unchanged.
                _tableNumber = 89
                _reportsWhere = "Results_Reports.ReportModule LIKE 'SALES-REPORTS" & SQLWildCard(Sys.DB_Type, True)
                _dataCenter = "Sales Opportunities"
            Case "ORDERS-INVOICES"
                Text = "Invoices Reports"
                _reportsWhere = "Results_Reports.ReportModule = 'ORDERS-INVOICES'"
                _sourceTable = "Results_Orders"
                _tableNumber = 43
                _dataCenter = "Invoices"

            Case "ORDERS", "INVOICES"
                Text = "Invoices Reports"
                _reportsWhere = "Results_Reports.ReportModule = 'ORDERS-REPORTS' OR Results_Reports.ReportModule = 'ORDERS-SUMMARY'"
                _sourceTable = "Results_Orders"
                _tableNumber = 43
                _dataCenter = "Invoices"

            Case "ORDERSDETAIL"
                Text = "Invoices Detail (Line Items) Reports"
                _reportsWhere = "Results_Reports.ReportModule LIKE 'ORDERSDETAIL" & SQLWildCard(Sys.DB_Type, True)
                _sourceTable = "Results_OrdersDetail"
                _tableNumber = 45
                _dataCenter = "Invoices"

            Case "PAYMENTS"
                Text = "Payments Reports"
                _reportsWhere = "Results_Reports.ReportModule LIKE 'PAYMENTS" & SQLWildCard(Sys.DB_Type, True)
                _sourceTable = "Results_Payments"
                _tableNumber = G_con_intTablePayments
                _dataCenter = "Payments"

            Case "PRODUCTS"
                Text = "Products & Pricing Reports"
                _reportsWhere = "Results_Reports.ReportModule LIKE 'PRODUCTS" & SQLWildCard(Sys.DB_Type, True)
                _sourceTable = "Results_Products"
                _tableNumber = 44
                _dataCenter = "Products"

            Case "EXPENSES"
                Text = "Expenses Reports"
                _reportsWhere = "Results_Reports.ReportModule LIKE 'EXPENSES" & SQLWildCard(Sys.DB_Type, True)
                _sourceTable = "Results_Expenses"
                _tableNumber = 42
                _dataCenter = "Expenses"

            Case "QUOTES"
                Text = "Quotes Reports"
                _reportsWhere = "Results_Reports.ReportModule LIKE 'QUOTES" & SQLWildCard(Sys.DB_Type, True)
                _sourceTable = "Results_Quotes"
                _tableNumber = G_con_intTableQuotes
                _dataCenter = "Quotes"

            Case "SALES-ORDERS", "SALES ORDERS"
                Text = "Sales Orders"
                _reportsWhere = "Results_Reports.ReportModule = 'SALES-ORDERS'"
                _sourceTable = "Results_SalesOrders"
                _tableNumber = 124
                _dataCenter = "Sales Orders"

            Case "PURCHASE-ORDERS", "PURCHASE ORDERS"
                Text = "Purchase Orders"
                _reportsWhere = "Results_Reports.ReportModule = 'PURCHASE-ORDERS'"
                _sourceTable = "Results_PurchaseOrders"
                _tableNumber = 126
                _dataCenter = "Purchase Orders"

            ' An unrecognised module shows a message and then falls back to the contacts reports.
            ' The "UNKNOWN" data center is replaced by "Contacts" a few statements later.
            Case Else

                ' Some unknown module...load main reports in contacts module

                _dataCenter = "UNKNOWN"

                Dim errorMessage As String = "Reports module " & ReportModule & " was not found."

                MsgBox(errorMessage)

                _reportsWhere = "Results_Reports.ReportModule = 'CONTACTS-REPORTS' OR Results_Reports.ReportModule = 'CONTACTS-SUMMARY'"

                Text = "Contacts Reports"
                _sourceTable = "Results_Contacts"
                _tableNumber = G_con_intTableContacts
                _dataCenter = "Contacts"

        End Select

        ' The grid is loaded before the saved searches, and both need the module fields set by the
        ' Select above.
        LoadGrid()

        LoadNamedSearches(_tableNumber)

        ' With a preset saved search, the first report row is activated, which loads its stored
        ' filter. The query is then applied, and the combo is moved to the matching row.
        ' SingleOrDefault gives Nothing when no row matches and throws when several do.
        If AdvancedQueryRowID <> 0 Then
            If Not BaseGridView.Rows Is Nothing AndAlso BaseGridView.Rows.Count > 0 Then

                Dim row As UltraGridRow = BaseGridView.Rows.GetRowWithListIndex(0)

                If Not row Is Nothing Then BaseGridView.ActiveRow = row
            End If

            GetAdvancedQuery(AdvancedQueryRowID)

            RecordsCombo.SelectedRow = RecordsCombo.Rows.Cast(Of UltraGridRow).SingleOrDefault(Function(row As UltraGridRow) row.GetCellValue("RowID") = AdvancedQueryRowID)
        End If
    End Sub

    ''' <summary>
    ''' Detaches the report from the viewer before closing and disposing it, so the loaded document
    ''' is released when the form closes.
    ''' </summary>
    Private Sub ReportsForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Dim loadedReport As ReportDocument = TryCast(CrystalReportViewer1.ReportSource, ReportDocument)

        CrystalReportViewer1.ReportSource = Nothing

        If loadedReport IsNot Nothing Then
            loadedReport.Close()
            loadedReport.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Configures one bound grid column by key and does nothing if the key is absent. Every column
    ''' is read-only and excluded from filtering, grouping and the column chooser. A width of -1
    ''' keeps the current width, except that the Date, Time, Image and CheckBox types then apply
    ''' their own default widths.
    ''' </summary>
    Private Sub SetColumn(ByVal fieldName As String, ByVal headerText As String, ByVal columnType As BaseGridControl.ColumnType, ByVal width As Integer, Optional ByVal textHAlign As Infragistics.Win.HAlign = Nothing, Optional ByVal hide As Boolean = False)
        Dim ultraGridColumn As UltraGridColumn

        ultraGridColumn = BaseGridView.DisplayLayout.Bands(0).Columns(fieldName)

        If Not ultraGridColumn Is Nothing Then
            With ultraGridColumn
                .AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
                .AllowGroupBy = Infragistics.Win.DefaultableBoolean.[False]
                .AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.Default
                .CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
                .CellAppearance.TextVAlign = Infragistics.Win.VAlign.Middle
                .ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
                .FilterClearButtonVisible = DefaultableBoolean.[False]
                .Header.Caption = headerText.Trim
                .Header.Fixed = False
                .Hidden = hide
                ' Only the column whose key equals the primary ID name gets its key as Tag; all
                ' other columns get "".
                .Tag = IIf(_primaryIDName = .Key, .Key, "")
                .VertScrollBar = False

                If width <> -1 Then .Width = width

                Select Case columnType
                    Case BaseGridControl.ColumnType.Text
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Default
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                    Case BaseGridControl.ColumnType.NumericText
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.TrackBar
                        .Format = "F"
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    Case BaseGridControl.ColumnType.Currency
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Currency
                        .Format = "C2"
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    Case BaseGridControl.ColumnType.Decimal
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Double
                        .Format = "0.00"
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    Case BaseGridControl.ColumnType.Date
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Date
                        .Format = Program.DateFormat
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                        If width = -1 Then .Width = 120
                    Case BaseGridControl.ColumnType.Time
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Time
                        .Format = "hh:mm tt"
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                        If width = -1 Then .Width = 86
                    Case BaseGridControl.ColumnType.DateTime
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DateTime
                        .Format = Program.DateFormat & " hh:mm tt"
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                    Case BaseGridControl.ColumnType.Image
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Image
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                        If width = -1 Then .Width = 40
                    Case BaseGridControl.ColumnType.CheckBox
                        .Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
                        .CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
                        .AllowRowFiltering = DefaultableBoolean.False
                        .FilterOperatorLocation = Infragistics.Win.UltraWinGrid.FilterOperatorLocation.Hidden
                        If width = -1 Then .Width = 40
                    Case Else
                End Select

                ' Comparing with Nothing tests against the enum's zero value, so only a non-zero
                ' alignment overrides the one set by the column type.
                If textHAlign <> Nothing Then
                    .CellAppearance.TextHAlign = textHAlign
                End If
            End With
        End If

    End Sub

    Private Sub SetPrimaryIDName(ByVal primaryIDName As String)
        _primaryIDName = primaryIDName
    End Sub

    ''' <summary>
    ''' Shows the combined filter in the criteria label on one line by turning carriage returns and
    ''' line feeds into spaces. With no filters, the label reads "&lt;&lt;Include All
    ''' Records&gt;&gt;".
    ''' </summary>
    Private Sub SetReportCriteriaLabelText()
        Dim filterExpression As String

        filterExpression = QBIGlobals.NullB(CurrentFilterExpression)
        filterExpression = Replace(filterExpression, Chr(13), " ")
        filterExpression = Replace(filterExpression, Chr(10), " ")

        ReportCriteriaLabel.SharedProps.Caption = filterExpression
    End Sub

    ''' <summary>
    ''' Group tree and drill-down are enabled only for reports flagged "Y" in ShowGroupingTree. The
    ''' viewer's own print and export buttons are hidden, so those actions run only through the form
    ''' toolbar, which also handles the PrintedDate update.
    ''' </summary>
    Private Sub SetReportViewerProperties(ByVal showRefresh As Boolean, ByVal showGroupingTree As Boolean)
        With CrystalReportViewer1
            .EnableDrillDown = showGroupingTree
            .ShowLogo = False
            .ShowCloseButton = False
            .ShowExportButton = False
            .ShowGroupTreeButton = showGroupingTree
            .ShowParameterPanelButton = False
            .ShowPrintButton = False
            .ShowRefreshButton = showRefresh
            .ToolPanelView = IIf(showGroupingTree, CrystalDecisions.Windows.Forms.ToolPanelViewType.GroupTree, CrystalDecisions.Windows.Forms.ToolPanelViewType.None)
        End With
    End Sub

#End Region


    ''' <summary>
    ''' Double-clicking a data row acts like pressing Preview, with the current caption of
    ''' PreviewButton deciding whether it opens. Filter and summary rows are ignored.
    ''' </summary>
    Protected Overridable Sub BaseGridView_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles BaseGridView.DoubleClickRow
        If TypeOf (e.Row) Is UltraGridFilterRow OrElse TypeOf (e.Row) Is UltraGridSummaryRow Then Exit Sub

        e.Row.Selected = True
        BaseGridView.ActiveRow = e.Row

        UltraToolbarsManager_ToolClick(sender, New ToolClickEventArgs(PreviewButton, Nothing))

    End Sub

    Private Sub UltraToolbarsManager_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles UltraToolbarsManager1.ToolClick
        ' Without an active report row, only AddFilter and Exit do anything.
        If BaseGridView.ActiveRow Is Nothing Then
            Select Case e.Tool.Key
                Case "AddFilter"
                    AddCustomFilter()
                Case "Exit"
                    Me.Close()
            End Select
        Else
            Dim activeRow As UltraGridRow = BaseGridView.ActiveRow
            ' These values come from the active row's hidden columns; the ReportID value is
            ' converted to Integer implicitly.
            Dim reportID As Integer = activeRow.Cells("ReportID").Value
            Dim reportName As String = activeRow.Cells("ReportName").Value.ToString
            Dim showGroupingTree As Boolean = activeRow.Cells("ShowGroupingTree").Value.ToString = "Y"

            Select Case e.Tool.Key
                Case "AddFilter"
                    AddCustomFilter()
                    ' After a new filter, an open preview is reloaded so it shows the filtered
                    ' records.
                    If CrystalReportViewer1.Visible Then LoadReport(reportName, GetReportFileName(reportName))
                Case "Preview"
                    ' Preview is a toggle driven by the caption text. The grid is always shown
                    ' first. "Open Preview" loads the report, shows the viewer and flips the
                    ' caption. Any other caption just resets it, leaving the grid visible. A
                    ' failed load keeps the grid and the "Open Preview" caption.
                    CrystalReportViewer1.Hide()
                    BaseGridView.Show()
                    If e.Tool.SharedProps.Caption = "Open Preview" Then
                        If LoadReport(reportName, GetReportFileName(reportName)) Then

                            SetReportViewerProperties(False, showGroupingTree)
                            CrystalReportViewer1.Show()
                            BaseGridView.Hide()

                            e.Tool.SharedProps.Caption = "Close Preview"
                        End If
                    Else
                        e.Tool.SharedProps.Caption = "Open Preview"
                    End If
                Case "Print"
                    ' Print, Export and Email each reload the report file first, so the current
                    ' filter and connection settings apply, and they stop if the load fails.
                    If LoadReport(reportName, GetReportFileName(reportName)) Then PrintLoadedReport(reportName)
                Case "Export"
                    If LoadReport(reportName, GetReportFileName(reportName)) Then ExportLoadedReport()
                Case "Email"
                    If LoadReport(reportName, GetReportFileName(reportName)) Then EmailLoadedReport()
                Case "Maintain"
                    MaintainReports(reportID)
                Case "Exit"
                    Me.Close()
            End Select
        End If
    End Sub

End Class
