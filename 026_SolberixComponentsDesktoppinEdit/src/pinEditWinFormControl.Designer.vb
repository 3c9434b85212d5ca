Partial Class pinEditWinFormControl
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        m_objSpell = Nothing
        If disposing Then
            Browser.Dispose()
            BrowserPreview.Dispose()
            Timer.Dispose()
            TimerPreviewDelay.Dispose()
            lblMessage.Dispose()
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        Try
            MyBase.Dispose(disposing)
        Catch ex As Exception
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.TimerPreviewDelay = New System.Windows.Forms.Timer(Me.components)
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.Browser = New mshtml.WebBrowser()
        Me.BrowserPreview = New mshtml.WebBrowser()
        Me.TimerInit = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Timer
        '
        Me.Timer.Interval = 60000
        '
        'TimerPreviewDelay
        '
        Me.TimerPreviewDelay.Interval = 200
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.Color.White
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(0, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(528, 344)
        Me.lblMessage.TabIndex = 2
        Me.lblMessage.Text = "pinEdit"
        Me.lblMessage.Visible = False
        '
        'Browser
        '
        Me.Browser.Location = New System.Drawing.Point(19, 53)
        Me.Browser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.Browser.Name = "Browser"
        Me.Browser.Size = New System.Drawing.Size(296, 168)
        Me.Browser.TabIndex = 3
        '
        'BrowserPreview
        '
        Me.BrowserPreview.Location = New System.Drawing.Point(237, 3900)
        Me.BrowserPreview.MinimumSize = New System.Drawing.Size(20, 20)
        Me.BrowserPreview.Name = "BrowserPreview"
        Me.BrowserPreview.Size = New System.Drawing.Size(250, 250)
        Me.BrowserPreview.TabIndex = 4
        '
        'TimerInit
        '
        Me.TimerInit.Interval = 1000
        '
        'pinEditWinFormControl
        '
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Controls.Add(Me.BrowserPreview)
        Me.Controls.Add(Me.Browser)
        Me.Controls.Add(Me.lblMessage)
        Me.Name = "pinEditWinFormControl"
        Me.Size = New System.Drawing.Size(528, 344)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TimerPreviewDelay As System.Windows.Forms.Timer
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents Browser As mshtml.WebBrowser
    Friend WithEvents BrowserPreview As mshtml.WebBrowser
    Friend WithEvents TimerInit As System.Windows.Forms.Timer
    Friend WithEvents Timer As System.Windows.Forms.Timer

End Class
