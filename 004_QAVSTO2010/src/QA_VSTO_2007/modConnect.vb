' Keeps the shared ribbon handles and lets callers make Outlook re-query both ribbons' callbacks,
' logging whether each handle is set.
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.VisualBasic

Namespace QA_VSTO_2007
Module modConnect
    'ribbon freebie to notify changes
    Public g_ribbon As IRibbonUI
    Public g_ribbonCompose As IRibbonUI

    Public Sub ResetRibbon()
        modOutlook.LogMe("Resetting Ribbons, nothing? " & (g_ribbon Is Nothing) & " at " & Now)
        ' A missing main ribbon is skipped without a log line; only a missing compose ribbon gets
        ' logged.
        If g_ribbon Is Nothing Then
        Else
            g_ribbon.Invalidate()
        End If
        If g_ribbonCompose IsNot Nothing Then
            g_ribbonCompose.Invalidate()
        Else
            modOutlook.LogMe("No g_ribboncompose to invalidate")
        End If
    End Sub
End Module
End Namespace
