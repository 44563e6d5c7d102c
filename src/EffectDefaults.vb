Module EffectDefaults
    Friend CommandEnabled As Boolean()
    Friend EffectNames(8) As String
    Friend Flags As Boolean()
    Friend MaxEffects As Integer
    Friend OptionFlags As Boolean()
    Friend Options As Boolean()
    Friend WasMuted As Boolean
End Module
