' Runs an invoice-type import from this form. ImportInvoicesStart sets shared form and global
' state and writes a log header. It can run an optional pre-processing pass, then runs the real
' pass through DoFastInvoiceImport for the kind of document chosen by m_strDoWhat. Errors recorded
' during pre-processing, in m_blnGoodImport and m_strWhatsWrong, stop the run before the real
' pass. A completed run saves the last-import date to the ini file and refreshes the desktop
' form's menu dates, while g_blnExitClicked turns the finish into an aborted log entry instead.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class QBIImportInvoicesForm
    Inherits System.Windows.Forms.Form

    Public Sub ImportInvoicesStart()
        Dim intSelect As Short
        Dim strResult As String
        Dim strTransMeth As String
        intSelect = 0
        Dim blnSoloImport As Boolean
        blnSoloImport = True
        ' g_intDoingWhat selects the log, so with 5 the next call passes -405 and ShowTheLog later
        ' receives "405".
        g_intDoingWhat = 5          'invoices
        LogMe("", -(400 + g_intDoingWhat))
        LogMe("", 451)              'separator line
        Me.cmdViewLog.Visible = False
        Me.cmdDetailLog.Visible = False
        Me.txtProgress.Visible = True
        Me.txtProgress.Text = "Starting..."
        Me.lblProgressLbl.Visible = True
        Me.dtmLastImport.Visible = True
        Me.dtmLastImport.Enabled = True
        Me.dtmLastImport.Focus()
        ' The Begin button stays disabled until one of the exit paths below enables it again,
        ' which keeps a second import from starting while this one runs.
        Me.cmdBegin.Enabled = False
        MyDoEvents()
        LoadTaxCodes(txtProgress, True)

        ' These fields are read by the import routines rather than passed to them, so they must be
        ' set before any DoFastInvoiceImport call.
        m_txtProgress = txtProgress
        m_blnPre = True
        m_dteLastImport = dtmLastImport.Value
        'Set importing verification to true
        m_blnGoodImport = True
        'Clear the log of errors
        m_strWhatsWrong = ""
        LogMe("", 0)                'date/time
        LogMe("", 6)                'line
        'Do the selected import
        LogMe("", 6)                'line
        'Record the import header
        LogMe("", 7)                'just a line
        ' The checkbox decides whether the From/To range is read as transaction dates or modified
        ' dates, and the same flag is passed to every import call.
        strTransMeth = IIf(cbUseTransacDate.Checked, "transaction", "modified")
        strResult = "Import " & M_strImportType & " started using From/To " & strTransMeth & " dates: " & m_dteLastImport & " " & dtmEndDate.Text & " by " & _
                     Program.Security.ProperUserID & " on"
        LogMe(strResult, 0)         'the date
        LogMe(strResult, 6)         '=========
        LogMe(strResult, 7)
        LogMe(strResult, 451)       'separator line
        GetResultsProductCodeLength()
        'Do preprocessing if the user wants
        If cbPreprocess.Checked = True Then
            ' Pre-processing calls the same importer while m_blnPre is True, so records are
            ' checked without running the real pass.
            g_lngImpExpProc = 0
            m_strPre = "Pre-process: "
            LogMe(M_strImportType & " Pre-processing started", 0)
            'Do all invoices between the user-entered dates in fast mode
            If m_strDoWhat = "SalesOrder" Then
                DoFastInvoiceImport(dtmLastImport.Value, "SalesOrder", "", dtmEndDate.Value, cbUseTransacDate.Checked)
            ElseIf m_strDoWhat = "PurchaseOrder" Then
                DoFastInvoiceImport(dtmLastImport.Value, "PurchaseOrder", "", dtmEndDate.Value, cbUseTransacDate.Checked)
            ElseIf m_strDoWhat = "DORLEDEXDisb" Then
                DoFastInvoiceImport(dtmLastImport.Value, "DORLEDEXDisb", "", dtmEndDate.Value, cbUseTransacDate.Checked)
            Else
                ' The default branch checks sales receipts before invoices, which is the reverse
                ' of the order used in the real pass.
                DoFastInvoiceImport(dtmLastImport.Value, "SalesReceipt", "", dtmEndDate.Value, cbUseTransacDate.Checked)
                DoFastInvoiceImport(dtmLastImport.Value, "Invoice", "", dtmEndDate.Value, cbUseTransacDate.Checked)
            End If
            'If there were any errors, tell the user to quit QBI
            'after importing in QB, print the statements and refund checks
            'again should work better if QBI doesn't crash again
            If m_blnGoodImport = False Then
                ' On any pre-processing error the method stops here and re-enables the controls,
                ' so the real pass never runs on data that failed the check.
                If MsgBox("Preprocessing found errors. Click Yes to see the file containing: " & Chr(13) & m_strWhatsWrong, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    NotepadString((m_strWhatsWrong))
                End If
                Me.cmdViewLog.Visible = True
                Me.cmdDetailLog.Visible = True
                Me.cmdBegin.Enabled = True
                Exit Sub
            End If
        End If
        ' Clearing the pre-process flags and counters here means the completion message reports
        ' only records from the real pass.
        m_strPre = ""
        m_blnPre = False
        m_blnGoodImport = True
        g_lngImpExpCount = 0
        g_lngImpExpProc = 0
        If m_strDoWhat = "SalesOrder" Then
            DoFastInvoiceImport(dtmLastImport.Value, "SalesOrder", "", dtmEndDate.Value, cbUseTransacDate.Checked)
            g_strImportWhat = "SalesOrder"
        ElseIf m_strDoWhat = "PurchaseOrder" Then
            DoFastInvoiceImport(dtmLastImport.Value, "PurchaseOrder", "", dtmEndDate.Value, cbUseTransacDate.Checked)
            g_strImportWhat = "PurchaseOrder"
        ElseIf m_strDoWhat = "DORLEDEXDisb" Then
            DoFastInvoiceImport(dtmLastImport.Value, "DORLEDEXDisb", "", dtmEndDate.Value, cbUseTransacDate.Checked)
            g_strImportWhat = "DORLEDEXDisb"
        Else
            ' Task #56 - Split AR invoice importer into DORLEDEX/FENMEDOR/Events/Hub invoice sections
            'sales receipts needs to stay the same way.
            If GetIniCheckboxBoolean("QBI_SkipInvoiceImport", False) = False Then
                ' The ini setting can skip invoices on its own, and sales receipts below are still
                ' considered either way.
                DoFastInvoiceImport(dtmLastImport.Value, "Invoice", "", dtmEndDate.Value, cbUseTransacDate.Checked)
            Else
                MsgBox("Skipping invoice import due to QBI_SkipInvoiceImport ini file setting")
            End If
            ' Sales receipts are imported only when ranging by modified date and the user has not
            ' pressed Exit during the invoice pass.
            If cbUseTransacDate.CheckState = System.Windows.Forms.CheckState.Unchecked And g_blnExitClicked = False Then
                DoFastInvoiceImport(dtmLastImport.Value, "SalesReceipt", "", dtmEndDate.Value, cbUseTransacDate.Checked)
            End If
        End If
        If g_blnExitClicked = False Then
            Me.lblProgressLbl.Text = "Finished"
            LogMe("Import " & M_strImportType & " (" & CStr(g_lngImpExpCount) & " records) completed on", 0)
            LogMe("", 0)
            m_txtProgress.Text = "Import Completed (" & CStr(g_lngImpExpCount) & " records imported)."
            Application.DoEvents()
            ' The default branch does not set g_strImportWhat, so the key uses its current value,
            ' for example "SalesOrder" gives QBI_LastSalesOrderImportDate.
            Dim iniParam As String = "QBI_Last" & g_strImportWhat & "ImportDate"
            WriteIniParam("[QBI]", iniParam, VB6.Format(Now, "yyyy/mm/dd"), "")
            Dim index As Short
            ' The desktop form is asked to update menu buttons 1 through 24 so they show the newly
            ' saved date.
            For index = 1 To 24
                QBIDesktopForm.UpdateMenuButtonDates(index)
            Next index

        Else
            LogMe("Import " & M_strImportType & " (" & CStr(g_lngImpExpCount) & " records) aborted on", 0)
        End If
        If blnSoloImport Then
            Me.cmdViewLog.Visible = True
            Me.cmdDetailLog.Visible = True
            Me.cmdBegin.Enabled = True
        Else
            Me.txtProgress.Visible = False
            Me.lblProgressLbl.Visible = False
        End If
        ' The log is shown only for a single import, not during a run-all or an automatic contact
        ' run.
        If g_blnDoingAll = False And m_intAutoContactID = 0 Then
            ShowTheLog(CStr(400 + g_intDoingWhat))
            If g_blnImportantMsg Then
                ShowImportantMessage()
            End If
        End If
    End Sub


End Class
