Imports System.Security.Cryptography

Module CryptoState
    Friend Const KeySizeIndex As Integer = 6
    Friend Const BlockCount As Integer = 21
    Friend Const CryptoVersion As Integer = 1
    Friend IsCompressed As Boolean
    ''' <summary>
    ''' The final padded block is written only when the stream is flushed or closed.
    ''' </summary>
    Friend CipherStream As CryptoStream
    Friend Const OverlayOpacity As Single = 0.5F
    Friend BlockIndex As Integer
    Friend PanelColor As Color = Color.FromArgb(255, 216, 216, 216)
    Friend KeyIndex As Integer
End Module
