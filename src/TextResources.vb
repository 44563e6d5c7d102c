Module TextResources
	Friend Const MaxTextIndex As Integer = 7
	''' <summary>
	''' DefaultLabel starts as Nothing, not as a string with content, until something assigns it.
	''' </summary>
	Friend DefaultLabel As String

	''' <summary>
	''' Text number id of the current language (the line "id=text", LanguageStore.Load); without it
	''' the number itself. withError adds the current error as in TextMeasurer.FormatMessage.
	''' </summary>
	Friend Function GetText(ByVal id As Integer, ByVal withError As Boolean) As String
		Return TextMeasurer.GetLocalizedText(LanguageSettings.Language, CStr(id), withError)
	End Function
End Module
