Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
End Class
