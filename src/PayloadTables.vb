Module PayloadTables
    Friend Data As Integer()
    Friend Instance As New SliderSetting
    ''' <summary>
    ''' SessionFile writes and reads indices 1 to 8.
    ''' </summary>
    Friend LabelList(8) As String
End Module
