''' <summary>
''' A panel of the meter kind it is created with.
''' </summary>
Friend Class MediaItem
    Inherits System.Windows.Forms.Panel

    Friend MeterKind As Integer

    Friend Sub New()
        MyBase.New()
    End Sub

    Friend Sub New(ByVal kind As Integer, ByVal bordered As Boolean, ByVal visible As Boolean)
        MyBase.New()
        MeterKind = kind
        If bordered Then Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Visible = visible
    End Sub
End Class
