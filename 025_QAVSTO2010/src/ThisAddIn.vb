Imports Office = Microsoft.Office.Core

''' <summary>
''' The class that Outlook loads. At startup it hands the host's Outlook to the modules (golApp, objOutlook,
''' gActivatedExplorer), sets the version label and loads the settings; Office then asks it for the ribbon.
''' </summary>
Public Class ThisAddIn
    Inherits Microsoft.Office.Tools.Outlook.OutlookAddInBase

    Public Sub New()
        Globals.ThisAddIn = Me
    End Sub

    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Startup
        LogMe("*START*")
        golApp = Application
        objOutlook = Application
        gActivatedExplorer = Application.ActiveExplorer
        strVerLabel = strVer
        LoadIniTabFromINI()
    End Sub

    Protected Overrides Function CreateRibbonExtensibilityObject() As Office.IRibbonExtensibility
        Return New Ribbon1()
    End Function
End Class

Partial Friend NotInheritable Class Globals
    Private Shared _ThisAddIn As ThisAddIn
End Class
