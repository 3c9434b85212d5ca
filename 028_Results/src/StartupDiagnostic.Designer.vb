<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StartupDiagnostic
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StartupDiagnostic))
    Me.bStartResults = New System.Windows.Forms.Button()
    Me.bQuit = New System.Windows.Forms.Button()
    Me.StartupMessagesPanel = New System.Windows.Forms.Panel()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.SuspendLayout()
    '
    'bStartResults
    '
    Me.bStartResults.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.bStartResults.Location = New System.Drawing.Point(569, 248)
    Me.bStartResults.Name = "bStartResults"
    Me.bStartResults.Size = New System.Drawing.Size(103, 24)
    Me.bStartResults.TabIndex = 0
    Me.bStartResults.Text = "Start Results"
    Me.bStartResults.UseVisualStyleBackColor = True
    '
    'bQuit
    '
    Me.bQuit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.bQuit.Location = New System.Drawing.Point(486, 248)
    Me.bQuit.Name = "bQuit"
    Me.bQuit.Size = New System.Drawing.Size(77, 24)
    Me.bQuit.TabIndex = 1
    Me.bQuit.Text = "Quit"
    Me.bQuit.UseVisualStyleBackColor = True
    '
    'StartupMessagesPanel
    '
    Me.StartupMessagesPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.StartupMessagesPanel.AutoScroll = True
    Me.StartupMessagesPanel.BackColor = System.Drawing.SystemColors.Control
    Me.StartupMessagesPanel.Location = New System.Drawing.Point(12, 25)
    Me.StartupMessagesPanel.Name = "StartupMessagesPanel"
    Me.StartupMessagesPanel.Size = New System.Drawing.Size(660, 217)
    Me.StartupMessagesPanel.TabIndex = 2
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(12, 9)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(233, 13)
    Me.Label1.TabIndex = 3
    Me.Label1.Text = "Click on any of the items below to email support."
    '
    'StartupDiagnostic
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(684, 284)
    Me.ControlBox = False
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.StartupMessagesPanel)
    Me.Controls.Add(Me.bQuit)
    Me.Controls.Add(Me.bStartResults)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.MinimumSize = New System.Drawing.Size(400, 300)
    Me.Name = "StartupDiagnostic"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Results Startup Diagnostics"
    Me.TopMost = True
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents bStartResults As System.Windows.Forms.Button
  Friend WithEvents bQuit As System.Windows.Forms.Button
  Friend WithEvents StartupMessagesPanel As Panel
  Friend WithEvents Label1 As Label
End Class
