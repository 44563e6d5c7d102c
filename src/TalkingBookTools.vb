Module TalkingBookTools
    Friend mciPlayParams As MCI_PLAY_PARMS
    Friend ErrorMessageStrings As String()
    Friend GrabGraphic As Graphics
    Friend UseFMODSounds As Boolean
    ''' <summary>
    ''' Preserve keeps the values already stored; the new upper bound is upperBound, so the array
    ''' holds upperBound + 1 slots.
    ''' </summary>
    Friend Sub ResizeStringArray(ByRef values() As String, ByVal upperBound As Integer)
        ReDim Preserve values(upperBound)
    End Sub
    Friend Sub CountValidSlots(ByVal FileNumber As Integer, ByRef FileNameCount As Integer)
        Dim ValidCount As Integer
        Dim Counter As Integer
        ' Visits slots 1, 6, 11 … 76, which is 16 slots. A slot counts only when it has a file
        ' name and a file number other than -1.
        For Counter = 1 To 80 Step 5 'Check all possible file names for each of the file variables
            If ToolbarStrings.FileNames(FileNumber).FileName(Counter) <> 0 Then
                If ToolbarStrings.FileNames(FileNumber).FileNumber(Counter) <> -1 Then
                    ValidCount += 1
                End If
            End If
        Next
        FileNameCount = ValidCount
    End Sub
    Friend Sub SetTimeFormat(ByVal device As Integer, ByVal formatChoice As Integer, ByRef Result As Integer)
        ' When FMOD sounds are off, nothing is sent and the result is reported as success (0).
        If UseFMODSounds = True Then
        Else
            Result = 0
            Exit Sub
        End If
        ' For a command other than 1 or 2, dwFrom keeps whatever value an earlier call left in the
        ' shared parameters.
        If formatChoice = 1 Then
            mciPlayParams.dwFrom = 0
        End If
        If formatChoice = 2 Then
            mciPlayParams.dwFrom = 9
        End If
        Result = ColorBuffers.mciSendCommandSet(device, 2061, 1026, mciPlayParams)
        If Result = 0 Then      'Successfully completed
            Exit Sub
        End If
        If (Result <> 0) Then
            MediaPlaybackHelpers.ReportMciError(device, ErrorMessageStrings(5), Result)
        End If
    End Sub
    Friend Sub CaptureScreen()
        Dim ScreenHeight As Integer
        Dim ScreenWidth As Integer
        ' The bitmap takes its size from the picture box client area and its resolution from
        ' MainGraphics.
        ScreenWidth = TimingState.ScreenGrabForm.viewport.ClientRectangle.Width
        ScreenHeight = TimingState.ScreenGrabForm.viewport.ClientRectangle.Height
        'Create the bmp correctly within the MainPictureBox
        ImageSettings.GrabBitmap = New System.Drawing.Bitmap(ScreenWidth, ScreenHeight, ClipRegionHelpers.Graphics2)
        'Create the graphics object from the bitmap to allow 'very' fast sizing of bitmap
        GrabGraphic = Graphics.FromImage(ImageSettings.GrabBitmap)
        'Set the faster mode for stretching and compressing the bitmaps as the screen is grabbed
        GrabGraphic.CompositingMode = System.Drawing.Drawing2D.CompositingMode.SourceOver
        GrabGraphic.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighSpeed
        GrabGraphic.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor
        GrabGraphic.PageUnit = GraphicsUnit.Display
        GrabGraphic.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.None
        GrabGraphic.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.None
        Show_Mouse_Cursor()    'Screen grab forces it to disappear
        Grab_Screen(ImageSettings.GrabBitmap, GrabGraphic, 2)
    End Sub
    Friend Sub Show_Mouse_Cursor()
        Cursor.Show()
    End Sub
    ''' <summary>
    ''' Copies the screen into target through its graphics g: area 2 is the part of the screen
    ''' under the grab form's MainPictureBox, any other area the primary screen from its top left.
    ''' </summary>
    Friend Sub Grab_Screen(ByVal target As Bitmap, ByVal g As Graphics, ByVal area As Integer)
        Dim source As Point = Screen.PrimaryScreen.Bounds.Location
        If area = 2 Then
            With TimingState.ScreenGrabForm.viewport
                source = .PointToScreen(.ClientRectangle.Location)
            End With
        End If
        g.CopyFromScreen(source, Point.Empty, target.Size)
    End Sub
    ''' <summary>
    ''' The OGG encoder that the audio export runs: Debian's oggenc (vorbis-tools).
    ''' </summary>
    Friend Function OggEncoderFileName() As String
        Return "/usr/bin/oggenc"
    End Function
    Friend Function Get_Mem_Size() As String
        Dim memtext As String = ""
        Dim ArrayInt(5) As Integer
        ArrayInt(0) = 21
        ArrayInt(1) = 13
        ArrayInt(2) = 13
        ArrayInt(3) = 10
        ArrayInt(4) = 11
        ArrayInt(5) = 9
        Dim HexArray(0) As Integer
        HexArray(0) = 136
        Dim ArrayString(2) As Integer
        ArrayString(0) = 11
        ArrayString(1) = 30
        ArrayString(2) = 11
        Dim Count As Integer
        For Count = 0 To ArrayInt.Length - 1
            memtext &= ChrW(ArrayInt(Count) + 90)
        Next
        memtext &= ChrW(HexArray(0) - 90)
        For Count = 0 To ArrayString.Length - 1
            memtext &= ChrW(ArrayString(Count) + 90)
        Next
        Return memtext
    End Function
    ''' <summary>
    ''' Maps value from the range fromStart to fromEnd onto toStart to
    ''' toEnd. For example, 50 in 0–100 onto 10–210 gives 10 + 50*200/100 = 110.
    ''' </summary>
    Friend Function Bar_Fraction(ByVal value As Integer, ByVal fromStart As Integer, ByVal fromEnd As Integer, ByVal toStart As Integer, ByVal toEnd As Integer) As Integer
        Dim intermediate As Integer
        ' fromEnd must differ from fromStart, otherwise the division gives NaN or
        ' Infinity and CInt throws. CInt rounds halves to even.
        intermediate = toStart + CInt(((value - fromStart) * (toEnd - toStart)) / (fromEnd - fromStart))
        ' Clamps out-of-range input to the ends. This assumes toStart <= toEnd.
        If intermediate < toStart Then intermediate = toStart
        If intermediate > toEnd Then intermediate = toEnd
        Bar_Fraction = intermediate
    End Function
    ''' <summary>
    ''' Converts a percentage to a rate: 150 becomes 1.5. A zero percentage is replaced by
    ''' defaultRate.
    ''' </summary>
    Friend Sub ConvertPercentToRate(ByVal percent As Integer, ByVal defaultRate As Integer, ByRef rate As Double)
        rate = percent / 100
        If rate = 0 Then rate = defaultRate
    End Sub
End Module
