Module PenFactory
    ''' <summary>
    ''' The Speex encoder the export runs (Debian's speexenc).
    ''' </summary>
    Friend Function SpeexEncoderFileName() As String
        Return "/usr/bin/speexenc"
    End Function
End Module
