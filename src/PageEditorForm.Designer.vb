Partial Class PageEditorForm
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
    Friend WithEvents MarkerPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ShadowPicture As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MarkerPicture = New System.Windows.Forms.PictureBox
        Me.ShadowPicture = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'MarkerPicture
        '
        Me.MarkerPicture.Location = New System.Drawing.Point(12, 12)
        Me.MarkerPicture.Name = "MarkerPicture"
        Me.MarkerPicture.Size = New System.Drawing.Size(100, 100)
        Me.MarkerPicture.TabIndex = 0
        Me.MarkerPicture.TabStop = False
        '
        'ShadowPicture
        '
        Me.ShadowPicture.Location = New System.Drawing.Point(124, 12)
        Me.ShadowPicture.Name = "ShadowPicture"
        Me.ShadowPicture.Size = New System.Drawing.Size(100, 100)
        Me.ShadowPicture.TabIndex = 1
        Me.ShadowPicture.TabStop = False
        '
        'PageEditorForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(400, 300)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Controls.Add(Me.MarkerPicture)
        Me.Controls.Add(Me.ShadowPicture)
        Me.Name = "PageEditorForm"
        Me.Text = ""
        Me.ResumeLayout(False)

    End Sub

End Class
