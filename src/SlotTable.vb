Option Strict Off
Option Explicit On
''' <summary>
''' Increments two shared counters, sets the caption index from their values before the increments,
''' then resets the shared slot values.
''' </summary>
Module SlotTable

	Friend Sub ClearSlots()
		Dim changeCount As Integer = FontSettings.ChangeCount
		Dim amount As Single = ScaleTracker.Amount
		FontSettings.ChangeCount = changeCount + 1
		ScaleTracker.Amount = amount + 1
		' Uses the values read before the increments, e.g. count 3 and amount 2.5 give 3 +
		' CInt(2.5) = 3 + 2 = 5.
		WindowSettings.CaptionIndex = changeCount + CInt(amount)
		Dim i As Integer
		' Slots 0 to 40 inclusive, 41 in all, are marked with -1.
		For i = 0 To 40
			ClipRegionHelpers.SlotValues(i) = -1
		Next
	End Sub
End Module
