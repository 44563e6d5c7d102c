''' <summary>
''' Shared formatting constants and two module-wide flags, with no code acting on them here.
''' </summary>
Module FormatSettings
	Friend Const FieldWidth As Integer = 8
	Friend Const Separator As String = "-"
	Friend Const MaxLineLength As Integer = 40
	Friend UseSeparator As Boolean
	Friend IsDirty As Boolean
End Module
