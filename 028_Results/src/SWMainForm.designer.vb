<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SWMainForm
	Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Initialize()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents ctlSWRefMain As TorviLin.ctlReference

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ctlSWRefMain = New TorviLin.ctlReference()
        Me.SuspendLayout()
        '
        'ctlSWRefMain
        '
        Me.ctlSWRefMain.CalcHeight = CType(474, Long)
        Me.ctlSWRefMain.CalcWidth = CType(1791, Long)
        Me.ctlSWRefMain.HideAdd = False
        Me.ctlSWRefMain.HideDelete = False
        Me.ctlSWRefMain.HidePrint = False
        Me.ctlSWRefMain.HideReplicate = False
        Me.ctlSWRefMain.intDBType = 0
        Me.ctlSWRefMain.Location = New System.Drawing.Point(0, 0)
        Me.ctlSWRefMain.Name = "ctlSWRefMain"
        Me.ctlSWRefMain.QBAdvFindName = ""
        Me.ctlSWRefMain.Size = New System.Drawing.Size(680, 488)
        Me.ctlSWRefMain.strActivity = "NOACT"
        Me.ctlSWRefMain.SysRowID = Nothing
        Me.ctlSWRefMain.TabIndex = 0
        Me.ctlSWRefMain.TableNumber = CType(0, Long)
        Me.ctlSWRefMain.ViewOnly = False
        '
        'SWMainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(678, 487)
        Me.Controls.Add(Me.ctlSWRefMain)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(246, 256)
        Me.MinimizeBox = False
        Me.Name = "SWMainForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data Entry Test"
        Me.ResumeLayout(False)

    End Sub

End Class
