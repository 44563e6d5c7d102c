Partial Class RtfOptionsForm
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
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents ResultBox As System.Windows.Forms.RichTextBox
    Friend WithEvents OptionsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents OptionOne As System.Windows.Forms.RadioButton
    Friend WithEvents OptionTwo As System.Windows.Forms.RadioButton
    Friend WithEvents OptionThree As System.Windows.Forms.RadioButton
    Friend WithEvents OptionFour As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CancelButton = New System.Windows.Forms.Button
        Me.ResultBox = New System.Windows.Forms.RichTextBox
        Me.OptionsGroup = New System.Windows.Forms.GroupBox
        Me.OptionFour = New System.Windows.Forms.RadioButton
        Me.OptionThree = New System.Windows.Forms.RadioButton
        Me.OptionTwo = New System.Windows.Forms.RadioButton
        Me.OptionOne = New System.Windows.Forms.RadioButton
        Me.OptionsGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(222, 360)
        Me.CancelButton.Name = "wwwvvvwvvwvvw"
        Me.CancelButton.Size = New System.Drawing.Size(90, 30)
        Me.CancelButton.TabIndex = 4
        Me.CancelButton.Text = ""
        '
        'ResultBox
        '
        Me.ResultBox.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ResultBox.Location = New System.Drawing.Point(6, 72)
        Me.ResultBox.Name = "wwwvwvwvwvwvvwv"
        Me.ResultBox.ReadOnly = True
        Me.ResultBox.Size = New System.Drawing.Size(522, 276)
        Me.ResultBox.TabIndex = 6
        Me.ResultBox.Text = ""
        '
        'OptionsGroup
        '
        Me.OptionsGroup.Controls.Add(Me.OptionFour)
        Me.OptionsGroup.Controls.Add(Me.OptionThree)
        Me.OptionsGroup.Controls.Add(Me.OptionTwo)
        Me.OptionsGroup.Controls.Add(Me.OptionOne)
        Me.OptionsGroup.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionsGroup.Location = New System.Drawing.Point(6, 6)
        Me.OptionsGroup.Name = "vwvwvwvwvvvvww"
        Me.OptionsGroup.Size = New System.Drawing.Size(522, 60)
        Me.OptionsGroup.TabIndex = 7
        Me.OptionsGroup.TabStop = False
        Me.OptionsGroup.Text = ""
        '
        'OptionFour
        '
        Me.OptionFour.Location = New System.Drawing.Point(372, 24)
        Me.OptionFour.Name = "vwwvwwvvwwvvww"
        Me.OptionFour.Size = New System.Drawing.Size(90, 24)
        Me.OptionFour.TabIndex = 3
        Me.OptionFour.Text = ""
        '
        'OptionThree
        '
        Me.OptionThree.Location = New System.Drawing.Point(276, 24)
        Me.OptionThree.Name = "vwvwwwvwvvwvvv"
        Me.OptionThree.Size = New System.Drawing.Size(90, 24)
        Me.OptionThree.TabIndex = 2
        Me.OptionThree.Text = ""
        '
        'OptionTwo
        '
        Me.OptionTwo.Location = New System.Drawing.Point(180, 24)
        Me.OptionTwo.Name = "vwwvvvwwwwvwvv"
        Me.OptionTwo.Size = New System.Drawing.Size(90, 24)
        Me.OptionTwo.TabIndex = 1
        Me.OptionTwo.Text = ""
        '
        'OptionOne
        '
        Me.OptionOne.Location = New System.Drawing.Point(84, 24)
        Me.OptionOne.Name = "vwvwvvwvwvwwwwv"
        Me.OptionOne.Size = New System.Drawing.Size(90, 24)
        Me.OptionOne.TabIndex = 0
        Me.OptionOne.Text = ""
        '
        'RtfOptionsForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(532, 399)
        Me.Controls.Add(Me.OptionsGroup)
        Me.Controls.Add(Me.ResultBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.Location = New System.Drawing.Point(0, -10000)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "wwwwvwvvwvwvvww"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.[Show]
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = ""
        Me.OptionsGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
