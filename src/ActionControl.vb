''' <summary>
''' The clickable control that takes the place of a designer Button at run time.
''' </summary>
Friend Class ActionControl
    Inherits System.Windows.Forms.Button
End Class
