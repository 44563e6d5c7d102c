''' <summary>
''' A setting that SliderDialog edits on its 0 to 16 scale. A setting bound to a program value reads
''' its slider position from that value, and ApplySliderValue sets the value at once, so the dialog
''' shows each step live and puts the old value back on Cancel.
''' </summary>
Friend Class SliderSetting
    Private _value As Integer
    Private ReadOnly _read As Func(Of Integer)
    Private ReadOnly _apply As Action(Of Integer)

    Friend Sub New()
    End Sub

    Friend Sub New(ByVal read As Func(Of Integer), ByVal apply As Action(Of Integer))
        _read = read
        _apply = apply
    End Sub

    Friend ReadOnly Property SliderValue As Integer
        Get
            If _read Is Nothing Then Return _value
            Return _read()
        End Get
    End Property

    Friend Sub ApplySliderValue(ByVal value As Integer)
        _value = value
        If _apply IsNot Nothing Then _apply(value)
    End Sub
End Class
