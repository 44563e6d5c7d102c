''' <summary>
''' The drawing that is open.
''' </summary>
Friend Class DrawingProject
End Class
