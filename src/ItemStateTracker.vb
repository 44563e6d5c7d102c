Module ItemStateTracker
    ''' <summary>
    ''' The weight of each slot 1 to 8 is the size of its file (FileExtensions.SlotFiles) in KB,
    ''' read again as the file may have changed while the program was inactive; a slot without
    ''' a file, or whose file is gone, weighs 0.
    ''' </summary>
    Friend Sub UpdateItemWeights()
        For i As Integer = 1 To 8
            Dim fileName As String = FileExtensions.SlotFiles(i)
            If Not String.IsNullOrEmpty(fileName) AndAlso IO.File.Exists(fileName) Then
                SignalSettings.WeightValues(i) = CInt(New IO.FileInfo(fileName).Length \ 1024)
            Else
                SignalSettings.WeightValues(i) = 0
            End If
        Next
    End Sub
End Module
