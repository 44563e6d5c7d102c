Module TimeFormat
    ''' <summary>
    ''' Minutes and two-digit seconds, as the player's position label shows them: 75 gives "1:15".
    ''' </summary>
    Friend Function FormatSeconds(ByVal seconds As Integer) As String
        Return (seconds \ 60).ToString() & ":" & (seconds Mod 60).ToString("00")
    End Function
End Module
