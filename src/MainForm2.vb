' Holds one part of the partial MainForm2 window class. It covers disposal, the event-bound
' buttons, overlay panel, refresh timer and print document, and a long set of form-wide fields and
' constants for page geometry, preview layout, mouse dragging and printer state. Option Strict Off
' lets the rest of the class mix the Integer, Single and Long fields with implicit narrowing and
' late binding. Every field initializer runs while the form is constructed, before the constructor
' body calls InitializeComponent. GetDeviceCaps, used with the four Cap constants, reads the
' physical page size and offsets from a device context.
Option Strict Off
Option Explicit On

Partial Friend Class MainForm2
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Releases the components container only on an explicit Dispose, when disposing is True; on
	''' the finalizer path, managed objects are left alone. The base call comes last and always
	''' runs, so the window handle and child controls are freed whichever path is taken.
	''' </summary>
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			' The Nothing check keeps disposal from failing when the form was built without a
			' components container.
			If Not components Is Nothing Then components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub
	''' <summary>
	''' These are declared WithEvents, so any method marked Handles on one of these fields is
	''' attached when the field is assigned. It is detached again when the field is reassigned or
	''' set to Nothing.
	''' </summary>
	Friend WithEvents MoveDownButton As ButtonControl
	Friend WithEvents MoveUpButton As ButtonControl
	Friend WithEvents MoveLeftButton As ButtonControl
	Friend WithEvents OverlayPanel As MediaItem
	Friend WithEvents CenterButton As ButtonControl
	''' <summary>
	''' This is a Windows Forms timer, so its Tick events run on the UI thread and can touch the
	''' form's controls without marshalling.
	''' </summary>
	Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
	Friend WithEvents MoveRightButton As ButtonControl
	Friend WithEvents ShrinkButton As ButtonControl
	''' <summary>
	''' Because it is WithEvents, a PrintPage handler declared with Handles Document fires once per
	''' page during Print, until a handler leaves HasMorePages False.
	''' </summary>
	Friend WithEvents Document As System.Drawing.Printing.PrintDocument
	Friend WithEvents GrowButton As ButtonControl

	Friend Const PaddingSize As Integer = 10
	Friend LeftOffset As Integer
	Friend PageTitle As String = "997cba"
	Friend Const ApplyButtonIcon As Integer = 52
	Friend PhysicalRightMargin As Integer
	Friend OriginalBounds As System.Drawing.Rectangle
	Friend ScrollOffset As Integer
	Friend FileName As String
	Friend MaxWidth As Integer
	Friend ThemeName As String
	Friend MousePressY As Integer
	Friend ColumnCount As Integer
	''' <summary>
	''' Shadows hides Form.Opacity, which is a Double. Code that reaches it through a MainForm2
	''' reference gets this Integer field, and assigning it does not change the window's
	''' transparency.
	''' </summary>
	Friend Shadows Opacity As Integer
	Friend Const IconSize As Integer = 24
	Friend IsDirty As Boolean
	Friend Const RulerPanelIcon As Integer = 44
	Friend BorderStyleName As String
	Friend DefaultZoom As Integer
	Friend Description As String = "57608de000a2f"
	Friend Const PagePanelIcon As Integer = 42
	Friend Const GridSpacing As Integer = 16
	Friend ToolbarButton As System.Windows.Forms.Button
	Friend ChildYOffset As Integer
	Friend IsLocked As Boolean
	Friend DisplayWidth As Integer
	Friend LabelCaption As String = "2ad44"
	Friend ChildXOffsetRight As Integer
	Friend SourceUrl As String
	Friend Const CountLabelIcon As Integer = 22
	Friend Const ShadowSize As Integer = 8
	Friend TooltipText As String
	Friend PressedButton As System.Windows.Forms.Button
	Friend IsModified As Boolean
	Friend Const VersionMajor As Integer = 1
	Friend ChildHeightRatio As Integer
	Friend ExportFormat As String
	Friend CurrentIndex As Integer
	Friend HeaderText As String = "8fb7"
	Friend Const MarginSize As Integer = 10
	Friend ClientAreaValid As Integer
	Friend ChildYOffsetBottom As Integer
	Friend StatusText As String
	Friend DescriptionLabelText As String = "76374c60"
	Friend ClickCount As Integer = 0
	Friend DragOriginTop As Integer
	Friend Const RetryCount As Integer = 3
	Friend Const HoverDelay As Integer = 18
	Friend FastStepX As Integer
	Friend PageImage As System.Drawing.Bitmap
	' The quality list shows the resolution kinds by name (no caption text is loaded for them).
	Friend DraftQualityName As String = System.Drawing.Printing.PrinterResolutionKind.Draft.ToString()
	Friend BorderWidth As Integer
	Friend ReferenceText As String = "ee642e8d0801"
	Friend MousePressX As Integer
	Friend KeyName As String
	Friend StartTicks As Long
	Friend EndTicks As Long
	''' <summary>
	''' These values match the Win32 GDI indices PHYSICALHEIGHT, PHYSICALWIDTH, PHYSICALOFFSETX and
	''' PHYSICALOFFSETY. Passed as nIndex to GetDeviceCaps, they return the full paper size and the
	''' unprintable left and top offsets in device units.
	''' </summary>
	Friend Const PhysicalHeightCap As Integer = 111
	Friend Const PhysicalWidthCap As Integer = 110
	Friend Const PhysicalOffsetXCap As Integer = 112
	Friend Const PhysicalOffsetYCap As Integer = 113
	''' <summary>
	''' These fields hold values read back from a device, kept apart from the Cap constants that
	''' choose which value to read; each stays 0 until assigned.
	''' </summary>
	Friend PhysicalWidth As Integer
	Friend PhysicalHeight As Integer
	Friend PhysicalOffsetX As Integer
	Friend PhysicalOffsetY As Integer
	Friend PrintableWidth As Integer
	Friend ColorIndex As Integer
	Friend ImageKey As String
	Friend TagValue As Integer
	Friend Weight As Integer
	Friend ColumnCount2 As Integer
	Friend Indent As Integer
	Friend FooterRightMargin As Integer
	Friend FooterWidth As Integer
	Friend RowCount As Integer
	Friend PageGraphics As System.Drawing.Graphics
	Friend HoverCursor As System.Windows.Forms.Cursor
	Friend Const HintLabel2Icon As Integer = 34
	Friend Const LabelSpacing As Integer = 30
	Friend CanvasGraphics As System.Drawing.Graphics
	Friend Const ZoomLevel As Integer = 2
	Friend Const GrowButtonIcon As Integer = 38
	Friend IsChecked As Boolean
	''' <summary>
	''' Shadows Control.BackgroundImage with a Bitmap field. Setting it through a MainForm2
	''' reference does not change what the form paints, while code typed as Form or Control still
	''' reaches the base property.
	''' </summary>
	Friend Shadows BackgroundImage As System.Drawing.Bitmap
	Friend Const LineWidth As Integer = 2
	Friend DragOriginLeft As Integer
	Friend IsDraggingPage As Boolean = False
	''' <summary>
	''' Enum ToString yields the member name, so this field holds "Medium" and HighQualityName holds
	''' "High". The text is fixed by the enum and does not follow the current culture.
	''' </summary>
	Friend MediumQualityName As String = System.Drawing.Printing.PrinterResolutionKind.Medium.ToString()
	Friend IsExpanded As Boolean
	Friend SearchText As String = "8f2c6"
	Friend ItemLimit As Integer
	Friend UserNote As String = "dd803"
	Friend SubtitleText As String
	Friend Elevation As Integer
	Friend FontFamilyName As String = "2a438"
	Friend ChildWidthRatio As Integer
	Friend BodyBottomMargin As Integer
	Friend BodyWidth As Integer
	Friend BodyHeight As Integer
	''' <summary>The Graphics of the back buffer, Canvas.</summary>
	Friend BackBufferGraphics As System.Drawing.Graphics
	Friend Const MaximumZoom As Integer = 100
	Friend MinimumExtent As Integer
	Friend MaxCopies As Integer
	Friend MaxPreviewWidth As Integer
	Friend MaxPreviewHeight As Integer
	Friend RulerWidth As Integer
	Friend RulerHeight As Integer
	Friend MoveUpButtonIcon As Integer
	Friend OkButtonIcon As Integer
	Friend OverlayPanelIcon As Integer
	Friend PageComboIcon As Integer
	Friend PrintButtonIcon As Integer
	Friend CenterButtonIcon As Integer
	Friend ShrinkButtonIcon As Integer
	Friend MoveRightButtonIcon As Integer
	Friend SecondaryRadioIcon As Integer
	Friend MoveLeftButtonIcon As Integer
	Friend ValueLabelIcon As Integer
	Friend ActivationState As Integer
	Friend ErrorChoice As Integer
	Friend ErrorContext As Integer
	Friend OptionsReady As Boolean
	Friend PrinterStep As Integer
	Friend RenderMode As Integer
	''' <summary>
	''' Declared without bounds, this array is Nothing until it is assigned. Reading its Length or
	''' an element before then throws a NullReferenceException.
	''' </summary>
	Friend ResolutionIndexes() As Integer
	Friend ScaleFactor As Single
	Friend Const ColumnGap As Integer = 6
	Friend Summary As String = "45aa8"
	Friend NoPrinterMessage As String
	Friend CategoryName As String
	Friend SlotIndex As Integer
	Friend Const DefaultTimeout As Integer = 12
	Friend IsAutoSized As Boolean = False
	Friend OffsetX As Integer
	Friend Const MaxBufferSize As Integer = 1169
	Friend PresetName As String = "794bc4"
	Friend HighQualityName As String = System.Drawing.Printing.PrinterResolutionKind.High.ToString()
	Friend CentimeterUnit As String
	Friend PhysicalBottomMargin As Integer
	Friend Const FontSize As Integer = 14
	Friend RowHeight As Integer
	Friend IsSelectedTab As Boolean = False
	Friend LayoutMode As String
	Friend Offset As Integer
	Friend Const FirstIndex As Integer = 0
	Friend StepCount As Integer
	Friend ChildXOffset As Integer
	Friend IsLoaded As Boolean
	Friend VersionText As String = "ab32b5ed5"
	Friend Const LargeIconSize As Integer = 48
	Friend Const SmallMargin As Integer = 8
	Friend PrinterName As String
	Friend FooterText As String = "a8038ef5ab"
	Friend StartX As Integer
	Friend IsInitialized As Boolean
	Friend StartY As Integer
	Friend CaptionText As String = "8e9dd34"
	Friend PreviewWidth As Integer
	Friend Canvas As System.Drawing.Bitmap
	Friend Const PageHeight As Integer = 1169
	Friend GroupName As String = "1948e8"
	Friend CurrentControl As System.Windows.Forms.Control
	Friend PreviewHeight As Integer
	Friend LastControl As System.Windows.Forms.Control
	Friend Const PreviewTop As Integer = 113
	''' <summary>
	''' Like ResolutionIndexes, this array starts as Nothing and must be assigned before it is
	''' indexed.
	''' </summary>
	Friend ColumnWidths() As Integer
	Friend IsPrinting As Boolean
	Friend SectionName As String = "9b531781c531ef8"
	Friend PageIndex As Integer
	Friend Const ItemHeight As Integer = 28
	Friend TopOffset As Integer
	Friend MouseX As Integer
	Friend MouseY As Integer
	Friend DragX As Integer
	Friend PreviewGraphics As System.Drawing.Graphics
	Friend DragY As Integer
	Friend Const BorderSize As Integer = 4
	Friend Const ButtonHeight As Integer = 40
	Friend PrinterWidth As Integer
	Friend LastError As String
	Friend PageCount As Integer
	Friend ToolTipCaption As String
	Friend SelectionStart As Integer
	Friend MarginTop As Single
	Friend MarginBottom As Single
	Friend Const ThumbnailHeight As Integer = 46
	Friend Const ThumbnailWidth As Integer = 50
	Friend Const CaptionHeight As Integer = 26
	Friend TotalPages As Integer
	Friend SelectionEnd As Integer
	Friend FormatName As String = "0028600aac7f80"
	Friend Const GridLineWidth As Integer = 2
	Friend PreviewLeft As Integer
	Friend Const ContentWidth As Integer = 110
	Friend IsPrintReady As Boolean
	Friend Const PageWidth As Integer = 827
	Friend Const StandardIconSize As Integer = 32
	Friend HorizontalResolution As Integer
	Friend VerticalResolution As Integer
	Friend ProfileName As String = "d01e59"
	Friend CommentText As String = "0e38dc1416723e9"
	Friend MarginLeft As Integer
	Friend MarginRight As Integer
	Friend Const ListItemHeight As Integer = 36
	Friend PageOffset As Integer
	Friend LastValue As String
	Friend PrinterHeight As Integer
	Friend Const LabelWidth As Integer = 80
	Friend Const MinimumCount As Integer = 1
	Friend Const RowSpacing As Integer = 20
	Friend NotesText As String = "2792d0d0df0ab94"
	Friend PreviewX As Integer
	Friend PageScale As Single
	Friend PreviewY As Integer
	Friend HitIndex As Integer
	Friend ExtraText As String = "196b2999b0afff"
	Friend LastPageIndex As Integer

	''' <summary>
	''' Declare binds this to the unmanaged GetDeviceCaps in Gdi32.dll, and hdc must be a live
	''' device context handle. A handle taken from Graphics.GetHdc has to be released with
	''' ReleaseHdc before that Graphics object is drawn on again.
	''' </summary>
	Friend Declare Function GetDeviceCaps Lib "Gdi32" (ByVal hdc As IntPtr, ByVal nIndex As Integer) As Integer

	''' <summary>
	''' All field initializers above, including the quality-name strings, have already run when this
	''' body starts, so InitializeComponent finds them set.
	''' </summary>
	Public Sub New()
		InitializeComponent()
	End Sub
End Class
