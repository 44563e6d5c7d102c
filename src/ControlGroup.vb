''' <summary>
''' A command panel: a row of buttons and labels over a track bar.
''' </summary>
Friend Class ControlGroup
    Inherits System.Windows.Forms.Panel
End Class
