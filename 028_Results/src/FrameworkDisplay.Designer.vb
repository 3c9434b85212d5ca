Partial Public Class FrameworkDisplay

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private Sub InitializeComponent(caption As String)
        Me.SuspendLayout()

        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(FrameworkDisplay))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        '== Form ==
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.MinimumSize = New Drawing.Size(640, 480)

        Dim workArea As Drawing.Rectangle = Screen.PrimaryScreen.WorkingArea
        Me.ClientSize = New Drawing.Size(Math.Min(800, workArea.Width), Math.Min(600, workArea.Height))

        Me.Name = "CefForm"

        If _preferences.ContainsKey(_interfacePathRoot) Then
            Dim preferences As FormPreferences = _preferences(_interfacePathRoot)
            Me.StartPosition = FormStartPosition.Manual
            Me.Width = preferences.width
            Me.Height = preferences.height
            Me.Left = preferences.left
            Me.Top = preferences.top
            If preferences.isFullscreen Then
                Me.WindowState = FormWindowState.Maximized
            Else
                Me.WindowState = FormWindowState.Normal
            End If
        End If

        Me.Text = caption

        Me.ResumeLayout(False)
    End Sub
End Class
