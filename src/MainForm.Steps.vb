Option Strict Off
Option Explicit On
Partial Friend Class MainForm
	Inherits System.Windows.Forms.Form
	
	Friend ClickX As Integer
	Friend ClickY As Integer
	Friend PlayerLoaded(4) As Boolean
	Friend HitKind As Integer
	Friend PlayerStopped(4) As Boolean
	Friend Const MaxSection As Integer = 10
	Friend PausedFlags(4) As Boolean
	Friend PlaybackRates(4) As Double
	Friend PlayingLoop As Boolean
	Friend PaddingSize As Integer
	Friend BottomMargin As Integer
	Friend HitTarget As Integer
	Friend HoverControl As System.Windows.Forms.Control 'control found under the mouse
	Friend SectionTextBoxes() As System.Windows.Forms.TextBox
	Friend Buttons() As System.Windows.Forms.Button
	Friend Players() As AxWMPLib.AxWindowsMediaPlayer 'Windows Media Player objects
	Private PendingFlags As Integer
	
	
	Friend Const TrackMarkerType As Integer = 32
	
	Friend Sub ArrangeControls()
		
		Dim paneRect As System.Drawing.Rectangle
		
		If DepthCounter.ShowSidePane Then
			PaneLayout.GetPaneBounds(5, TrackData.SidePaneStyle, paneRect)
		End If
		If WindowSettings.ShowListPane Then
			PaneLayout.GetPaneBounds(6, TrackData.ListPaneStyle, paneRect)
		End If
		If VideoOptions.ShowVideoPane Then
			PaneLayout.GetPaneBounds(7, TrackData.VideoPaneStyle, paneRect)
		End If
		
		Dim sectionIndex As Integer
		
		With ControlPanel
			.Bounds = New System.Drawing.Rectangle(paneRect.Left, paneRect.Bottom - .Height, paneRect.Width, .Height)
			.BringToFront()
		End With
		
		If DepthCounter.ShowSidePane Then
			BottomPane.BringToFront()
		End If
		
		If WindowSettings.ShowListPane Then
			OkButton.BringToFront()
			ButtonPressed.BringToFront()
		End If
		
		'move the active section to the top of the z-order
		If VideoOptions.ShowVideoPane AndAlso TrackData.VideoPaneMode = 3 Then
			sectionIndex = TrackData.SectionCount
			SectionTextBoxes(sectionIndex).BringToFront()
			Buttons(sectionIndex).BringToFront()
		End If
		
		RepaintPanels()
	End Sub
	
	Friend Sub UpdateTrackLine(ByVal trackIndex As Integer, ByVal mouseX As Integer, ByVal pageIndex As Integer)
		
		Dim title As String
		Dim album As String
		Dim trackName As String = TrackData.TrackNames(trackIndex)
		
		'enable the hand icon if the mouse is over a clickable object
		If WindowState2.HandOverTracks AndAlso trackName.Length > 0 Then
			Me.Cursor = System.Windows.Forms.Cursors.Hand
		End If
		
		If StatusFormat.HandOverLinks AndAlso trackName.Length > 0 Then
			Me.Cursor = System.Windows.Forms.Cursors.Hand
		End If
		
		If MenuState.IsOpen Then
			If FileTypeExtensions.FileExtensions OrElse SoundOptions.HoverSounds Then
				If trackName.Length > 0 Then
					Me.Cursor = System.Windows.Forms.Cursors.Hand
				End If
			End If
		End If
		
		If MenuState.IsOpen AndAlso ClickState.JustClicked Then
			If (Now.Ticks - ClickTiming.LastClickTicks) \ TimeSpan.TicksPerMillisecond < 100L Then
				Exit Sub
			End If
			ClickState.JustClicked = False
		End If
		
		Dim comment As String
		Dim entryId, stepIndex As Integer
		Dim artist As String
		
		If Not ListCache.StepMode Then
			entryId = TrackData.TrackIds(trackIndex)
			title = TrackData.TrackTitles(trackIndex)
			artist = TrackData.TrackArtists(trackIndex)
			album = TrackData.TrackAlbums(trackIndex)
			comment = TrackData.TrackComments(trackIndex)
			
			If title.Length > 0 OrElse artist.Length > 0 OrElse album.Length > 0 OrElse comment.Length > 0 Then
				FormRefs.DetailPanel.ShowEntry(entryId, title, artist, album, comment, TrackData.TrackStyles(trackIndex), 1, mouseX, pageIndex)
			End If
		End If
		
		If ListCache.StepMode Then
			
			stepIndex = trackIndex + (TrackData.CurrentStep - 1)
			
			If TrackData.PrimaryPending Then
				entryId = TrackData.PrimaryIds(stepIndex)
				title = TrackData.PrimaryTitles(stepIndex)
				artist = TrackData.PrimaryArtists(stepIndex)
				If title.Length > 0 OrElse artist.Length > 0 Then
					FormRefs.DetailPanel.ShowEntry(entryId, "", "", title, artist, TrackData.StepStyles(stepIndex), 1, mouseX, pageIndex)
				End If
			End If
			
			If TrackData.SecondaryPending Then
				entryId = TrackData.SecondaryIds(stepIndex)
				title = TrackData.SecondaryTitles(stepIndex)
				artist = TrackData.SecondaryArtists(stepIndex)
				If title.Length > 0 OrElse artist.Length > 0 Then
					TrackData.SecondaryReady = False
					FormRefs.DetailPanel.ShowEntry(entryId, "", title, artist, "", TrackData.StepStyles(stepIndex), 1, mouseX, pageIndex)
				End If
			End If
		End If
	End Sub
	
	Friend Sub OnPlayStateChanged(ByVal Sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_PlayStateChangeEvent) Handles PrimaryPlayer.PlayStateChange, SecondaryPlayer.PlayStateChange, PreviewPlayer.PlayStateChange, BackupPlayer.PlayStateChange
		
		'find the player that raised the event
		Dim index As Integer
		For index = 1 To 4
			If Sender Is Players(index) Then Exit For
		Next
		
		If Not PlayerLoaded(index) AndAlso Players(index).playState = WMPLib.WMPPlayState.wmppsPlaying Then
			
			'set the player loaded flag to avoid processing this again
			PlayerLoaded(index) = True
			
			If BackupSettings.IsDirty Then
				ScalePlayer(index)
			End If
			
		End If
		
		If PlayerLoaded(index) AndAlso Players(index).playState = WMPLib.WMPPlayState.wmppsStopped Then
			PlayerStopped(index) = True
		End If
		
	End Sub
	
	Friend Sub ApplySelection(ByVal keepOpen As Boolean)
		
		Dim comment As String
		Dim y As Integer
		Dim entryIndex As Integer
		Dim x As Integer = ClickX
		y = ClickY
		
		HitTest(x, y)
		
		EntryHelpers.FindEntry(HitKind, HitTarget, entryIndex)
		
		If entryIndex = -1 Then
			comment = ""
		End If
		
		If entryIndex <> -1 Then
			comment = TrackData.TrackComments(entryIndex)
		End If
		
		SelectionHandler.Apply(1, x, y, entryIndex, comment, keepOpen)
		
	End Sub
	
	Friend Sub AdvanceStep(ByVal mouseX As Integer, ByVal pageIndex As Integer)
		
		Dim deviceState As Integer
		Dim secondaryReady, deviceReady As Boolean
		Dim stepIndex As Integer
		Dim currentTrack As Integer = TrackData.CurrentTrack
		Dim hasSecondary As Boolean
		
		If TrackData.PrimaryPending Then
			deviceReady = True
			If DepthCounter.ActiveDeviceId <> Integer.MinValue Then
				MiscUtilities.GetDeviceStatus(DepthCounter.ActiveDeviceId, deviceState)
				If deviceState = 526 Then
					deviceReady = False
				End If
			End If
			
			If Not deviceReady Then
				FormRefs.DetailPanel.ClearEntry(1, mouseX, pageIndex)
				Exit Sub
			End If
			
			If deviceReady Then
				ResetPlayers(True)
				
				If TrackData.StepCount <> 1 AndAlso TrackData.StepPosition >= TrackData.StepCount AndAlso TrackData.StepCount > 1 AndAlso TrackData.StepPosition = TrackData.StepCount Then
					TrackData.CurrentStep += 1
					If TrackData.CurrentStep < TrackData.StepCount Then
						UpdateTrackLine(TrackData.CurrentTrack, mouseX, pageIndex)
						Exit Sub
					End If
					If TrackData.CurrentStep = TrackData.StepCount Then
						TrackData.CurrentStep = 1
					End If
				End If
				
				TrackData.PrimaryPending = False
				
				hasSecondary = Not (TrackData.SecondaryIds(currentTrack) = 0) And (TrackData.SecondaryTitles(currentTrack).Length > 0 Or TrackData.SecondaryArtists(currentTrack).Length > 0)
				
				If hasSecondary Then
					TrackData.SecondaryPending = True
					UpdateTrackLine(currentTrack, mouseX, pageIndex)
				End If
				
				If Not hasSecondary Then
					If TrackData.CountPending Then
						TrackData.CountPending = False
						TrackData.PlayCounts(TrackData.StepPosition) = TrackData.PlayCounts(TrackData.StepPosition) + 1
					End If
				End If
				Exit Sub
			End If
		End If
		
		If TrackData.SecondaryPending Then
			secondaryReady = TrackData.SecondaryReady
			
			If Not secondaryReady Then
				FormRefs.DetailPanel.ClearEntry(1, mouseX, pageIndex)
				Exit Sub
			End If
			
			If secondaryReady Then
				ResetPlayers(True)
				
				If TrackData.StepCount <> 1 AndAlso TrackData.StepPosition >= TrackData.StepCount AndAlso TrackData.StepCount > 1 AndAlso TrackData.StepPosition = TrackData.StepCount Then
					Do
						TrackData.CurrentStep += 1
						If TrackData.CurrentStep < TrackData.StepCount Then
							stepIndex = currentTrack + (TrackData.CurrentStep - 1)
							hasSecondary = Not (TrackData.SecondaryIds(stepIndex) = 0) And (TrackData.SecondaryTitles(stepIndex).Length > 0 Or TrackData.SecondaryArtists(stepIndex).Length > 0)
							If hasSecondary Then
								UpdateTrackLine(TrackData.CurrentTrack, mouseX, pageIndex)
								Exit Sub
							End If
						Else
							Exit Do
						End If
					Loop
					
					If TrackData.CurrentStep = TrackData.StepCount Then
						TrackData.CurrentStep = 1
					End If
				End If
				
				TrackData.SecondaryPending = False
				
				If TrackData.CountPending Then
					TrackData.CountPending = False
					TrackData.PlayCounts(TrackData.StepPosition) = TrackData.PlayCounts(TrackData.StepPosition) + 1
				End If
				Exit Sub
			End If
		End If
		
		If Not TrackData.PrimaryPending And Not TrackData.SecondaryPending Then
			ResetPlayers(True)
			If TrackData.CountPending Then
				TrackData.CountPending = False
				TrackData.PlayCounts(TrackData.StepPosition) = TrackData.PlayCounts(TrackData.StepPosition) + 1
			End If
		End If
		
	End Sub
	
	Friend Sub FindIndexByType(ByVal section As Integer, ByVal x As Integer, ByVal y As Integer, ByRef kind As Integer, ByRef index As Integer)
		
		'search for an object that matches the X and Y coordinates
		Dim item As Integer
		For item = TrackData.ItemCount To 1 Step -1
			If TrackData.ItemSections(item) = section Then
				Select Case TrackData.ItemTypes(item)
					Case 21, 22, 23
						If TrackData.ItemRegions(item).IsVisible(CSng(x), CSng(y)) Then
							kind = TrackData.ItemTypes(item)
							index = TrackData.ItemIndexes(item)
							Exit Sub
						End If
				End Select
			End If
		Next
	End Sub
	
	Friend Sub StatusTimer_Tick(ByVal Sender As Object, ByVal e As System.EventArgs) Handles statusTimer.Tick
		
		Dim canAdvance As Boolean
		Dim singleVideo As Boolean = TrackData.PlaybackMode = 0 And RichTextDefaults.Styles(TrackData.VideoPaneStyle).DividerY = 1
		Dim deviceState As Integer
		Dim playState As WMPLib.WMPPlayState
		
		If singleVideo Then
			canAdvance = True
			PlayerControl.GetPlayState(playState)
			If playState = WMPLib.WMPPlayState.wmppsPlaying Then
				canAdvance = False
			End If
			If canAdvance Then
				AdvancePlayback()
				RefreshStatus()
			End If
		End If
		
		If Not singleVideo Then
			canAdvance = True
			Dim slot As Integer
			For slot = 1 To 5
				If DeviceSlots.DeviceIds(slot) <> Integer.MinValue Then
					MiscUtilities.GetDeviceStatus(DeviceSlots.DeviceIds(slot), deviceState)
					If deviceState = 526 Then
						canAdvance = False
						Exit For
					End If
				End If
			Next
			If canAdvance Then
				AdvancePlayback()
				RefreshStatus()
			End If
		End If
		
	End Sub
	
	Friend Sub CancelSteps()
		
		ResetPlayers(True)
		
		If TrackData.CountPending Then
			TrackData.CountPending = False
			TrackData.TrackStates(TrackData.CurrentTrack) = 0
			Rules.Apply(1, 9, 9)
		End If
		
		TrackData.PrimaryPending = False
		TrackData.SecondaryPending = False
		
	End Sub
	
	Friend Sub GetHitValue(ByRef value As Integer)
		
		EntryLookup.GetValue(HitKind, HitTarget, value)
		
	End Sub
	
	Friend Sub FindTrackAt(ByVal section As Integer, ByVal x As Integer, ByVal y As Integer, ByRef kind As Integer, ByRef index As Integer)
		
		Dim marker As Integer
		For marker = TrackData.MarkerCount To 1 Step -1
			If TrackData.MarkerSections(marker) = section AndAlso TrackData.MarkerTypes(marker) = TrackMarkerType AndAlso TrackData.MarkerRegions(marker).IsVisible(CSng(x), CSng(y)) Then
				kind = TrackData.MarkerTypes(marker)
				index = TrackData.MarkerIndexes(marker)
				Exit Sub
			End If
		Next
	End Sub
	
	Friend Sub ClearHover(ByVal Sender As Object, ByVal e As System.EventArgs) Handles searchBox.LostFocus
		
		HoverControl = Nothing
		Me.Invalidate()
		IconOverlay.Instance.HideIcon()
		
	End Sub
	
	Friend Sub HitTest(ByVal x As Integer, ByVal y As Integer)
		
		Dim zone As Integer
		
		RebuildZones()
		
		For zone = TrackData.ZoneCount To 1 Step -1
			If TrackData.ZoneRegions(zone).IsVisible(CSng(x), CSng(y)) Then
				Dim zoneIndex As Integer
				Dim zoneKind As Integer = TrackData.ZoneKinds(zone)
				zoneIndex = TrackData.ZoneIndexes(zone)
				Select Case zoneKind
					Case 1
						HitTestSectionZone(zoneIndex, zone, x, y, HitKind, HitTarget)
						Exit For
					Case 2
						HitTestRegionZone(zoneIndex, zone, x, y, HitKind, HitTarget)
						Exit For
					Case 3
						HitKind = zoneKind
						HitTarget = zoneIndex
						Exit For
					Case 5
						HitKind = zoneKind
						HitTarget = zoneIndex
						Exit For
					Case 6
						HitKind = zoneKind
						HitTarget = zoneIndex
						Exit For
					Case 7
						HitKind = zoneKind
						HitTarget = zoneIndex
						Exit For
				End Select
			End If
		Next
		
		If VideoOptions.ShowVideoPane Then
			HitTestCommandBars(HitKind, HitTarget, x, y)
		End If
		
	End Sub
	
	Friend Sub ValidateState(ByRef isValid As Boolean)
		
		If SignalBuffers.DeviceId = Integer.MinValue Then
			isValid = True
			Exit Sub
		End If
		
		Dim deviceState As Integer
		If SignalBuffers.DeviceId <> Integer.MinValue Then
			MiscUtilities.GetDeviceStatus(SignalBuffers.DeviceId, deviceState)
			If deviceState = 526 Then
				isValid = False
			End If
			If deviceState <> 526 Then
				isValid = True
				Exit Sub
			End If
		End If
		
	End Sub
	
	Friend Sub SectionControl_GotFocus(ByVal Sender As Object, ByVal e As System.EventArgs) Handles SearchTextBox.GotFocus, NameTextBox.GotFocus, EmailTextBox.GotFocus, PhoneTextBox.GotFocus, AddressTextBox.GotFocus, CityTextBox.GotFocus, InputTextBox.GotFocus, SearchTextBox2.GotFocus, CommentTextBox.GotFocus, ZipTextBox.GotFocus, ButtonNine.GotFocus, SubmitButton2.GotFocus, ButtonOne.GotFocus, ButtonTwo.GotFocus, ButtonEight.GotFocus, ButtonSeven.GotFocus, ButtonSix.GotFocus, ButtonFive.GotFocus, ButtonFour.GotFocus, ButtonThree.GotFocus
		
		If BufferConfig.IsLocked Then Exit Sub
		
		'find the section that owns the control
		Dim index As Integer
		For index = 1 To TrackData.SectionCount
			If Sender.GetType() Is GetType(System.Windows.Forms.TextBox) AndAlso SectionTextBoxes(index) Is Sender Then
				Exit For
			End If
			If Sender.GetType() Is GetType(System.Windows.Forms.Button) AndAlso Buttons(index) Is Sender Then
				Exit For
			End If
		Next
		
		SelectSection(index)
		
	End Sub
	
	Friend Sub OnPlayStateIdle(ByVal Sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_PlayStateChangeEvent) Handles PreviewPlayer.PlayStateChange
		
	End Sub
	
	Friend Sub BuildSegments(ByVal start As Integer, ByVal length As Integer, ByVal count As Integer, ByRef segments() As Integer)
		
		Dim halfStep As Single = CSng(length / (count * 2))
		
		ReDim segments(count + 1)
		segments(0) = start
		
		Dim i As Integer
		For i = 1 To count
			segments(i) = start + CInt(length * i / count - halfStep)
		Next
		
		segments(count + 1) = start + length - 1
		segments(count + 1) = segments(count + 1) + 1
		
	End Sub
	
	Friend Sub UpdateLayout()
		
		If TimingSettings.ActiveTimer IsNot Nothing Then Exit Sub
		
		SetLayoutMode(True)
		
	End Sub
End Class
