' Stand-in for the Windows multimedia library (winmm.dll): the MCI command calls, MCI error texts and the
' wave-out device count. MCI opens devices only through MCI_OPEN, which this program never sends, so no
' device id is ever open here and every command answers as MCI does for an id it does not know.
Friend Structure MCI_GENERIC_PARMS
    Friend dwCallback As Integer
End Structure

Friend Structure MCI_STATUS_PARMS
    Friend dwCallback As Integer
    Friend dwReturn As Integer
    Friend dwItem As Integer
    Friend dwTrack As Integer
End Structure

Friend Structure MCI_PLAY_PARMS
    Friend dwCallback As Integer
    Friend dwFrom As Integer
    Friend dwTo As Integer
End Structure

Friend Module MciDevices
    Friend Const MCIERR_INVALID_DEVICE_ID As Integer = 257

    ''' <summary>Answers a command sent to a device: with no device open, MCIERR_INVALID_DEVICE_ID.</summary>
    Friend Function SendCommand(ByVal deviceId As Integer) As Integer
        Return MCIERR_INVALID_DEVICE_ID
    End Function

    Friend Function ErrorText(ByVal errorCode As Integer) As String
        Select Case errorCode
            Case 0 : Return "The specified command was carried out."
            Case MCIERR_INVALID_DEVICE_ID : Return "Invalid MCI device ID. Use the ID returned when opening the MCI device."
            Case Else : Return ""
        End Select
    End Function
End Module

Partial Friend Module MciNative
    ''' <summary>MCI_CLOSE, MCI_STOP and the other commands that take generic parameters.</summary>
    Friend Function mciSendCommandGeneric(ByVal deviceId As Integer, ByVal message As Integer, ByVal flags As Integer, ByRef params As MCI_GENERIC_PARMS) As Integer
        Return MciDevices.SendCommand(deviceId)
    End Function

    ''' <summary>Writes the text for errorCode into the caller's buffer, cut to its length; returns
    ''' nonzero when the code is known.</summary>
    Friend Function mciGetErrorString(ByVal errorCode As Integer, ByRef buffer As String, ByVal length As Integer) As Integer
        Dim text As String = MciDevices.ErrorText(errorCode)
        If text = "" Then Return 0
        buffer = Microsoft.VisualBasic.Strings.Left(text, Math.Max(0, length - 1))
        Return 1
    End Function
End Module

Partial Friend Module CellValue
    ''' <summary>MCI_STATUS: fills params.dwReturn when the device answers.</summary>
    Friend Function mciSendCommandStatus(ByVal deviceId As Integer, ByVal message As Integer, ByVal flags As Integer, ByRef params As MCI_STATUS_PARMS) As Integer
        Return MciDevices.SendCommand(deviceId)
    End Function
End Module

Partial Friend Module ColorBuffers
    ''' <summary>MCI_SET with MCI_SET_TIME_FORMAT: the time format stands where dwFrom is.</summary>
    Friend Function mciSendCommandSet(ByVal deviceId As Integer, ByVal message As Integer, ByVal flags As Integer, ByRef params As MCI_PLAY_PARMS) As Integer
        Return MciDevices.SendCommand(deviceId)
    End Function
End Module

Partial Friend Module WinMM
    ''' <summary>The number of wave-out devices: the sound cards' playback devices that ALSA lists.</summary>
    Friend Function waveOutGetNumDevs() As Integer
        Const pcmList As String = "/proc/asound/pcm"
        If Not System.IO.File.Exists(pcmList) Then Return 0
        Return System.IO.File.ReadAllLines(pcmList).Count(Function(line) line.Contains("playback"))
    End Function
End Module
