<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TSheetsWeb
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TSheetsWeb))
        Me.WB1 = New System.Windows.Forms.WebBrowser()
        Me.fraMyControls = New System.Windows.Forms.GroupBox()
        Me.cmdOAuth1 = New System.Windows.Forms.Button()
        Me.cmdClickLogout = New System.Windows.Forms.Button()
        Me.cmdTimerOff = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdSubmit = New System.Windows.Forms.Button()
        Me.lbx1 = New System.Windows.Forms.ListBox()
        Me.cmdUserNamePW = New System.Windows.Forms.Button()
        Me.cmdClickLoginLink = New System.Windows.Forms.Button()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.cmdNavToTSheets = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.fraMyControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'WB1
        '
        Me.WB1.Location = New System.Drawing.Point(31, 21)
        Me.WB1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WB1.Name = "WB1"
        Me.WB1.ScrollBarsEnabled = False
        Me.WB1.Size = New System.Drawing.Size(586, 509)
        Me.WB1.TabIndex = 0
        Me.WB1.Url = New System.Uri("", System.UriKind.Relative)
        '
        'fraMyControls
        '
        Me.fraMyControls.Controls.Add(Me.cmdOAuth1)
        Me.fraMyControls.Controls.Add(Me.cmdClickLogout)
        Me.fraMyControls.Controls.Add(Me.cmdTimerOff)
        Me.fraMyControls.Controls.Add(Me.cmdClear)
        Me.fraMyControls.Controls.Add(Me.cmdSubmit)
        Me.fraMyControls.Controls.Add(Me.lbx1)
        Me.fraMyControls.Controls.Add(Me.cmdUserNamePW)
        Me.fraMyControls.Controls.Add(Me.cmdClickLoginLink)
        Me.fraMyControls.Controls.Add(Me.cmdTest)
        Me.fraMyControls.Controls.Add(Me.cmdNavToTSheets)
        Me.fraMyControls.Location = New System.Drawing.Point(624, 12)
        Me.fraMyControls.Name = "fraMyControls"
        Me.fraMyControls.Size = New System.Drawing.Size(210, 485)
        Me.fraMyControls.TabIndex = 7
        Me.fraMyControls.TabStop = False
        Me.fraMyControls.Text = "fraMyControls"
        '
        'cmdOAuth1
        '
        Me.cmdOAuth1.Location = New System.Drawing.Point(6, 133)
        Me.cmdOAuth1.Name = "cmdOAuth1"
        Me.cmdOAuth1.Size = New System.Drawing.Size(94, 23)
        Me.cmdOAuth1.TabIndex = 16
        Me.cmdOAuth1.Text = "OAuth 1"
        Me.cmdOAuth1.UseVisualStyleBackColor = True
        '
        'cmdClickLogout
        '
        Me.cmdClickLogout.Location = New System.Drawing.Point(104, 19)
        Me.cmdClickLogout.Name = "cmdClickLogout"
        Me.cmdClickLogout.Size = New System.Drawing.Size(92, 23)
        Me.cmdClickLogout.TabIndex = 15
        Me.cmdClickLogout.Text = "Click Logout"
        Me.cmdClickLogout.UseVisualStyleBackColor = True
        '
        'cmdTimerOff
        '
        Me.cmdTimerOff.Location = New System.Drawing.Point(6, 104)
        Me.cmdTimerOff.Name = "cmdTimerOff"
        Me.cmdTimerOff.Size = New System.Drawing.Size(94, 23)
        Me.cmdTimerOff.TabIndex = 14
        Me.cmdTimerOff.Text = "Stop Timers"
        Me.cmdTimerOff.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(40, 456)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(131, 23)
        Me.cmdClear.TabIndex = 13
        Me.cmdClear.Text = "clear list"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'cmdSubmit
        '
        Me.cmdSubmit.Location = New System.Drawing.Point(6, 74)
        Me.cmdSubmit.Name = "cmdSubmit"
        Me.cmdSubmit.Size = New System.Drawing.Size(92, 23)
        Me.cmdSubmit.TabIndex = 12
        Me.cmdSubmit.Text = "Submit"
        Me.cmdSubmit.UseVisualStyleBackColor = True
        '
        'lbx1
        '
        Me.lbx1.FormattingEnabled = True
        Me.lbx1.Location = New System.Drawing.Point(19, 186)
        Me.lbx1.Name = "lbx1"
        Me.lbx1.Size = New System.Drawing.Size(170, 264)
        Me.lbx1.TabIndex = 11
        '
        'cmdUserNamePW
        '
        Me.cmdUserNamePW.Location = New System.Drawing.Point(104, 46)
        Me.cmdUserNamePW.Name = "cmdUserNamePW"
        Me.cmdUserNamePW.Size = New System.Drawing.Size(92, 23)
        Me.cmdUserNamePW.TabIndex = 10
        Me.cmdUserNamePW.Text = "type Nm/pw"
        Me.cmdUserNamePW.UseVisualStyleBackColor = True
        '
        'cmdClickLoginLink
        '
        Me.cmdClickLoginLink.Location = New System.Drawing.Point(6, 46)
        Me.cmdClickLoginLink.Name = "cmdClickLoginLink"
        Me.cmdClickLoginLink.Size = New System.Drawing.Size(92, 23)
        Me.cmdClickLoginLink.TabIndex = 9
        Me.cmdClickLoginLink.Text = "Click Login"
        Me.cmdClickLoginLink.UseVisualStyleBackColor = True
        '
        'cmdTest
        '
        Me.cmdTest.Location = New System.Drawing.Point(104, 75)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.Size = New System.Drawing.Size(92, 23)
        Me.cmdTest.TabIndex = 8
        Me.cmdTest.Text = "Testing"
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'cmdNavToTSheets
        '
        Me.cmdNavToTSheets.Location = New System.Drawing.Point(6, 17)
        Me.cmdNavToTSheets.Name = "cmdNavToTSheets"
        Me.cmdNavToTSheets.Size = New System.Drawing.Size(94, 23)
        Me.cmdNavToTSheets.TabIndex = 7
        Me.cmdNavToTSheets.Text = "Nav to TSheets"
        Me.cmdNavToTSheets.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(238, 5)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(39, 13)
        Me.lblStatus.TabIndex = 8
        Me.lblStatus.Text = "Label1"
        '
        'TSheetsWeb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(835, 542)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.fraMyControls)
        Me.Controls.Add(Me.WB1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TSheetsWeb"
        Me.Text = "TSheets Web"
        Me.fraMyControls.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WB1 As System.Windows.Forms.WebBrowser
    Friend WithEvents fraMyControls As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSubmit As System.Windows.Forms.Button
    Friend WithEvents lbx1 As System.Windows.Forms.ListBox
    Friend WithEvents cmdUserNamePW As System.Windows.Forms.Button
    Friend WithEvents cmdClickLoginLink As System.Windows.Forms.Button
    Friend WithEvents cmdTest As System.Windows.Forms.Button
    Friend WithEvents cmdNavToTSheets As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdTimerOff As System.Windows.Forms.Button
    Friend WithEvents cmdClickLogout As System.Windows.Forms.Button
    Friend WithEvents cmdOAuth1 As System.Windows.Forms.Button
End Class
