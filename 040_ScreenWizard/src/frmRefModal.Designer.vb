<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRefModal
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CtlReference1 = New TorviLin.ctlReference()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'CtlReference1
        '
        Me.CtlReference1.CalcHeight = 603
        Me.CtlReference1.CalcWidth = 2132
        Me.CtlReference1.HideAdd = False
        Me.CtlReference1.HideDelete = False
        Me.CtlReference1.HidePrint = False
        Me.CtlReference1.HideReplicate = False
        Me.CtlReference1.intDBType = 0
        Me.CtlReference1.Location = New System.Drawing.Point(3, 3)
        Me.CtlReference1.Name = "CtlReference1"
        Me.CtlReference1.QBAdvFindName = ""
        Me.CtlReference1.Size = New System.Drawing.Size(618, 382)
        Me.CtlReference1.strActivity = CType(Nothing, String)
        Me.CtlReference1.SysRowID = Nothing
        Me.CtlReference1.TabIndex = 0
        Me.CtlReference1.TableNumber = 0
        Me.CtlReference1.ViewOnly = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmRefModal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(633, 394)
        Me.Controls.Add(Me.CtlReference1)
        Me.Name = "frmRefModal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmRefModal"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtlReference1 As TorviLin.ctlReference
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
