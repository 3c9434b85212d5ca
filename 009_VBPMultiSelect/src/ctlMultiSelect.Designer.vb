<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlMultiSelect
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlMultiSelect))
        Me.lstLeft = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.lstRight = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.cmdAddAll = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.cmdRemoveAll = New System.Windows.Forms.Button
        Me.cmdMoveBottom = New System.Windows.Forms.Button
        Me.cmdMoveDown = New System.Windows.Forms.Button
        Me.cmdMoveUp = New System.Windows.Forms.Button
        Me.cmdMoveTop = New System.Windows.Forms.Button
        Me.lblMove = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lstLeft
        '
        Me.lstLeft.AllowDrop = True
        Me.lstLeft.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstLeft.FullRowSelect = True
        Me.lstLeft.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstLeft.HideSelection = False
        Me.lstLeft.Location = New System.Drawing.Point(3, 3)
        Me.lstLeft.Name = "lstLeft"
        Me.lstLeft.Size = New System.Drawing.Size(180, 186)
        Me.lstLeft.TabIndex = 0
        Me.lstLeft.UseCompatibleStateImageBehavior = False
        Me.lstLeft.View = System.Windows.Forms.View.Details
        '
        'lstRight
        '
        Me.lstRight.AllowDrop = True
        Me.lstRight.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.lstRight.FullRowSelect = True
        Me.lstRight.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstRight.HideSelection = False
        Me.lstRight.Location = New System.Drawing.Point(226, 3)
        Me.lstRight.Name = "lstRight"
        Me.lstRight.Size = New System.Drawing.Size(180, 186)
        Me.lstRight.TabIndex = 5
        Me.lstRight.UseCompatibleStateImageBehavior = False
        Me.lstRight.View = System.Windows.Forms.View.Details
        '
        'cmdAddAll
        '
        Me.cmdAddAll.Image = CType(resources.GetObject("cmdAddAll.Image"), System.Drawing.Image)
        Me.cmdAddAll.Location = New System.Drawing.Point(189, 39)
        Me.cmdAddAll.Name = "cmdAddAll"
        Me.cmdAddAll.Size = New System.Drawing.Size(31, 25)
        Me.cmdAddAll.TabIndex = 2
        Me.cmdAddAll.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.Image = CType(resources.GetObject("cmdAdd.Image"), System.Drawing.Image)
        Me.cmdAdd.Location = New System.Drawing.Point(189, 68)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(31, 25)
        Me.cmdAdd.TabIndex = 3
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.cmdRemove.Image = CType(resources.GetObject("cmdRemove.Image"), System.Drawing.Image)
        Me.cmdRemove.Location = New System.Drawing.Point(189, 97)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(31, 25)
        Me.cmdRemove.TabIndex = 4
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'cmdRemoveAll
        '
        Me.cmdRemoveAll.Image = CType(resources.GetObject("cmdRemoveAll.Image"), System.Drawing.Image)
        Me.cmdRemoveAll.Location = New System.Drawing.Point(189, 126)
        Me.cmdRemoveAll.Name = "cmdRemoveAll"
        Me.cmdRemoveAll.Size = New System.Drawing.Size(31, 25)
        Me.cmdRemoveAll.TabIndex = 5
        Me.cmdRemoveAll.UseVisualStyleBackColor = True
        '
        'cmdMoveBottom
        '
        Me.cmdMoveBottom.Image = CType(resources.GetObject("cmdMoveBottom.Image"), System.Drawing.Image)
        Me.cmdMoveBottom.Location = New System.Drawing.Point(412, 133)
        Me.cmdMoveBottom.Name = "cmdMoveBottom"
        Me.cmdMoveBottom.Size = New System.Drawing.Size(31, 25)
        Me.cmdMoveBottom.TabIndex = 9
        Me.cmdMoveBottom.UseVisualStyleBackColor = True
        '
        'cmdMoveDown
        '
        Me.cmdMoveDown.Image = CType(resources.GetObject("cmdMoveDown.Image"), System.Drawing.Image)
        Me.cmdMoveDown.Location = New System.Drawing.Point(412, 104)
        Me.cmdMoveDown.Name = "cmdMoveDown"
        Me.cmdMoveDown.Size = New System.Drawing.Size(31, 25)
        Me.cmdMoveDown.TabIndex = 8
        Me.cmdMoveDown.UseVisualStyleBackColor = True
        '
        'cmdMoveUp
        '
        Me.cmdMoveUp.Image = CType(resources.GetObject("cmdMoveUp.Image"), System.Drawing.Image)
        Me.cmdMoveUp.Location = New System.Drawing.Point(412, 59)
        Me.cmdMoveUp.Name = "cmdMoveUp"
        Me.cmdMoveUp.Size = New System.Drawing.Size(31, 25)
        Me.cmdMoveUp.TabIndex = 7
        Me.cmdMoveUp.UseVisualStyleBackColor = True
        '
        'cmdMoveTop
        '
        Me.cmdMoveTop.Image = CType(resources.GetObject("cmdMoveTop.Image"), System.Drawing.Image)
        Me.cmdMoveTop.Location = New System.Drawing.Point(412, 30)
        Me.cmdMoveTop.Name = "cmdMoveTop"
        Me.cmdMoveTop.Size = New System.Drawing.Size(31, 25)
        Me.cmdMoveTop.TabIndex = 6
        Me.cmdMoveTop.UseVisualStyleBackColor = True
        '
        'lblMove
        '
        Me.lblMove.AutoSize = True
        Me.lblMove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMove.Location = New System.Drawing.Point(408, 87)
        Me.lblMove.Name = "lblMove"
        Me.lblMove.Size = New System.Drawing.Size(38, 13)
        Me.lblMove.TabIndex = 10
        Me.lblMove.Text = "Move"
        '
        'ctlMultiSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblMove)
        Me.Controls.Add(Me.cmdMoveBottom)
        Me.Controls.Add(Me.cmdMoveDown)
        Me.Controls.Add(Me.cmdMoveUp)
        Me.Controls.Add(Me.cmdMoveTop)
        Me.Controls.Add(Me.cmdRemoveAll)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.cmdAddAll)
        Me.Controls.Add(Me.lstRight)
        Me.Controls.Add(Me.lstLeft)
        Me.Name = "ctlMultiSelect"
        Me.Size = New System.Drawing.Size(449, 192)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstLeft As System.Windows.Forms.ListView
    Friend WithEvents lstRight As System.Windows.Forms.ListView
    Friend WithEvents cmdAddAll As System.Windows.Forms.Button
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveAll As System.Windows.Forms.Button
    Friend WithEvents cmdMoveBottom As System.Windows.Forms.Button
    Friend WithEvents cmdMoveDown As System.Windows.Forms.Button
    Friend WithEvents cmdMoveUp As System.Windows.Forms.Button
    Friend WithEvents cmdMoveTop As System.Windows.Forms.Button
    Friend WithEvents lblMove As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader

End Class
