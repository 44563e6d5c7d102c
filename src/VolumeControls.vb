Module VolumeControls
    ''' <summary>The main volume control; its entries start the item tables (index 0).</summary>
    Friend ReadOnly Main As New VolumeControl(0)
End Module
