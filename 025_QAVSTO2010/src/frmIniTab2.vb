' Designer-generated half of a Windows form: the constructor builds the controls through
' InitializeComponent, and Dispose releases the component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIniTab2
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit Dispose call, and may be Nothing when
            ' no components were added.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is still disposed if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents frmNoActivity2 As System.Windows.Forms.Panel
    Friend WithEvents _SSTab1_ActivityOptions As System.Windows.Forms.TabPage
    Friend WithEvents cbActivityCompleted As System.Windows.Forms.CheckBox
End Class
