''' <summary>
''' A Button that the code creates at run time and paints itself.
''' </summary>
Friend Class ButtonControl
    Inherits System.Windows.Forms.Button

    Friend Sub New(ByVal flat As Boolean)
        MyBase.New()
        If flat Then Me.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    End Sub
End Class
