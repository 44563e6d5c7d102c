Partial Class MessageForm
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
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents EntryTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents TipsPanel As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MessageLabel = New System.Windows.Forms.Label
        Me.EntryTextBox = New System.Windows.Forms.TextBox
        Me.OkButton = New System.Windows.Forms.Button
        Me.CancelButton = New System.Windows.Forms.Button
        Me.TipsPanel = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'MessageLabel
        '
        Me.MessageLabel.Location = New System.Drawing.Point(12, 12)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Size = New System.Drawing.Size(276, 48)
        Me.MessageLabel.TabIndex = 0
        Me.MessageLabel.Text = ""
        '
        'EntryTextBox
        '
        Me.EntryTextBox.Location = New System.Drawing.Point(12, 66)
        Me.EntryTextBox.Name = "EntryTextBox"
        Me.EntryTextBox.Size = New System.Drawing.Size(276, 20)
        Me.EntryTextBox.TabIndex = 1
        Me.EntryTextBox.Visible = False
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(102, 96)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(90, 30)
        Me.OkButton.TabIndex = 2
        Me.OkButton.Text = "OK"
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(198, 96)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(90, 30)
        Me.CancelButton.TabIndex = 3
        Me.CancelButton.Text = "Cancel"
        '
        'TipsPanel
        '
        Me.TipsPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TipsPanel.Name = "TipsPanel"
        Me.TipsPanel.Size = New System.Drawing.Size(300, 40)
        Me.TipsPanel.TabIndex = 4
        Me.TipsPanel.Visible = False
        '
        'MessageForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(300, 138)
        Me.Controls.Add(Me.MessageLabel)
        Me.Controls.Add(Me.EntryTextBox)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.TipsPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Name = "MessageForm"
        Me.Text = ""
        Me.ResumeLayout(False)

    End Sub

End Class
