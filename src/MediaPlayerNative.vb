Module MediaPlayerNative
    Friend ClipRegion As Region
    Friend Const DeviceSlot As Integer = 11
    Friend IsPlaying As Boolean
    Friend Const NoFlags As Integer = 0
    Friend TrackLengths As Integer()
    Friend Const VolumeStep As Integer = 9
    Friend Const MaxVolume As Integer = 128
    Friend CurrentPlayback As PlaybackInfo
    Friend Mixer As AudioMixer
    Friend Const FrameStep As Integer = 16
    Friend Const RepeatCount As Integer = 6

    ''' <summary>
    ''' Alias binds to the ANSI entry point. Param2 is passed ByRef so the structure's address
    ''' reaches the call. Returns 0 on success, otherwise an MCI error code.
    ''' </summary>
    Friend Declare Ansi Function mciSendCommandPlay Lib "winmm.dll" Alias "mciSendCommandA" (ByVal deviceId As Integer, ByVal myMessage As Integer, ByVal Param1 As Integer, ByRef Param2 As RecordModule.KeyModeLimit) As Integer
    Friend IsOpen As Boolean
    Friend PlayerHost As ToolBarHostForm
    Friend EditorForm As MainForm
    Friend QualityForm As OptionsForm
    Friend ViewerWindow As MainForm
End Module
