Module RefreshScheduler
    Friend Kinds As Short()
    Friend RefreshTimer As System.Windows.Forms.Timer
End Module
