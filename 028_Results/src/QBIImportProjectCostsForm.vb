' Imports project costs for a chosen date range and logs the run. On load the form sets the shared
' import kind, fills the start date from the last import and sets the end date five years ahead.
' Begin marks the job as code 22 and runs JobPnLBetween over the two dates, reporting progress to
' the form. It then saves today as the last import date and refreshes the menu dates. In
' all-imports mode the form runs Begin itself and then closes.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Public Class QBIImportProjectCostsForm

    Private m_strImportType As String

    Private Sub QBIImportProjectCosts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = ImportForm.Icon

        g_strImportWhat = "ProjCost"
        m_strImportType = "Project Costs"

        dtmLastImport.Value = GetLastDateImport()

        cmdViewLog.Visible = False
        cmdDetailLog.Visible = False

        txtProgress.Visible = False
        lblProgressLbl.Visible = False

        ' The end date lies five years ahead, so the range reaches well past today.
        dtmEndDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Year, 5, Now)

        'If does it all, just do & quit...
        If g_blnDoingAll Then
            Me.Show()
            ' Year 1 is the default Date value, so the shared date replaces the stored one only
            ' once it has been set.
            If Year(g_dteAllInvoiceDate) <> 1 Then
                'set it from the var
                dtmLastImport.Value = g_dteAllInvoiceDate
            End If
            Call cmdBegin_Click(cmdBegin, New System.EventArgs())
            Me.Close()
        End If

    End Sub

    Private Sub cmdBegin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBegin.Click
        Dim iIndex As Integer
        Dim strWhat As String

        txtProgress.Visible = True
        lblProgressLbl.Visible = True

        MyDoEvents()

        g_intDoingWhat = 22

        LogMe("Import Job Costs started (1.2) by " & Security.ProperUserID & " changes between " & dtmLastImport.Text & " and " & dtmEndDate.Text & " on", 0)
        ' The same text goes to the general log (key 0) and to this job's detail log, keyed
        ' negative 400 plus the job code, here -422.
        LogMe("Import Job Costs started (1.2) by " & Security.ProperUserID & " changes between " & dtmLastImport.Text & " and " & dtmEndDate.Text & " on", -(400 + g_intDoingWhat))

        JobPnLBetween(CDate(dtmLastImport.Text), CDate(dtmEndDate.Text), 0, txtProgress)

        cmdViewLog.Visible = True
        cmdDetailLog.Visible = True

        MyDoEvents()

        strWhat = "QBI_LastProjCostImportDate"
        ' Today's date is stored as yyyy/mm/dd only after the import returns. Menu buttons 1 to 22
        ' then reload their shown dates.
        WriteIniParam("[QBI]", strWhat, VB6.Format(Now, "yyyy/mm/dd"), "")

        For iIndex = 1 To 22
            QBIDesktopForm.UpdateMenuButtonDates(iIndex)
        Next

    End Sub

    Private Sub cmdDetailLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetailLog.Click
        ' Opens the detail log under 400 plus the current job code, which is 422 after a run here,
        ' without the minus sign used when writing.
        ShowTheLog(CStr(400 + g_intDoingWhat))
    End Sub

    Private Sub cmdViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewLog.Click
        ShowTheLog("")
    End Sub
End Class
