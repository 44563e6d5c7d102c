Partial Class TutorialForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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
    Friend WithEvents ContentBox As System.Windows.Forms.RichTextBox
    Friend WithEvents PrevButton As System.Windows.Forms.Button
    Friend WithEvents NextButton As System.Windows.Forms.Button
    Friend WithEvents PageLabel As System.Windows.Forms.Label
    Friend WithEvents ButtonPanel As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CancelButton = New System.Windows.Forms.Button
        Me.ContentBox = New System.Windows.Forms.RichTextBox
        Me.PrevButton = New System.Windows.Forms.Button
        Me.NextButton = New System.Windows.Forms.Button
        Me.ButtonPanel = New System.Windows.Forms.Panel
        Me.PageLabel = New System.Windows.Forms.Label
        Me.ButtonPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(198, 6)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(90, 42)
        Me.CancelButton.TabIndex = 2
        Me.CancelButton.Text = ""
        '
        'ContentBox
        '
        Me.ContentBox.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContentBox.Location = New System.Drawing.Point(150, 126)
        Me.ContentBox.Name = "ContentBox"
        Me.ContentBox.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.ContentBox.Size = New System.Drawing.Size(246, 132)
        Me.ContentBox.TabIndex = 11
        Me.ContentBox.Text = ""
        '
        'PrevButton
        '
        Me.PrevButton.Location = New System.Drawing.Point(6, 6)
        Me.PrevButton.Name = "PrevButton"
        Me.PrevButton.Size = New System.Drawing.Size(90, 42)
        Me.PrevButton.TabIndex = 0
        Me.PrevButton.Text = ""
        '
        'NextButton
        '
        Me.NextButton.Location = New System.Drawing.Point(102, 6)
        Me.NextButton.Name = "NextButton"
        Me.NextButton.Size = New System.Drawing.Size(90, 42)
        Me.NextButton.TabIndex = 1
        Me.NextButton.Text = ""
        '
        'ButtonPanel
        '
        Me.ButtonPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ButtonPanel.Controls.Add(Me.PrevButton)
        Me.ButtonPanel.Controls.Add(Me.NextButton)
        Me.ButtonPanel.Controls.Add(Me.CancelButton)
        Me.ButtonPanel.Location = New System.Drawing.Point(114, 6)
        Me.ButtonPanel.Name = "ButtonPanel"
        Me.ButtonPanel.Size = New System.Drawing.Size(300, 60)
        Me.ButtonPanel.TabIndex = 12
        '
        'PageLabel
        '
        Me.PageLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PageLabel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PageLabel.Location = New System.Drawing.Point(330, 312)
        Me.PageLabel.Name = "PageLabel"
        Me.PageLabel.Size = New System.Drawing.Size(60, 24)
        Me.PageLabel.TabIndex = 13
        Me.PageLabel.Text = ""
        Me.PageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TutorialForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(532, 399)
        Me.Controls.Add(Me.PageLabel)
        Me.Controls.Add(Me.ButtonPanel)
        Me.Controls.Add(Me.ContentBox)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(0, -10000)
        Me.Name = "TutorialForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ButtonPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
