Module TrackDefaults
    Friend ForeColor As Color
End Module
