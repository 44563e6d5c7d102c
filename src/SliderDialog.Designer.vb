Partial Class SliderDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents ValueScrollBar As System.Windows.Forms.HScrollBar
    Friend WithEvents SliderGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ValueLabel As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Menu = New System.Windows.Forms.MainMenu(Me.components)
        Me.OkButton = New System.Windows.Forms.Button
        Me.CancelButton = New System.Windows.Forms.Button
        Me.ValueLabel = New System.Windows.Forms.Label
        Me.ValueScrollBar = New System.Windows.Forms.HScrollBar
        Me.SliderGroup = New System.Windows.Forms.GroupBox
        Me.SliderGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(174, 102)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(90, 30)
        Me.OkButton.TabIndex = 26
        Me.OkButton.Text = ""
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(54, 102)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(90, 30)
        Me.CancelButton.TabIndex = 25
        Me.CancelButton.Text = ""
        '
        'ValueLabel
        '
        Me.ValueLabel.BackColor = System.Drawing.SystemColors.HighlightText
        Me.ValueLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ValueLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ValueLabel.Location = New System.Drawing.Point(114, 18)
        Me.ValueLabel.Name = "ValueLabel"
        Me.ValueLabel.Size = New System.Drawing.Size(78, 24)
        Me.ValueLabel.TabIndex = 27
        Me.ValueLabel.Text = ""
        Me.ValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ValueScrollBar
        '
        Me.ValueScrollBar.Location = New System.Drawing.Point(6, 54)
        Me.ValueScrollBar.Name = "ValueScrollBar"
        Me.ValueScrollBar.Size = New System.Drawing.Size(294, 24)
        Me.ValueScrollBar.TabIndex = 28
        '
        'SliderGroup
        '
        Me.SliderGroup.Controls.Add(Me.ValueScrollBar)
        Me.SliderGroup.Controls.Add(Me.ValueLabel)
        Me.SliderGroup.Location = New System.Drawing.Point(6, 0)
        Me.SliderGroup.Name = "SliderGroup"
        Me.SliderGroup.Size = New System.Drawing.Size(306, 90)
        Me.SliderGroup.TabIndex = 29
        Me.SliderGroup.TabStop = False
        '
        'SliderDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(318, 143)
        Me.Controls.Add(Me.SliderGroup)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CancelButton)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(0, -10000)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SliderDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = ""
        Me.SliderGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
