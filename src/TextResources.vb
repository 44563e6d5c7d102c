Module TextResources
	Friend Const MaxTextIndex As Integer = 7
	''' <summary>
	''' DefaultLabel starts as Nothing, not as a string with content, until something assigns it.
	''' </summary>
	Friend DefaultLabel As String
End Module
