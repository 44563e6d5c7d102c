''' <summary>
''' The row of commands that the main window parents beside its content panel.
''' </summary>
Friend Class CommandRow
    Inherits System.Windows.Forms.Panel
End Class
