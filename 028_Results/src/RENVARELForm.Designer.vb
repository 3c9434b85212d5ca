<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RENVARELForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If _renvarel IsNot Nothing Then
                _renvarel.Dispose()
            End If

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
        Me.components = New System.ComponentModel.Container()
        Me.UltraDockManager1 = New Infragistics.Win.UltraWinDock.UltraDockManager(Me.components)
        Me._RENVARELFormUnpinnedTabAreaLeft = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._RENVARELFormUnpinnedTabAreaRight = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._RENVARELFormUnpinnedTabAreaTop = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._RENVARELFormUnpinnedTabAreaBottom = New Infragistics.Win.UltraWinDock.UnpinnedTabArea()
        Me._RENVARELFormAutoHideControl = New Infragistics.Win.UltraWinDock.AutoHideControl()
        Me.InboxControlStyler1 = New Infragistics.Win.AppStyling.Runtime.InboxControlStyler(Me.components)
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InboxControlStyler1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UltraDockManager1
        '
        Me.UltraDockManager1.CompressUnpinnedTabs = False
        Me.UltraDockManager1.HostControl = Me
        '
        '_RENVARELFormUnpinnedTabAreaLeft
        '
        Me._RENVARELFormUnpinnedTabAreaLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me._RENVARELFormUnpinnedTabAreaLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._RENVARELFormUnpinnedTabAreaLeft.Location = New System.Drawing.Point(0, 0)
        Me._RENVARELFormUnpinnedTabAreaLeft.Name = "_RENVARELFormUnpinnedTabAreaLeft"
        Me._RENVARELFormUnpinnedTabAreaLeft.Owner = Me.UltraDockManager1
        Me._RENVARELFormUnpinnedTabAreaLeft.Size = New System.Drawing.Size(0, 593)
        Me.InboxControlStyler1.SetStyleSettings(Me._RENVARELFormUnpinnedTabAreaLeft, New Infragistics.Win.AppStyling.Runtime.InboxControlStyleSettings("", Infragistics.Win.DefaultableBoolean.[True]))
        Me._RENVARELFormUnpinnedTabAreaLeft.TabIndex = 0
        '
        '_RENVARELFormUnpinnedTabAreaRight
        '
        Me._RENVARELFormUnpinnedTabAreaRight.Dock = System.Windows.Forms.DockStyle.Right
        Me._RENVARELFormUnpinnedTabAreaRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._RENVARELFormUnpinnedTabAreaRight.Location = New System.Drawing.Point(902, 0)
        Me._RENVARELFormUnpinnedTabAreaRight.Name = "_RENVARELFormUnpinnedTabAreaRight"
        Me._RENVARELFormUnpinnedTabAreaRight.Owner = Me.UltraDockManager1
        Me._RENVARELFormUnpinnedTabAreaRight.Size = New System.Drawing.Size(0, 593)
        Me.InboxControlStyler1.SetStyleSettings(Me._RENVARELFormUnpinnedTabAreaRight, New Infragistics.Win.AppStyling.Runtime.InboxControlStyleSettings("", Infragistics.Win.DefaultableBoolean.[True]))
        Me._RENVARELFormUnpinnedTabAreaRight.TabIndex = 1
        '
        '_RENVARELFormUnpinnedTabAreaTop
        '
        Me._RENVARELFormUnpinnedTabAreaTop.Dock = System.Windows.Forms.DockStyle.Top
        Me._RENVARELFormUnpinnedTabAreaTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._RENVARELFormUnpinnedTabAreaTop.Location = New System.Drawing.Point(0, 0)
        Me._RENVARELFormUnpinnedTabAreaTop.Name = "_RENVARELFormUnpinnedTabAreaTop"
        Me._RENVARELFormUnpinnedTabAreaTop.Owner = Me.UltraDockManager1
        Me._RENVARELFormUnpinnedTabAreaTop.Size = New System.Drawing.Size(902, 0)
        Me.InboxControlStyler1.SetStyleSettings(Me._RENVARELFormUnpinnedTabAreaTop, New Infragistics.Win.AppStyling.Runtime.InboxControlStyleSettings("", Infragistics.Win.DefaultableBoolean.[True]))
        Me._RENVARELFormUnpinnedTabAreaTop.TabIndex = 2
        '
        '_RENVARELFormUnpinnedTabAreaBottom
        '
        Me._RENVARELFormUnpinnedTabAreaBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me._RENVARELFormUnpinnedTabAreaBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._RENVARELFormUnpinnedTabAreaBottom.Location = New System.Drawing.Point(0, 593)
        Me._RENVARELFormUnpinnedTabAreaBottom.Name = "_RENVARELFormUnpinnedTabAreaBottom"
        Me._RENVARELFormUnpinnedTabAreaBottom.Owner = Me.UltraDockManager1
        Me._RENVARELFormUnpinnedTabAreaBottom.Size = New System.Drawing.Size(902, 0)
        Me.InboxControlStyler1.SetStyleSettings(Me._RENVARELFormUnpinnedTabAreaBottom, New Infragistics.Win.AppStyling.Runtime.InboxControlStyleSettings("", Infragistics.Win.DefaultableBoolean.[True]))
        Me._RENVARELFormUnpinnedTabAreaBottom.TabIndex = 3
        '
        '_RENVARELFormAutoHideControl
        '
        Me._RENVARELFormAutoHideControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._RENVARELFormAutoHideControl.Location = New System.Drawing.Point(0, 0)
        Me._RENVARELFormAutoHideControl.Name = "_RENVARELFormAutoHideControl"
        Me._RENVARELFormAutoHideControl.Owner = Me.UltraDockManager1
        Me._RENVARELFormAutoHideControl.Size = New System.Drawing.Size(0, 0)
        Me.InboxControlStyler1.SetStyleSettings(Me._RENVARELFormAutoHideControl, New Infragistics.Win.AppStyling.Runtime.InboxControlStyleSettings("", Infragistics.Win.DefaultableBoolean.[True]))
        Me._RENVARELFormAutoHideControl.TabIndex = 4
        '
        'RENVARELForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(902, 593)
        Me.Controls.Add(Me._RENVARELFormAutoHideControl)
        Me.Controls.Add(Me._RENVARELFormUnpinnedTabAreaBottom)
        Me.Controls.Add(Me._RENVARELFormUnpinnedTabAreaTop)
        Me.Controls.Add(Me._RENVARELFormUnpinnedTabAreaRight)
        Me.Controls.Add(Me._RENVARELFormUnpinnedTabAreaLeft)
        Me.KeyPreview = True
        Me.Name = "RENVARELForm"
        Me.InboxControlStyler1.SetStyleSettings(Me, New Infragistics.Win.AppStyling.Runtime.InboxControlStyleSettings("", Infragistics.Win.DefaultableBoolean.[True]))
        Me.Text = "RENVARELForm"
        CType(Me.UltraDockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InboxControlStyler1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UltraDockManager1 As Infragistics.Win.UltraWinDock.UltraDockManager
    Friend WithEvents _RENVARELFormAutoHideControl As Infragistics.Win.UltraWinDock.AutoHideControl
    Friend WithEvents _RENVARELFormUnpinnedTabAreaBottom As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _RENVARELFormUnpinnedTabAreaTop As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _RENVARELFormUnpinnedTabAreaRight As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents _RENVARELFormUnpinnedTabAreaLeft As Infragistics.Win.UltraWinDock.UnpinnedTabArea
    Friend WithEvents InboxControlStyler1 As Infragistics.Win.AppStyling.Runtime.InboxControlStyler
End Class
