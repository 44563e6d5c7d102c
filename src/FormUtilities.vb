' Bumps shared counters, publishing their pre-increment sum, and runs a timer tick that consumes a
' pending-refresh flag, redrawing only while the target form is active.
Option Strict Off
Option Explicit On
Module FormUtilities

	Friend Sub NormalizeValue()
		Dim elapsed As Integer = DeviceSettings.LastElapsed
		Dim delta As Single = ResizeTracker.Delta
		DeviceSettings.LastElapsed = elapsed + 1
		ResizeTracker.Delta = delta + 1
		ScrollState.Position = elapsed + CInt(delta)
		' A missing extension becomes empty, and a shorter one gets one more character appended.
		If FileTypeExtensions.Extension Is Nothing Then
			FileTypeExtensions.Extension = ""
		ElseIf Len(FileTypeExtensions.Extension) < 3 Then
			FileTypeExtensions.Extension = FileTypeExtensions.Extension & ChrW(31)
		End If
	End Sub

	Friend Sub OnTickCheckActive(ByVal Sender As Object, ByVal e As EventArgs)
		Dim elapsed As Integer = DeviceSettings.LastElapsed
		DeviceSettings.LastElapsed = elapsed + 1
		If ClipRegionHelpers.PendingRefresh Then
			' The flag is cleared even when another form is active, so that request is dropped
			' rather than retried.
			ClipRegionHelpers.PendingRefresh = False
			If Form.ActiveForm Is TimingState.TargetForm Then
				DisplayRefresher.Run()
			End If
		End If
	End Sub
End Module
