' Keeps the main and compose ribbon handles and invalidates whichever are set, so Office
' re-queries their control callbacks.
Imports QA_VSTO_2010.modOutlook
Module modConnect


    Public g_ribbon As Microsoft.Office.Core.IRibbonUI
    Public g_ribbonCompose As Microsoft.Office.Core.IRibbonUI


    Public Sub ResetRibbon()
        LogMe("Resetting Ribbons, nothing? " & (g_ribbon Is Nothing) & " at " & Now)
        If Not g_ribbon Is Nothing Then g_ribbon.Invalidate()
        ' Handles that are not set are skipped, but only a missing compose ribbon gets logged.
        If Not g_ribbonCompose Is Nothing Then
            g_ribbonCompose.Invalidate()
        Else
            LogMe("No g_ribboncompose to invalidate")
        End If
    End Sub

End Module
