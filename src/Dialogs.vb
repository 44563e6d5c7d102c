Module Dialogs
    Friend MusicDialog As Form_music
    Friend Preferences As PreferencesForm
End Module
