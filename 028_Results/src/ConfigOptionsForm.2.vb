Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinDock
Imports Infragistics.Win


Partial Friend Class ConfigOptionsForm
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    Public DBConnectOnly As Boolean = False
    Public FileLocationsOnly As Boolean = False
    Public StartupTab As Integer = 0
    Private _firstTimeThrough As Boolean = True

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Components are managed objects, so they are released only on an explicit Dispose, not
        ' from the finalizer path.
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths so the form's own resources are still freed.
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer

#End Region

End Class
