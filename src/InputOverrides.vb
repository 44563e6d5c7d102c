Module InputOverrides
    Friend ForceSoftHit As Boolean
End Module
