Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D

''' <summary>
''' Module members are shared, so each Friend field below has one copy for the whole program and is
''' visible across the assembly.
''' </summary>
Module ClipRegionHelpers
	Friend CurrentProject As DrawingProject
	''' <summary>
	''' SelectionIndices has no bounds, so it is Nothing until a ReDim. Reading it before that
	''' throws a NullReferenceException.
	''' </summary>
	Friend SelectionIndices() As Integer
	Friend SelectionCount As Integer
	''' <summary>
	''' The default canvas of 500 by 400 keeps the same 5:4 ratio as the 2560 by 2048 maximum (500 /
	''' 400 = 2560 / 2048 = 1.25), and it fits inside that maximum on both axes.
	''' </summary>
	Friend Const DefaultCanvasWidth As Integer = 500
	Friend Const DefaultCanvasHeight As Integer = 400
	''' <summary>
	''' The canvas, image and print limits are all 2560 by 2048, but they are separate constants, so
	''' changing one does not change the others.
	''' </summary>
	Friend Const MaxCanvasWidth As Integer = 2560
	Friend Const MaxCanvasHeight As Integer = 2048
	''' <summary>
	''' CanvasBitmap and Graphics2 start as Nothing. Both wrap GDI+ handles and implement
	''' IDisposable, so an instance that is replaced without Dispose keeps its handle until the
	''' finalizer runs.
	''' </summary>
	Friend CanvasBitmap As Bitmap
	Friend Graphics2 As Graphics
	''' <summary>
	''' CanvasWidth and CanvasHeight have no initializer and start at 0, not at DefaultCanvasWidth
	''' and DefaultCanvasHeight. Nothing in this module copies the defaults into them.
	''' </summary>
	Friend CanvasWidth As Integer
	Friend CanvasHeight As Integer
	''' <summary>
	''' CanvasReady and every other Boolean field here without an initializer starts as False.
	''' </summary>
	Friend CanvasReady As Boolean
	Friend clipEnabled As Boolean
	Friend GridVisible As Boolean
	Friend SnapToGrid As Boolean
	''' <summary>
	''' ZoomX and ZoomY start at 0.0. Multiplying a coordinate by either gives 0 until they are set.
	''' Dividing by either gives Infinity or NaN in Single arithmetic rather than raising an
	''' exception.
	''' </summary>
	Friend ZoomX As Single
	Friend ZoomY As Single
	''' <summary>
	''' These equal the upper bounds of ColumnWidths(100) and RowHeights(80). Those arrays are sized
	''' by literals, so changing a constant here does not resize them.
	''' </summary>
	Friend Const MaxColumns As Integer = 100
	Friend Const MaxRows As Integer = 80
	''' <summary>
	''' The default cell sizes equal the minimums (10 by 8), so a default cell is already as small
	''' as the limits allow. At the default width, 100 columns span 1000 units.
	''' </summary>
	Friend Const DefaultCellWidth As Integer = 10
	Friend Const DefaultCellHeight As Integer = 8
	Friend Const MinCellWidth As Integer = 10
	Friend Const MinCellHeight As Integer = 8
	''' <summary>
	''' Grid spacing is 10 on both axes. The cell constants differ by axis: height 8, width 10.
	''' </summary>
	Friend Const GridSpacingX As Integer = 10
	Friend Const GridSpacingY As Integer = 10
	''' <summary>
	''' Each maximum is five times its minimum: 50 = 5 × 10 and 40 = 5 × 8. At MaxCellWidth, 100
	''' columns would span 5000 units.
	''' </summary>
	Friend Const MaxCellWidth As Integer = 50
	Friend Const MaxCellHeight As Integer = 40
	''' <summary>
	''' Icon, symbol and marker sizes are all 16 by 12, as are the PointMarker and LabelMarker sizes
	''' further down. They are separate constants, so changing one leaves the others at 16 by 12.
	''' </summary>
	Friend Const IconWidth As Integer = 16
	Friend Const IconHeight As Integer = 12
	''' <summary>
	''' LargeIconSize is one value for both axes, so a large icon is square (32 by 32) while the
	''' small icon is 16 by 12.
	''' </summary>
	Friend Const LargeIconSize As Integer = 32
	Friend Const MaxImages As Integer = 15
	Friend Const SymbolWidth As Integer = 16
	Friend Const SymbolHeight As Integer = 12
	Friend Const MarkerWidth As Integer = 16
	Friend Const MarkerHeight As Integer = 12
	''' <summary>
	''' Handles are 4 by 4. HandleWidth and HandleHeight are separate constants that only happen to
	''' match.
	''' </summary>
	Friend Const HandleWidth As Integer = 4
	Friend Const HandleHeight As Integer = 4
	Friend Const MaxImageWidth As Integer = 2560
	Friend Const MaxImageHeight As Integer = 2048
	''' <summary>
	''' Thumbnails are square, while the image limits are 2560 by 2048. A maximum-size image fitted
	''' into 200 by 200 scales by 200 / 2560 = 0.078125 across and about 0.098 down.
	''' </summary>
	Friend Const ThumbnailWidth As Integer = 200
	Friend Const ThumbnailHeight As Integer = 200
	''' <summary>
	''' MaxSymbolIndex matches the upper bound of SymbolNames, SymbolIds, SymbolFiles and
	''' SymbolImages (15), so indices 0 to 15 are valid in each.
	''' </summary>
	Friend Const MaxSymbolIndex As Integer = 15
	Friend Const MaxPercent As Integer = 100
	''' <summary>
	''' MaxBackgroundIndex (4) matches BackgroundNames(4) and its siblings. MaxLayerIndex (5)
	''' matches LayerOffsets(5) and LayerBounds(5) through LayerNames(5). The arrays therefore hold
	''' 5 and 6 slots.
	''' </summary>
	Friend Const MaxBackgroundIndex As Integer = 4
	Friend Const MaxLayerIndex As Integer = 5
	Friend Const MinZoomStep As Integer = 1
	Friend Const MinLineWidth As Integer = 1
	''' <summary>
	''' Each Max*Index equals the literal upper bound of a fixed array further down, for example
	''' ShapeX(125). VB bounds are inclusive, so 125 gives 126 slots, 0 to 125.
	''' </summary>
	Friend Const MaxGroupIndex As Integer = 115
	Friend Const MaxShapeIndex As Integer = 125
	Friend Const MaxPointIndex As Integer = 6000
	Friend Const MaxSegmentIndex As Integer = 4115
	Friend Const MaxLabelIndex As Integer = 1001
	''' <summary>
	''' Every bounded array here is 0-based, so slot 0 exists. A loop from FirstIndex to
	''' MaxShapeIndex visits 1 to 125, which is 125 of the 126 shape slots.
	''' </summary>
	Friend Const FirstIndex As Integer = 1
	Friend Const FileFormatVersion As Integer = 11117
	''' <summary>
	''' The sentinels are negative so they can never match a real array index, which starts at 0.
	''' Different kinds reuse the same numbers (NewPoint and AllShapes are both -2), so compare only
	''' against the constant of the matching kind.
	''' </summary>
	Friend Const NoSelection As Integer = -1
	Friend Const NoShape As Integer = -1
	Friend Const AllShapes As Integer = -2
	Friend Const NoPoint As Integer = -1
	Friend Const NewPoint As Integer = -2
	''' <summary>
	''' AllPoints is the only sentinel at -3. Points have three negative selectors (NoPoint,
	''' NewPoint, AllPoints), while shapes and labels have two each.
	''' </summary>
	Friend Const AllPoints As Integer = -3
	Friend Const NoSegment As Integer = -1
	Friend Const NoLabel As Integer = -1
	Friend Const AllLabels As Integer = -2
	Friend Const NoLine As Integer = -1
	''' <summary>
	''' ShapeCount, PointCount, SegmentCount and LabelCount are separate from ShapeTotal,
	''' PointTotal, LineTotal and LabelTotal further down. Nothing here keeps any pair equal.
	''' </summary>
	Friend ShapeCount As Integer
	Friend PointCount As Integer
	Friend SegmentCount As Integer
	Friend LabelCount As Integer
	''' <summary>
	''' The Selected, Hover and Drag indices have no initializer, so they start at 0. That is a
	''' valid array index, not the -1 of NoShape, NoPoint, NoSegment or NoLabel.
	''' </summary>
	Friend SelectedShape As Integer
	Friend SelectedPoint As Integer
	Friend SelectedSegment As Integer
	Friend SelectedLabel As Integer
	''' <summary>
	''' Region fields start as Nothing. Region is IDisposable and holds a GDI+ handle, so
	''' overwriting a field without Dispose leaves the old region to the finalizer.
	''' </summary>
	Friend SelectionRegion As Region
	Friend HoverShape As Integer
	Friend HoverPoint As Integer
	Friend HoverSegment As Integer
	Friend HoverLabel As Integer
	''' <summary>
	''' DragShape through DragLabel also start at 0. NoDrag (-1), declared further down, is a
	''' separate constant.
	''' </summary>
	Friend DragShape As Integer
	Friend DragPoint As Integer
	Friend DragSegment As Integer
	Friend DragLabel As Integer
	Friend HoverRegion As Region
	Friend Const PointMarkerWidth As Integer = 16
	Friend Const LabelMarkerWidth As Integer = 16
	Friend Const PointMarkerHeight As Integer = 12
	Friend Const LabelMarkerHeight As Integer = 12
	''' <summary>
	''' HitTolerance, SnapTolerance and DragThreshold are all 5 but independent, so tuning one does
	''' not change the others.
	''' </summary>
	Friend Const HitTolerance As Integer = 5
	Friend Const SnapTolerance As Integer = 5
	Friend Const DragThreshold As Integer = 5
	''' <summary>
	''' MaxUndoSteps (100) and MaxHistory (300) are unrelated limits. Neither one sizes the fixed
	''' HistoryCodes and HistoryTargets arrays, which have 6001 slots each.
	''' </summary>
	Friend Const MaxUndoSteps As Integer = 100
	''' <summary>
	''' ToolbarHeight is 38, while TitleBarHeight and StatusBarHeight are both 28. All three
	''' together add up to 94.
	''' </summary>
	Friend Const ToolbarHeight As Integer = 38
	''' <summary>
	''' BorderWidth is a variable initialized to 2, so it can change at run time. BorderHeight is a
	''' constant fixed at 2.
	''' </summary>
	Friend BorderWidth As Integer = 2
	Friend Const BorderHeight As Integer = 2
	Friend Const MaxPrintWidth As Integer = 2560
	Friend Const MaxPrintHeight As Integer = 2048
	''' <summary>
	''' ModeNone is 0 and the other modes are negative. The Render constants below follow the same
	''' pattern.
	''' </summary>
	Friend Const ModeNone As Integer = 0
	Friend Const ModeSelect As Integer = -1
	Friend Const ModeMove As Integer = -2
	Friend Const ModeResize As Integer = -3
	Friend Const RenderNone As Integer = 0
	Friend Const RenderData As Integer = -1
	Friend Const RenderPreview As Integer = -2
	Friend Const TitleBarHeight As Integer = 28
	''' <summary>
	''' The preview and palette areas share 240 by 96. The info panel is larger, at 300 by 144.
	''' </summary>
	Friend Const PreviewWidth As Integer = 240
	Friend Const PreviewHeight As Integer = 96
	Friend Const PaletteWidth As Integer = 240
	Friend Const PaletteHeight As Integer = 96
	Friend Const InfoPanelWidth As Integer = 300
	Friend Const InfoPanelHeight As Integer = 144
	Friend Const StatusBarHeight As Integer = 28
	''' <summary>
	''' The legend is 96 high with rows of 40, so two whole rows take 80 and leave 16. One legend
	''' column of 140 fits in the width of 160, leaving 20.
	''' </summary>
	Friend Const LegendWidth As Integer = 160
	Friend Const LegendHeight As Integer = 96
	Friend Const LegendRowHeight As Integer = 40
	Friend Const LegendColumnWidth As Integer = 140
	Friend Const MaxToolIndex As Integer = 6
	Friend Const ToolCount As Integer = 6
	Friend Const ToolSpacing As Integer = 2
	Friend ShapeStyles As ChartStyles.SeriesStyleArrays
	Friend PointStyles As ChartStyles.SeriesStyleArrays
	Friend SegmentStyles As ChartStyles.SeriesStyleArrays
	Friend LabelStyles As ChartStyles.SeriesStyleArrays
	''' <summary>
	''' Tool ids run 1 to 6, matching ToolCount and MaxToolIndex. ToolButtonBounds(10) and
	''' ToolIconBounds(10) take indices 0 to 10, so every tool id fits.
	''' </summary>
	Friend Const ToolSelect As Integer = 1
	Friend Const ToolShape As Integer = 2
	Friend Const ToolPoint As Integer = 3
	Friend Const ToolSegment As Integer = 4
	Friend Const ToolLabel As Integer = 5
	Friend Const ToolLine As Integer = 6
	Friend Const MaxLineIndex As Integer = 1999
	Friend Const MaxPixelIndex As Integer = 80000
	Friend ScaleFactor As Single
	''' <summary>
	''' Rectangle is a structure, so assigning CanvasBounds to a local copies it, and changing the
	''' copy leaves this field unchanged. The field starts equal to Rectangle.Empty, with all four
	''' values at 0.
	''' </summary>
	Friend CanvasBounds As Rectangle
	Friend ScrollX As Integer
	Friend ScrollY As Integer
	Friend ViewWidth As Integer
	Friend ViewHeight As Integer
	''' <summary>
	''' Arrays declared with empty parentheses are Nothing until a ReDim. Nothing here ties a Total
	''' field to the length of its arrays.
	''' </summary>
	Friend ShapeIds() As Integer
	Friend ShapeTypes() As Integer
	''' <summary>
	''' A For loop from 1 to a Total of 0 runs no iterations. Such a loop never touches an array
	''' that is still Nothing.
	''' </summary>
	Friend ShapeTotal As Integer
	Friend ShapeAngles() As Single
	Friend ShapeBounds() As Rectangle
	Friend ShapeColors() As Integer
	Friend ShapeLayers() As Integer
	Friend PointTotal As Integer
	Friend PointIds() As Integer
	Friend PointBounds() As Rectangle
	Friend PointTypes() As Integer
	Friend PointColors() As Integer
	Friend LineTotal As Integer
	Friend LineIds() As Integer
	Friend LineStartX() As Integer
	Friend LineStartY() As Integer
	Friend LineEndX() As Integer
	Friend LineEndY() As Integer
	Friend LineBounds() As Rectangle
	Friend LineTypes() As Integer
	Friend LineLayers() As Integer
	Friend LineGroups() As Integer
	''' <summary>
	''' LineColors through LineEndCaps use the same element types as the fixed Arrow arrays (Color,
	''' DashStyle, Integer, LineCap, DashCap). A slot can therefore be copied field by field between
	''' the two sets without conversion.
	''' </summary>
	Friend LineColors() As Color
	Friend LineDashStyles() As DashStyle
	Friend LineWidths() As Integer
	Friend LineAlphas() As Integer
	Friend LineStartCaps() As LineCap
	Friend LineDashCaps() As DashCap
	Friend LineEndCaps() As LineCap
	Friend LineFlags() As Integer
	''' <summary>
	''' PixelTotal and PixelCount are different fields. The selection flags further down are bounded
	''' by PixelCount, not by PixelTotal.
	''' </summary>
	Friend PixelTotal As Integer
	Friend PixelX() As Integer
	Friend PixelY() As Integer
	Friend ShapeRegion As Region
	Friend PointRegion As Region
	Friend SegmentRegion As Region
	Friend LabelRegion As Region
	Friend LineRegion As Region
	Friend TextRegion As Region
	Friend ImageRegion As Region
	Friend BackgroundRegion As Region
	''' <summary>
	''' StyleNone is -1 and the defined styles run 1 to 12. Zero is not a defined style.
	''' </summary>
	Friend Const StyleNone As Integer = -1
	Friend Const StyleSolid As Integer = 1
	Friend Const StyleDash As Integer = 2
	Friend Const StyleDot As Integer = 3
	Friend Const StyleDashDot As Integer = 4
	Friend Const StyleDashDotDot As Integer = 5
	Friend Const StyleArrow As Integer = 6
	Friend Const StyleDoubleArrow As Integer = 7
	Friend Const StyleRound As Integer = 8
	Friend Const StyleSquare As Integer = 9
	Friend Const StyleDiamond As Integer = 10
	Friend Const StyleTriangle As Integer = 11
	Friend Const StyleCustom As Integer = 12
	''' <summary>
	''' Alignment values run 1 to 3 and orientation values 1 to 2. A field left at its default of 0
	''' matches none of them.
	''' </summary>
	Friend Const AlignLeft As Integer = 1
	Friend Const AlignCenter As Integer = 2
	Friend Const AlignRight As Integer = 3
	Friend Const OrientationHorizontal As Integer = 1
	Friend Const OrientationVertical As Integer = 2
	Friend ShowLabels As Boolean
	Friend ShowPoints As Boolean
	''' <summary>
	''' AreaRegions holds references. ReDim Preserve keeps the existing Region objects in the slots
	''' it retains, while a plain ReDim drops them all to Nothing without calling Dispose.
	''' </summary>
	Friend AreaIds() As Integer
	Friend AreaTypes() As Integer
	Friend AreaColors() As Integer
	Friend AreaRegions() As Region
	Friend AreaNames() As String
	Friend AreaDescriptions() As String
	Friend AreaLayers() As Integer
	Friend AreaGroups() As Integer
	Friend AreaNotes() As String
	Friend AreaTotal As Integer
	Friend TextX() As Integer
	Friend TextY() As Integer
	Friend TextColors() As Integer
	Friend TextSizes() As Integer
	Friend TextAngles() As Single
	Friend TextTotal As Integer
	''' <summary>
	''' TextVisible is Boolean, so every slot is False right after a ReDim until code sets it.
	''' </summary>
	Friend TextVisible() As Boolean
	Friend PrintPreview As Boolean
	''' <summary>
	''' PrintPage, PrintPageCount and PrintCopies start at 0. Nothing in this module sets a first
	''' page or a copy count of 1.
	''' </summary>
	Friend PrintPage As Integer
	Friend PrintPageCount As Integer
	''' <summary>
	''' The margins are Integer, while PrintScale and the other scale fields are Single. A margin
	''' multiplied by a scale gives a Single, which must be converted back to be stored in an
	''' Integer.
	''' </summary>
	Friend PrintMarginLeft As Integer
	Friend PrintMarginTop As Integer
	Friend PrintMarginRight As Integer
	Friend PrintMarginBottom As Integer
	Friend PrintCopies As Integer
	Friend PrintArea As Rectangle
	Friend PrintScale As Single
	Friend HeaderArea As Rectangle
	Friend HeaderScale As Single
	Friend FooterArea As Rectangle
	Friend FooterScale As Single
	Friend LegendArea As Rectangle
	Friend TitleArea As Rectangle
	Friend TitleScale As Single
	Friend LegendScale As Single
	Friend MarginScale As Single
	''' <summary>
	''' LegendTexts and LegendValues are unbounded and counted by LegendCount. LegendItemBounds and
	''' its siblings further down are fixed at 41 slots (0 to 40). The two sets are sized
	''' independently.
	''' </summary>
	Friend LegendTexts() As String
	Friend LegendValues() As Single
	Friend LegendCount As Integer
	Friend LegendSelected As Integer
	''' <summary>
	''' Group data is split across two sets. One is the Group arrays here. The other is GroupKinds,
	''' GroupBounds and GroupFirstRow through GroupLastRect, counted by GroupCount further down. All
	''' of them are unbounded and sized separately.
	''' </summary>
	Friend GroupIds() As Integer
	Friend GroupTypes() As Integer
	Friend GroupColors() As Integer
	Friend GroupRegions() As Region
	Friend GroupLayers() As Integer
	Friend GroupNames() As String
	Friend GroupTitles() As String
	Friend GroupDescriptions() As String
	Friend GroupNotes() As String
	Friend GroupLinks() As String
	Friend ItemIds() As Integer
	Friend ItemTypes() As Integer
	Friend ItemGroups() As Integer
	Friend ItemNames() As String
	Friend ItemCodes() As String
	Friend ItemQuantities() As Integer
	Friend ItemDescriptions() As String
	Friend ItemCategories() As String
	Friend ItemUnits() As String
	''' <summary>
	''' ItemNotes is the only array in this group with a fixed bound. Its 51 slots (0 to 50) exist
	''' from module initialization, while its neighbours stay Nothing until a ReDim. A ReDim of
	''' ItemNotes replaces those slots.
	''' </summary>
	Friend ItemNotes(50) As String
	Friend ItemLinks() As String
	''' <summary>
	''' ItemTotal is separate from ItemCount, declared further down.
	''' </summary>
	Friend ItemTotal As Integer
	Friend MarkerIds() As Integer
	Friend MarkerX() As Integer
	Friend MarkerY() As Integer
	Friend MarkerTypes() As Integer
	Friend MarkerScaleX() As Single
	Friend MarkerScaleY() As Single
	Friend MarkerAngles() As Single
	''' <summary>
	''' MarkerTotal sits beside the unbounded Marker arrays. MarkerCount further down is a different
	''' field, and the fixed MarkerKinds to MarkerRegions arrays have their own 1002 slots.
	''' </summary>
	Friend MarkerTotal As Integer
	''' <summary>
	''' MarkerVisible and the other Marker Boolean arrays are False in every slot right after a
	''' ReDim, until code sets each flag.
	''' </summary>
	Friend MarkerVisible() As Boolean
	Friend MarkerLocked() As Boolean
	Friend MarkerSelected() As Boolean
	Friend MarkerHighlighted() As Boolean
	Friend MarkerFlippedX() As Boolean
	Friend MarkerFlippedY() As Boolean
	Friend MarkerLabeled() As Boolean
	Friend MarkerDeleted() As Boolean
	Friend MarkerLayers() As Integer
	Friend MarkerGroups() As Integer
	Friend MarkerColors() As Integer
	Friend MarkerSizes() As Integer
	Friend IsModified As Boolean
	Friend IsLoading As Boolean
	Friend IsSaving As Boolean
	''' <summary>
	''' The undo state is held in several independent counters (UndoIndex, RedoIndex, UndoCount,
	''' UndoTotal, UndoPosition) and two flags. The flags are plain fields, so they do not change
	''' when a counter changes.
	''' </summary>
	Friend UndoIndex As Integer
	Friend UndoAvailable As Boolean
	Friend RedoIndex As Integer
	Friend UndoCount As Integer
	Friend RedoAvailable As Boolean
	Friend IsDragging As Boolean
	''' <summary>
	''' DragMode starts at 0, which equals ModeNone, not NoDrag (-1). The two constants have
	''' different values.
	''' </summary>
	Friend DragMode As Integer
	Friend IsResizing As Boolean
	Friend PagedToolbarBounds As Rectangle
	Friend DragRectangle As Rectangle
	Friend Const NoDrag As Integer = -1
	Friend DragStartX As Integer
	Friend DragStartY As Integer
	''' <summary>
	''' DragHandle, DragStartX and DragStartY start at 0, like the other Integer fields without an
	''' initializer.
	''' </summary>
	Friend DragHandle As Integer
	Friend IsSelecting As Boolean
	Friend SelectionRectangle As Rectangle
	''' <summary>
	''' The zoom percent limits (20 to 400) are not derived from ZoomLevels, whose factors run 0.25
	''' to 2.0, that is 25% to 200%. Both 20% and 400% lie outside that table.
	''' </summary>
	Friend Const MinZoomPercent As Integer = 20
	Friend Const SmallZoomPercent As Integer = 80
	Friend Const MaxZoomPercent As Integer = 400
	Friend Const NoZoom As Integer = -1
	''' <summary>
	''' ZoomPercent starts at 0, which is neither NoZoom (-1) nor any value from MinZoomPercent to
	''' MaxZoomPercent.
	''' </summary>
	Friend ZoomPercent As Integer
	Friend ZoomIndex As Integer
	''' <summary>
	''' ZoomMode starts at 0, which is neither ZoomModeFit (1) nor ZoomModeActual (2).
	''' </summary>
	Friend ZoomMode As Integer
	Friend ZoomLevel As Integer
	Friend ZoomBase As Integer
	Friend SelectedScale As Integer
	Friend Const ZoomModeFit As Integer = 1
	Friend Const ZoomModeActual As Integer = 2
	''' <summary>
	''' The Undo arrays are all unbounded and sized separately. UndoAngles is Single while the
	''' position and size arrays are Integer, so each value keeps its own type.
	''' </summary>
	Friend UndoShapeIds() As Integer
	Friend UndoPointIds() As Integer
	Friend UndoSegmentIds() As Integer
	Friend UndoLabelIds() As Integer
	Friend UndoRegions() As Region
	Friend UndoX() As Integer
	Friend UndoY() As Integer
	Friend UndoWidths() As Integer
	Friend UndoHeights() As Integer
	Friend UndoAngles() As Single
	Friend UndoTotal As Integer
	Friend UndoPosition As Integer
	''' <summary>
	''' UndoAction starts at 0, which matches none of UndoActionAdd (1), UndoActionDelete (2) or
	''' UndoActionMove (3).
	''' </summary>
	Friend UndoAction As Integer
	Friend Const UndoActionAdd As Integer = 1
	Friend Const UndoActionDelete As Integer = 2
	Friend Const UndoActionMove As Integer = 3
	Friend PasteCount As Integer
	Friend ShowGrid As Boolean
	Friend ShowRulers As Boolean
	Friend ShowLegend As Boolean
	Friend ShowTitle As Boolean
	Friend ShowStatusBar As Boolean
	Friend ShowToolbar As Boolean
	Friend Const NoClipboard As Integer = -1
	''' <summary>
	''' ClipboardIndex starts at 0, not NoClipboard (-1). ClipboardHasData and HasClipboard, further
	''' down, are two separate flags.
	''' </summary>
	Friend ClipboardIndex As Integer
	Friend ClipboardHasData As Boolean
	Friend ClipboardType As Integer
	Friend ClipboardCount As Integer
	Friend PixelCount As Integer
	''' <summary>
	''' Tiles are 32 by 32, the same size as LargeIconSize.
	''' </summary>
	Friend Const TileWidth As Integer = 32
	Friend Const TileHeight As Integer = 32
	Friend TileBounds As Rectangle
	Friend TileScale As Single
	Friend TileIndex As Integer
	Friend TileAngle As Single
	Friend TileArea As Rectangle
	Friend TileVisible As Boolean
	Friend TileSelected As Boolean
	Friend Const FillModeSolid As Integer = 1
	Friend Const FillModePattern As Integer = 2
	Friend AutoSave As Boolean
	''' <summary>
	''' LastSaveTicks and AutoSaveInterval are Long. The second limits are Integer, and VB widens
	''' Integer to Long when the two are compared, so mixing them needs no cast.
	''' </summary>
	Friend LastSaveTicks As Long
	Friend AutoSaveInterval As Long
	Friend Const MinAutoSaveSeconds As Integer = 100
	Friend Const MaxAutoSaveSeconds As Integer = 400
	Friend SoundEnabled As Boolean
	Friend MusicEnabled As Boolean
	Friend IsPlaying As Boolean
	Friend IsPaused As Boolean
	Friend Volume As Integer
	Friend TrackIndex As Integer
	Friend LoopPlayback As Boolean
	Friend ShufflePlayback As Boolean
	Friend PlaybackPosition As Integer
	Friend Const MinPlaybackRate As Integer = 1
	''' <summary>
	''' FontSize starts at 0, below MinFontSize. The inclusive ranges 1 to 21 for font size, line
	''' spacing and brush size each hold 21 values.
	''' </summary>
	Friend FontSize As Integer
	Friend Const MinFontSize As Integer = 1
	Friend Const MaxFontSize As Integer = 21
	Friend LineSpacing As Integer
	Friend Const MinLineSpacing As Integer = 1
	Friend Const MaxLineSpacing As Integer = 21
	''' <summary>
	''' TextScale starts at 0.0, not TextScaleNormal (1.0). The value 1.25 is exact in Single but
	''' 1.1 is not, so an equality test of a computed Single against TextScaleLarge can fail by
	''' rounding.
	''' </summary>
	Friend TextScale As Single
	''' <summary>
	''' By value the order is Normal 1.0, then Large 1.1, then ExtraLarge 1.25, even though the
	''' declarations run differently.
	''' </summary>
	Friend Const TextScaleLarge As Single = 1.1F
	Friend Const TextScaleNormal As Single = 1.0F
	Friend Const TextScaleExtraLarge As Single = 1.25F
	Friend Const MinBrushSize As Integer = 1
	Friend Const MaxBrushSize As Integer = 21
	''' <summary>
	''' BrushSize, PenSize and EraserSize start at 0, below MinBrushSize. Only BrushSize has limit
	''' constants named for it in this module.
	''' </summary>
	Friend BrushSize As Integer
	Friend PenSize As Integer
	Friend EraserSize As Integer
	''' <summary>
	''' HistoryCount is an ordinary Integer. Nothing here keeps it at or below MaxHistory.
	''' </summary>
	Friend Const MaxHistory As Integer = 300
	Friend HistoryCount As Integer
	Friend ActivationPending As Boolean
	Friend ActiveColumn As Integer
	Friend ActiveIndex As Integer
	Friend ActiveItem As Integer
	Friend ActiveItemIndex As Integer
	Friend ActiveMode As Integer
	Friend ActiveObjectKind As Integer
	Friend ActiveObjectIndex As Integer
	Friend ActiveStyleIndex As Integer
	''' <summary>
	''' ActiveTool starts at 0, outside the tool ids 1 to 6, so before it is assigned it matches no
	''' Tool constant.
	''' </summary>
	Friend ActiveTool As Integer
	Friend ActiveWindow As Integer
	Friend ActiveRegionKind As Integer
	Friend ActiveRegionOwner As Integer
	Friend ActiveRegionTag As Integer
	''' <summary>
	''' ActiveRegionPath is a GraphicsPath, which is IDisposable and starts as Nothing.
	''' </summary>
	Friend ActiveRegionPath As GraphicsPath
	Friend CurrentCell As Integer
	Friend CurrentKind As Integer
	Friend CurrentIndex As Integer
	Friend CurrentItem As Integer
	Friend CurrentEntry As Integer
	Friend CurrentLanguage As Integer
	Friend CurrentPageColorsType As Integer
	Friend CurrentRegion As Integer
	Friend SwapRegion As Integer
	Friend CurrentCode As Integer
	Friend CurrentTarget As Integer
	Friend LastIndex As Integer
	Friend HoverIndex As Integer
	Friend SelectMode As Integer
	''' <summary>
	''' This initializer runs when the module initializes, so SelectedIndex holds -1 before any code
	''' assigns it. It is the only selection index here with an initializer.
	''' </summary>
	Friend SelectedIndex As Integer = NoSelection
	Friend SelectedEntry As Integer
	Friend SelectedStyle As Integer
	Friend SelectedTile As Integer
	Friend SelectionKind As Integer
	''' <summary>
	''' SelectionColors is an array of Color. Right after a ReDim, each slot is the empty Color,
	''' with alpha 0.
	''' </summary>
	Friend SelectionFlags() As Integer
	Friend SelectionColors() As Color
	''' <summary>
	''' SelectedCount and SelectionCount are two different counters.
	''' </summary>
	Friend SelectedCount As Integer
	Friend SelectedKinds() As Integer
	Friend SelectedIds() As Integer
	''' <summary>
	''' The Target and Waypoint sets have the same shape: an Integer count and three unbounded
	''' Integer arrays (kinds, ids, links). Each is sized separately.
	''' </summary>
	Friend OtherCount As Integer
	Friend TargetCount As Integer
	Friend TargetKinds() As Integer
	Friend TargetIds() As Integer
	Friend TargetLinks() As Integer
	Friend WaypointCount As Integer
	Friend WaypointKinds() As Integer
	Friend WaypointIds() As Integer
	Friend WaypointLinks() As Integer
	''' <summary>
	''' QueuedCount counts into the fixed QueuedKinds, QueuedIds and QueuedLinks arrays further down
	''' (6001 slots). The Pending fields beside it hold single values, not arrays.
	''' </summary>
	Friend QueuedCount As Integer
	Friend PendingKind As Integer
	Friend PendingId As Integer
	Friend PendingLink As Integer
	Friend PendingValue As Integer
	Friend PendingCellType As Integer
	Friend PendingCellIndex As Integer
	Friend PendingGroup As Integer
	Friend PendingRefresh As Boolean
	''' <summary>
	''' The First, Second and Third sets each pair a count with unbounded Codes and Targets arrays.
	''' Their Boolean FirstReady, SecondReady and ThirdReady arrays are declared further down.
	''' </summary>
	Friend FirstCount As Integer
	Friend FirstCodes() As Integer
	Friend FirstTargets() As Integer
	Friend SecondCount As Integer
	Friend SecondCodes() As Integer
	Friend SecondTargets() As Integer
	Friend ThirdCount As Integer
	Friend ThirdCodes() As Integer
	Friend ThirdTargets() As Integer
	''' <summary>
	''' OrderKeys and OrderValues, and the Extra pair, are key and value arrays with their own
	''' counts. Nothing here keeps either pair the same length.
	''' </summary>
	Friend OrderCount As Integer
	Friend OrderKeys() As Integer
	Friend OrderValues() As Integer
	Friend ExtraOrderCount As Integer
	Friend ExtraOrderKeys() As Integer
	Friend ExtraOrderValues() As Integer
	Friend PairCount As Integer
	Friend PairFirst() As Integer
	Friend PairSecond() As Integer
	Friend MapEnabled As Boolean
	''' <summary>
	''' MapEnabled starts False and ClipIndexMap starts as Nothing, so the map has no slots until it
	''' is sized.
	''' </summary>
	Friend ClipIndexMap() As Integer
	''' <summary>
	''' The Clip arrays are sized only by ConfigurationHelper.ResizeClipArrays: the page ids and
	''' flags by the page count, all others by the item count.
	''' </summary>
	Friend ClipIds() As Integer
	Friend ClipLefts() As Integer
	Friend ClipTops() As Integer
	Friend ClipRights() As Integer
	Friend ClipBottoms() As Integer
	Friend ClipShapes() As Region
	Friend ClipNames() As String
	Friend ClipCaptions() As String
	Friend ClipFonts() As String
	Friend ClipImages() As String
	Friend ClipSounds() As String
	Friend ClipColors() As Integer
	Friend ClipBackColors() As Integer
	Friend ClipLinks() As String
	Friend ClipNotes() As String
	Friend ClipStyles() As Integer
	Friend ClipTags() As String
	Friend ClipTitles() As String
	Friend ClipPaths() As String
	Friend ClipKeys() As String
	Friend ClipLabels() As String
	Friend ClipOrders() As Integer
	Friend ClipGroups() As Integer
	Friend ClipPageIds() As Integer
	Friend ClipPageFlags() As Integer
	''' <summary>
	''' ClipScales and ClipOpacity hold 0.0 in every slot right after sizing. A scale of 0 collapses
	''' any size multiplied by it to 0.
	''' </summary>
	Friend ClipAngles() As Single
	Friend ClipScales() As Single
	Friend ClipOpacity() As Single
	''' <summary>
	''' EntryIndexes and the other Entry arrays here are unbounded, unlike the fixed EntryIds(15)
	''' and EntryTexts(4) further down, which are separate arrays.
	''' </summary>
	Friend EntryCount As Integer
	Friend EntryKinds() As Integer
	Friend EntryIndexes() As Integer
	Friend EntryTypes() As Integer
	Friend EntryValues() As Integer
	Friend EntryFirstGroup() As Integer
	Friend EntryLastGroup() As Integer
	''' <summary>
	''' GroupCount is the counter for this second group set. GroupIds and the Group arrays above
	''' have no counter of their own.
	''' </summary>
	Friend GroupCount As Integer
	Friend GroupKinds() As Integer
	Friend GroupBounds() As Rectangle
	Friend GroupFirstRow() As Integer
	Friend GroupLastRow() As Integer
	Friend GroupFirstRect() As Integer
	Friend GroupLastRect() As Integer
	''' <summary>
	''' RowCount counts the unbounded Row arrays. RowHeights(80) and RowPositions(80) are fixed
	''' separately.
	''' </summary>
	Friend RowCount As Integer
	Friend RowKinds() As Integer
	Friend RowBounds() As Rectangle
	Friend RowFirstCell() As Integer
	Friend RowLastCell() As Integer
	Friend RowTexts() As String
	Friend RowLinks() As String
	''' <summary>
	''' The unbounded CellWidths and CellHeights are separate from the fixed ColumnWidths(100) and
	''' RowHeights(80).
	''' </summary>
	Friend CellCount As Integer
	Friend CellIds() As Integer
	Friend CellKinds() As Integer
	Friend CellStyles() As Integer
	Friend CellFonts() As Integer
	Friend CellFlags() As Integer
	Friend CellAlignments() As Integer
	Friend CellBounds() As Rectangle
	Friend CellFirstLine() As Integer
	Friend CellLastLine() As Integer
	Friend CellTexts() As String
	Friend CellColors() As Integer
	Friend CellBackColors() As Integer
	Friend CellBorders() As Integer
	Friend CellWidths() As Integer
	Friend CellHeights() As Integer
	Friend CellTags() As String
	Friend CellValues() As Integer
	Friend CellIndexes() As Integer
	Friend CellModes() As Integer
	Friend CaptionKinds() As Integer
	Friend LabelSlots() As Integer
	''' <summary>
	''' TextLayout.EnsureCacheCapacity mode 1 gives these eight arrays size + 1 slots; CellLeft and
	''' CellTop are separate arrays, resized by MenuModule.ResizeItemArrays.
	''' </summary>
	Friend CellLefts() As Integer
	Friend CellTops() As Integer
	Friend CellRegions() As Region
	Friend CellRows() As Integer
	Friend CellColumns() As Integer
	Friend CellScales() As Single
	Friend CellLeft() As Integer
	Friend CellTop() As Integer
	''' <summary>
	''' LineCount is separate from LineTotal. The Line text arrays here and the Line geometry arrays
	''' above are different sets.
	''' </summary>
	Friend LineCount As Integer
	Friend LineTexts() As String
	Friend LineCommands() As String
	Friend LineState() As Integer
	Friend ReferenceCount As Integer
	Friend ReferenceEntries() As Integer
	Friend LinkCount As Integer
	Friend LinkEntries() As Integer
	''' <summary>
	''' FrameLayout.BuildCellLayout copies the Template arrays into the cell, column, item and
	''' label arrays below, shifting the first and last indices by the totals read before it runs.
	''' </summary>
	Friend TemplateBounds As Rectangle
	Friend TemplateColumnWidth() As Integer
	Friend TemplateColumnBounds() As Rectangle
	Friend TemplateColumnFirstItem() As Integer
	Friend TemplateColumnLastItem() As Integer
	Friend TemplateItemText() As String
	Friend TemplateItemKind() As Integer
	Friend TemplateItemAlign() As Integer
	Friend TemplateItemStyle() As Integer
	Friend TemplateItemFlags() As Integer
	Friend TemplateItemBounds() As Rectangle
	Friend TemplateItemFirstLabel() As Integer
	Friend TemplateItemLastLabel() As Integer
	Friend TemplateItemFontName() As String
	Friend TemplateItemColor() As Integer
	Friend TemplateItemFontSize() As Single
	Friend TemplateItemBold() As Boolean
	Friend TemplateItemItalic() As Boolean
	Friend TemplateItemUnderline() As Boolean
	Friend TemplateItemStrikeout() As Boolean
	Friend TemplateItemWrap() As Boolean
	Friend TemplateItemVisible() As Boolean
	Friend TemplateLabelText() As String
	Friend TemplateLabelValue() As Integer
	''' <summary>
	''' ColumnTotal, LabelTotal and the per-cell counts start at 0 like other Integer fields.
	''' </summary>
	Friend ColumnTotal As Integer
	Friend ColumnsPerCell As Integer
	Friend ItemsPerCell As Integer
	Friend LabelTotal As Integer
	Friend LabelsPerCell As Integer
	''' <summary>
	''' These singular-named arrays are different arrays from their plural look-alikes: CellScale vs
	''' CellScales, ItemColor vs ItemColors, ItemStyle vs ItemStyles, ItemKind vs the fixed
	''' ItemKinds(125), CellLeft vs CellLefts. Writing to one leaves the other unchanged.
	''' </summary>
	Friend CellScale() As Single
	Friend CellFirstColumn() As Integer
	Friend CellLastColumn() As Integer
	Friend ColumnWidth() As Integer
	Friend ColumnBounds() As Rectangle
	Friend ColumnFirstItem() As Integer
	Friend ColumnLastItem() As Integer
	Friend ItemText() As String
	Friend ItemKind() As Integer
	Friend ItemAlign() As Integer
	Friend ItemStyle() As Integer
	Friend ItemFlags() As Integer
	Friend ItemFirstLabel() As Integer
	Friend ItemLastLabel() As Integer
	Friend ItemFontName() As String
	Friend ItemColor() As Integer
	Friend ItemFontSize() As Single
	Friend ItemBold() As Boolean
	Friend ItemItalic() As Boolean
	Friend ItemUnderline() As Boolean
	Friend ItemStrikeout() As Boolean
	Friend ItemWrap() As Boolean
	Friend ItemVisible() As Boolean
	Friend LabelText() As String
	Friend LabelValue() As Integer
	''' <summary>
	''' ItemBounds is unbounded, while ItemRects further down is fixed at 126 slots. They are
	''' different arrays.
	''' </summary>
	Friend ItemBounds() As Rectangle
	Friend ItemScales() As Single
	Friend ItemColors() As Integer
	Friend ItemStyles() As Integer
	Friend ItemCount As Integer
	Friend ItemIndex As Integer
	Friend ItemWidth As Integer
	Friend ItemAlphas() As Integer
	''' <summary>
	''' ItemCol and ItemRow are separate from SlotCol and SlotRow, and from ColumnPositions and
	''' RowPositions.
	''' </summary>
	Friend ItemCol() As Integer
	Friend ItemRow() As Integer
	Friend ItemMap() As Integer
	''' <summary>
	''' ObjectCount is a plain Integer beside the fixed ObjectKinds to DrawRegions arrays (6001
	''' slots).
	''' </summary>
	Friend ObjectCount As Integer
	Friend TileCount As Integer
	Friend TileImageIndex() As Integer
	Friend TileStyleIndex() As Integer
	''' <summary>
	''' MarkerScale starts at 0.0, and MarkerOffset starts at 0.0 too.
	''' </summary>
	Friend MarkerCount As Integer
	Friend MarkerRow As Integer
	Friend MarkerOffset As Single
	Friend MarkerScale As Single
	Friend BackgroundKind As Integer
	Friend BackgroundIndex As Integer
	''' <summary>
	''' SeriesRegions and AxisRegions are Region arrays. Each slot is Nothing until assigned, and
	''' each assigned slot is IDisposable.
	''' </summary>
	Friend SeriesCount As Integer
	Friend SeriesIds() As Integer
	Friend SeriesKinds() As Integer
	Friend SeriesRegions() As Region
	Friend AxisCount As Integer
	Friend AxisIds() As Integer
	Friend AxisKinds() As Integer
	Friend AxisIndexes() As Integer
	Friend AxisRegions() As Region
	Friend TitleId As Integer
	Friend TitleKind As Integer
	Friend TitleIndex As Integer
	Friend TitleRegion As Region
	Friend OffsetCount As Integer
	''' <summary>
	''' Offsets is an unbounded Single array counted by OffsetCount. OffsetLeft through OffsetExtra
	''' are separate Integer values.
	''' </summary>
	Friend Offsets() As Single
	Friend OffsetLeft As Integer
	Friend OffsetTop As Integer
	Friend OffsetRight As Integer
	Friend OffsetBottom As Integer
	Friend OffsetExtra As Integer
	''' <summary>
	''' RegionCount sits beside parallel unbounded arrays, including Regions (Region) and
	''' RegionPaths (GraphicsPath). Both element types are IDisposable.
	''' </summary>
	Friend RegionCount As Integer
	Friend RegionIds() As Integer
	Friend Regions() As Region
	Friend RegionKinds() As Integer
	Friend RegionOwners() As Integer
	Friend RegionCells() As Integer
	Friend RegionTags() As Integer
	Friend RegionPaths() As GraphicsPath
	Friend RegionX() As Integer
	Friend RegionY() As Integer
	Friend RegionFlags() As Integer
	Friend DirtyRegion As Region
	''' <summary>
	''' LayerCount and the unbounded LayerIds and LayerFlags are separate from the fixed
	''' LayerBounds(5) through LayerNames(5).
	''' </summary>
	Friend LayerCount As Integer
	Friend LayerIds() As Integer
	Friend LayerFlags() As Integer
	''' <summary>
	''' SegmentRects is unbounded and separate from the fixed SegmentRegions(4115).
	''' </summary>
	Friend SegmentRects() As Rectangle
	''' <summary>
	''' The selection flags are indexed 1 to PixelCount and have no bounds until they are sized.
	''' </summary>
	Friend Checked() As Boolean
	Friend Chosen() As Boolean
	Friend Flagged() As Boolean
	Friend Grouped() As Boolean
	Friend Highlighted() As Boolean
	Friend Locked() As Boolean
	Friend Marked() As Boolean
	Friend Pressed() As Boolean
	Friend FirstReady() As Boolean
	Friend SecondReady() As Boolean
	Friend ThirdReady() As Boolean
	Friend VisitedFlags() As Boolean
	Friend HasSelection As Boolean
	Friend HasBackground As Boolean
	Friend HasClipboard As Boolean
	Friend HasSlots As Boolean
	Friend SlotCount As Integer
	Friend SlotKinds() As Integer
	''' <summary>
	''' SlotResources holds IDisposable references. A plain ReDim drops them without calling
	''' Dispose.
	''' </summary>
	Friend SlotResources() As IDisposable
	Friend SlotOf() As Integer
	Friend SlotCol() As Integer
	Friend SlotRow() As Integer
	Friend SlotPages() As Integer
	Friend SlotRegions() As Region
	''' <summary>
	''' ShapeLeft, ShapeTop, ShapeWidth and ShapeHeight are unbounded, and they are different arrays
	''' from the fixed ShapeX, ShapeY, ShapeWidths and ShapeHeights (126 slots).
	''' </summary>
	Friend ShapeLeft() As Integer
	Friend ShapeTop() As Integer
	Friend ShapeWidth() As Integer
	Friend ShapeHeight() As Integer
	Friend ShapeBorders() As Integer
	Friend ShapeFills() As Region
	Friend ShapeSounds() As String
	Friend ShapeTexts() As String
	Friend ShapeLinks() As Integer
	Friend ShapeGroups() As Integer
	''' <summary>
	''' ShapeImages, ShapeFonts and ShapeMasks hold Image and Font references, both IDisposable.
	''' </summary>
	Friend ShapeImages() As Image
	Friend ShapeFonts() As Font
	Friend ShapeMasks() As Image
	''' <summary>
	''' PageImages and PageThumbnails are unbounded Image arrays. PageCount is a separate Integer
	''' beside them.
	''' </summary>
	Friend PageCount As Integer
	Friend PageNumbers() As Integer
	Friend PageOffsets() As Integer
	Friend PageBounds() As Rectangle
	Friend PageFlags() As Integer
	Friend PageOrder() As Integer
	Friend PageImages() As Image
	Friend PageThumbnails() As Image
	Friend BitmapCount As Integer
	''' <summary>
	''' BitmapCursor starts at 0, and Bitmaps is Nothing until sized.
	''' </summary>
	Friend BitmapCursor As Integer
	Friend Bitmaps() As Bitmap
	''' <summary>
	''' CachedObjects holds IDisposable references, and CachedFontIndexes is a separate Integer
	''' array. CachedObjectCount is a plain counter beside them.
	''' </summary>
	Friend CachedObjectCount As Integer
	Friend CachedObjects() As IDisposable
	Friend CachedFontIndexes() As Integer
	Friend ActionCodes() As Integer
	Friend ActionTargets() As Integer
	''' <summary>
	''' GlyphCount and GlyphTotal are separate counters. The Temp glyph arrays are distinct from
	''' GlyphCodes and GlyphPositions.
	''' </summary>
	Friend GlyphCount As Integer
	Friend GlyphTotal As Integer
	Friend GlyphStart() As Integer
	Friend GlyphEnd() As Integer
	Friend GlyphCodes() As Integer
	Friend GlyphPositions() As Integer
	Friend TempGlyphCodes() As Integer
	Friend TempGlyphPositions() As Integer
	Friend ImageBounds As Rectangle
	Friend ImageRectangle As Rectangle
	''' <summary>
	''' ImageIndex and ImageSlots are unbounded Integer arrays. They are separate from the fixed
	''' Images(15) and ImageKinds(15).
	''' </summary>
	Friend ImageClipRects() As Rectangle
	Friend ImageIndex() As Integer
	Friend ImageSlots() As Integer
	Friend ShowPrimaryImage As Boolean
	''' <summary>
	''' Image2 and BackBuffer start as Nothing, and both types are IDisposable.
	''' </summary>
	Friend Image2 As Image
	Friend BackBuffer As Bitmap
	Friend PreviewGraphics As Graphics
	Friend DefaultStyles As ChartStyles.SeriesStyleArrays
	Friend DefaultOutline As ChartStyles.SeriesStyleArrays
	Friend CursorOutline As ChartStyles.SeriesStyleArrays
	Friend PaletteIndex As Integer
	Friend StyleIndex As Integer
	Friend StyleFlags() As Integer
	Friend StyleSizes() As Single
	Friend StyleColors() As Integer
	Friend Captions() As String
	Friend IndexValues() As Integer
	Friend WordOrder() As Integer
	Friend FirstWordIndex As Integer
	Friend LastWordIndex As Integer
	Friend SectionCount As Integer
	Friend SectionStates() As Integer
	Friend PanelCount As Integer
	Friend PanelRects() As Rectangle
	Friend FieldCount As Integer
	Friend FieldBounds() As Rectangle
	Friend FieldAccess() As Integer
	Friend ButtonBounds() As Rectangle
	Friend FocusedFieldIndex As Integer
	Friend PrimaryBounds As Rectangle
	Friend SecondaryBounds As Rectangle
	Friend PreviousButtonBounds As Rectangle
	Friend NextButtonBounds As Rectangle
	''' <summary>
	''' ButtonFontSize and FieldFontSize are Single, while the other font sizes are Integer. An
	''' Integer size cannot hold a fraction such as 8.5.
	''' </summary>
	Friend ButtonFontSize As Single
	Friend FieldFontSize As Single
	Friend SmallFontSize As Integer
	Friend TitleFontSize As Integer
	Friend TextFontSize As Integer
	Friend ListFontSize As Integer
	Friend MenuFontSize As Integer
	Friend PointerImageName As String
	Friend LayerImageName As String
	Friend ObjectImageName As String
	Friend HandImageName As String
	Friend ShowMarker As Boolean
	Friend UseFirstMarkerSet As Boolean
	Friend ObjectColorCount As Integer
	Friend ThreeStateColorCount As Integer
	Friend ObjectColorTypes() As Integer
	Friend UsesSecondColor() As Boolean
	Friend ObjectColorStates() As Integer
	Friend VisiblePixelsX() As Integer
	Friend VisiblePixelsY() As Integer
	''' <summary>
	''' DisplayScale, PixelScale, ScaleRate, ScaleDivisor, UnitSize and Dpi all start at 0.0.
	''' Dividing by ScaleDivisor or Dpi before they are set gives Infinity or NaN.
	''' </summary>
	Friend DisplayMode As Integer
	Friend DisplayScale As Single
	Friend PixelScale As Single
	Friend ScaleRate As Single
	Friend ScaleDivisor As Single
	Friend UnitSize As Single
	Friend Dpi As Single
	Friend QualityLevel As Integer
	Friend MaxLevel As Integer
	Friend EffectType As Integer
	Friend EditMode As Integer
	''' <summary>
	''' EditorWindow starts as Nothing until code assigns a PageEditorForm.
	''' </summary>
	Friend EditorWindow As PageEditorForm
	Friend DialogLeft As Integer
	Friend DialogTop As Integer
	Friend LastMouseX As Integer
	Friend LastMouseY As Integer
	''' <summary>
	''' The tick fields are Long, so a difference of two ticks is computed in 64 bits. An Integer
	''' would overflow past 2,147,483,647.
	''' </summary>
	Friend StartTick As Long
	Friend CurrentTick As Long
	Friend ChapterIndex As Integer
	Friend IsActive As Boolean
	Friend IsAutoAdvance As Boolean
	Friend IsChapterLoaded As Boolean
	Friend IsDirty As Boolean
	Friend IsInitialized As Boolean
	Friend IsPreviewMode As Boolean
	Friend IsRefreshed As Boolean
	Friend IsSeeking As Boolean
	Friend IsStopped As Boolean
	Friend IsWaiting As Boolean
	Friend DataChanged As Boolean
	Friend MultiSlotMode As Boolean
	Friend NeedsFocus As Boolean
	Friend NeedsRedraw As Boolean
	Friend NeedsRefresh As Boolean
	Friend NeedsRepaint As Boolean
	Friend RefreshDisabled As Boolean
	Friend ShuffleItems As Boolean
	Friend Suspended As Boolean
	Friend UseAlternate As Boolean
	''' <summary>
	''' Fixed-size arrays from here on are allocated when the module initializes, not on first use.
	''' For example, BufferX(80000) alone holds 80001 integers.
	''' </summary>
	Friend ColumnWidths(100) As Integer
	''' <summary>
	''' RowHeights has 81 slots (0 to 80), and ColumnWidths has 101.
	''' </summary>
	Friend RowHeights(80) As Integer
	''' <summary>
	''' ShapeX through ShapeHeights each hold 126 Integers, one per slot from 0 to MaxShapeIndex.
	''' </summary>
	Friend ShapeX(125) As Integer
	Friend ShapeY(125) As Integer
	Friend ShapeWidths(125) As Integer
	Friend ShapeHeights(125) As Integer
	''' <summary>
	''' Region slots start as Nothing. Only assigned entries hold a GDI+ region.
	''' </summary>
	Friend ShapeRegions(125) As Region
	Friend ShapeOutlineRegions(125) As Region
	Friend ShapeLabelRegions(125) As Region
	''' <summary>
	''' The Point arrays each hold 6001 slots, so PointRegions alone can hold 6001 separate Region
	''' objects.
	''' </summary>
	Friend PointX(6000) As Integer
	Friend PointY(6000) As Integer
	Friend PointSizes(6000) As Integer
	Friend PointShapes(6000) As Integer
	Friend PointRegions(6000) As Region
	''' <summary>
	''' The Segment arrays each hold 4116 slots (0 to MaxSegmentIndex).
	''' </summary>
	Friend SegmentStarts(4115) As Integer
	Friend SegmentEnds(4115) As Integer
	Friend SegmentShapes(4115) As Integer
	Friend SegmentRegions(4115) As Region
	Friend SegmentHitRegions(4115) As Region
	''' <summary>
	''' The Label arrays each hold 1002 slots (0 to MaxLabelIndex).
	''' </summary>
	Friend LabelX(1001) As Integer
	Friend LabelY(1001) As Integer
	Friend LabelShapes(1001) As Integer
	Friend LabelRegions(1001) As Region
	''' <summary>
	''' The Saved arrays repeat the bounds of the live shape, point, segment and label arrays above,
	''' so index i addresses the same slot in both sets.
	''' </summary>
	Friend SavedShapeX(125) As Integer
	Friend SavedShapeY(125) As Integer
	Friend SavedShapeWidths(125) As Integer
	Friend SavedShapeHeights(125) As Integer
	Friend SavedShapeRegions(125) As Region
	Friend SavedShapeOutlineRegions(125) As Region
	Friend SavedShapeLabelRegions(125) As Region
	Friend SavedPointX(6000) As Integer
	Friend SavedPointY(6000) As Integer
	Friend SavedPointSizes(6000) As Integer
	Friend SavedPointShapes(6000) As Integer
	Friend SavedPointRegions(6000) As Region
	Friend SavedSegmentStarts(4115) As Integer
	Friend SavedSegmentEnds(4115) As Integer
	Friend SavedSegmentShapes(4115) As Integer
	Friend SavedSegmentRegions(4115) As Region
	Friend SavedSegmentHitRegions(4115) As Region
	Friend SavedLabelX(1001) As Integer
	Friend SavedLabelY(1001) As Integer
	Friend SavedLabelShapes(1001) As Integer
	Friend SavedLabelRegions(1001) As Region
	''' <summary>
	''' The Symbol arrays have 16 slots each, 0 to MaxSymbolIndex.
	''' </summary>
	Friend SymbolNames(15) As String
	Friend SymbolIds(15) As Integer
	Friend SymbolFiles(15) As String
	Friend SymbolImages(15) As Image
	''' <summary>
	''' The Background arrays have 5 slots each, 0 to MaxBackgroundIndex, matching
	''' BackgroundOffsets(4).
	''' </summary>
	Friend BackgroundNames(4) As String
	Friend BackgroundIds(4) As Integer
	Friend BackgroundFiles(4) As String
	Friend BackgroundImages(4) As Image
	''' <summary>
	''' All Arrow arrays share the upper bound 1999 (MaxLineIndex), giving 2000 slots each. Unlike
	''' the unbounded Line arrays, they exist without any ReDim.
	''' </summary>
	Friend ArrowIds(1999) As Integer
	''' <summary>
	''' ArrowBounds and ArrowHitBounds are separate Rectangle arrays, so changing one leaves the
	''' other as it was.
	''' </summary>
	Friend ArrowBounds(1999) As Rectangle
	Friend ArrowStartX(1999) As Integer
	Friend ArrowStartY(1999) As Integer
	Friend ArrowEndX(1999) As Integer
	Friend ArrowEndY(1999) As Integer
	Friend ArrowTypes(1999) As Integer
	Friend ArrowLayers(1999) As Integer
	Friend ArrowGroups(1999) As Integer
	Friend ArrowHitBounds(1999) As Rectangle
	Friend ArrowShapes(1999) As Integer
	Friend ArrowPoints(1999) As Integer
	Friend ArrowSegments(1999) As Integer
	''' <summary>
	''' Each slot starts as the default Color, which is the empty color with alpha 0.
	''' </summary>
	Friend ArrowColors(1999) As Color
	''' <summary>
	''' DashStyle slots start at 0, which is DashStyle.Solid.
	''' </summary>
	Friend ArrowDashStyles(1999) As DashStyle
	Friend ArrowWidths(1999) As Integer
	Friend ArrowAlphas(1999) As Integer
	''' <summary>
	''' LineCap and DashCap slots start at 0, which is Flat in both enumerations.
	''' </summary>
	Friend ArrowStartCaps(1999) As LineCap
	Friend ArrowDashCaps(1999) As DashCap
	Friend ArrowEndCaps(1999) As LineCap
	Friend ArrowFlags(1999) As Integer
	''' <summary>
	''' The bound 80000 matches MaxPixelIndex. PixelX and PixelY above are unbounded and separate
	''' from these buffers.
	''' </summary>
	Friend BufferX(80000) As Integer
	Friend BufferY(80000) As Integer
	Friend BackgroundOffsets(4) As Integer
	Friend LayerOffsets(5) As Integer
	Friend ToolButtonBounds(10) As Rectangle
	Friend ToolIconBounds(10) As Rectangle
	''' <summary>
	''' FromArgb(255, 255, 255, 128) is alpha 255 (fully opaque), red 255, green 255, blue 128.
	''' </summary>
	Friend HighlightColor As Color = Color.FromArgb(255, 255, 255, 128)
	''' <summary>
	''' This is read once, when the module initializes. Color is a structure, so the value is copied
	''' and later changes to DisabledPalette.ForeColor are not reflected here.
	''' </summary>
	Friend DisabledTextColor As Color = DisabledPalette.ForeColor
	''' <summary>
	''' PanelBounds, PanelIds and PanelScales have 7 slots each (0 to 6). They are separate from the
	''' unbounded PanelRects counted by PanelCount.
	''' </summary>
	Friend PanelBounds(6) As Rectangle
	Friend PanelIds(6) As Integer
	Friend PanelScales(6) As Single
	''' <summary>
	''' The four legend arrays have 41 slots each, 0 to 40.
	''' </summary>
	Friend LegendItemBounds(40) As Rectangle
	Friend LegendSwatchBounds(40) As Rectangle
	Friend LegendItemIds(40) As Integer
	Friend LegendItemVisible(40) As Boolean
	''' <summary>
	''' ToolButtonIds has 11 slots, the same bound as ToolButtonBounds.
	''' </summary>
	Friend ToolButtonIds(10) As Integer
	Friend SlotValues(40) As Integer
	''' <summary>
	''' Bounds taken from the code that fills these arrays: EntryHelpers.AddEntry stops items at
	''' 125, objects at 6000, tiles at 4115 and markers at 1001; the deselect and transition queues
	''' stop at 6000. Arrays read in loops up to those counts share the same bound.
	''' </summary>
	Friend ItemKinds(125) As Integer
	''' <summary>
	''' ItemIndexes through ItemChecked share the 126-slot bound of ItemKinds.
	''' </summary>
	Friend ItemIndexes(125) As Integer
	Friend ItemValues(125) As Integer
	Friend ItemSlots(125) As Integer
	Friend ItemRects(125) As Rectangle
	Friend ItemStyleIndexes(125) As Integer
	Friend ItemPositions(125) As Integer
	Friend ItemChecked(125) As Boolean
	''' <summary>
	''' ObjectIndexes and ObjectIndices are two different arrays with near-identical names.
	''' </summary>
	Friend ObjectKinds(6000) As Integer
	Friend ObjectIndexes(6000) As Integer
	Friend ObjectTypes(6000) As Integer
	Friend ObjectIndices(6000) As Integer
	''' <summary>
	''' VisibleRegions, HiddenRegions and DrawRegions each have 6001 slots that start as Nothing.
	''' </summary>
	Friend VisibleRegions(6000) As Region
	Friend HiddenRegions(6000) As Region
	Friend DrawRegions(6000) As Region
	Friend TileKinds(4115) As Integer
	Friend TileIndexes(4115) As Integer
	Friend MarkerKinds(1001) As Integer
	Friend MarkerIndexes(1001) As Integer
	Friend MarkerValues(1001) As Integer
	Friend MarkerRegions(1001) As Region
	Friend QueuedKinds(6000) As Integer
	Friend QueuedIds(6000) As Integer
	Friend QueuedLinks(6000) As Integer
	''' <summary>
	''' HistoryCodes and HistoryTargets have 6001 slots each, far more than MaxHistory (300).
	''' </summary>
	Friend HistoryCodes(6000) As Integer
	Friend HistoryTargets(6000) As Integer
	''' <summary>
	''' Shape, label and segment tables read up to ShapeCount, LabelCount and SegmentCount share the
	''' bounds of ShapeX(125), LabelX(1001) and SegmentStarts(4115).
	''' </summary>
	Friend ShapeKind(125) As Integer
	Friend ShapeSubs(125) As Integer
	Friend ShapeOutlines(125) As Region
	''' <summary>
	''' IsSelected has one Boolean per shape slot (126), and each starts False.
	''' </summary>
	Friend IsSelected(125) As Boolean
	Friend LabelIds(1001) As Integer
	Friend LabelKinds(1001) As Integer
	Friend LabelIndexes(1001) As Integer
	Friend LabelLayers(1001) As Integer
	Friend LabelShapeIds(1001) As Integer
	Friend LabelShapeSubs(1001) As Integer
	Friend LabelFills(1001) As Region
	Friend LabelOutlines(1001) As Region
	''' <summary>
	''' SegmentCellTypes, SegmentCellIndexes and SegmentGroups share the 4116-slot bound of
	''' SegmentStarts.
	''' </summary>
	Friend SegmentCellTypes(4115) As Integer
	Friend SegmentCellIndexes(4115) As Integer
	Friend SegmentGroups(4115) As Integer
	''' <summary>
	''' SwitchRegion swaps every fifth point between PointX/PointY and these two pairs, so they
	''' repeat the bound of PointX(6000).
	''' </summary>
	Friend SavedX(6000) As Integer
	Friend SavedY(6000) As Integer
	Friend BackupX(6000) As Integer
	Friend BackupY(6000) As Integer
	''' <summary>
	''' ColumnPositions and RowPositions repeat the bounds of ColumnWidths(100) and RowHeights(80).
	''' </summary>
	Friend ColumnPositions(100) As Integer
	Friend RowPositions(80) As Integer
	''' <summary>
	''' Image slots 1 to 15 (MaxImages).
	''' </summary>
	Friend Images(15) As Image
	Friend ImageNames(15) As String
	Friend ImageKinds(15) As Integer
	''' <summary>
	''' ErrorCodes and ErrorMessages have 16 slots each, the same as Images.
	''' </summary>
	Friend ErrorCodes(15) As Integer
	Friend ErrorMessages(15) As String
	Friend EntryNames(15) As String
	Friend EntryIds(15) As Integer
	Friend EntryPaths(15) As String
	Friend EntryImages(15) As Image
	''' <summary>
	''' Player slots 1 to 4.
	''' </summary>
	Friend SlotCells(4) As Integer
	Friend SlotTypes(4) As Integer
	Friend SlotSources(4) As Integer
	Friend SlotNames(4) As String
	Friend SlotImages(4) As Image
	Friend SlotLocks(4) As Integer
	''' <summary>
	''' EntryTexts, EntryHandles, EntryStatus and EntryMessages have 5 slots each, matching
	''' SlotCells(4).
	''' </summary>
	Friend EntryTexts(4) As String
	Friend EntryHandles(4) As Image
	Friend EntryStatus(4) As Integer
	Friend EntryMessages(4) As String
	''' <summary>
	''' The Layer arrays have 6 slots, 0 to MaxLayerIndex.
	''' </summary>
	Friend LayerBounds(5) As Rectangle
	Friend LayerRegions(5) As Region
	Friend LayerColors(5) As Color
	Friend LayerNames(5) As String
	''' <summary>
	''' SectionBounds shares the 7-slot bound of PanelBounds. ContinuationBounds shares the 41-slot
	''' bound of the legend arrays.
	''' </summary>
	Friend SectionBounds(6) As Rectangle
	Friend ContinuationBounds(40) As Rectangle
	''' <summary>
	''' There are 19 entries, indices 0 to 18. The sequence is 0.25, then 0.3 through 2.0 in steps
	''' of 0.1, so 1.0F is at index 8 and 2.0F at index 18.
	''' </summary>
	Friend ZoomLevels() As Single = {0.25F, 0.3F, 0.4F, 0.5F, 0.6F, 0.7F, 0.8F, 0.9F, 1.0F, 1.1F, 1.2F, 1.3F, 1.4F, 1.5F, 1.6F, 1.7F, 1.8F, 1.9F, 2.0F}
	''' <summary>
	''' The structure fields hold their values in place, so ReDim on a member such as Sequence.StepX
	''' resizes the module's own array. Copying Sequence to a local copies the structure, but both
	''' copies refer to the same arrays.
	''' </summary>
	Friend Sequence As StepSequenceTable
	Friend Envelope As EnvelopeTable
	''' <summary>
	''' Outline and GlyphOutline are two separate OutlinePointSet values, each with its own XPoints
	''' and YPoints.
	''' </summary>
	Friend Outline As OutlinePointSet
	Friend GlyphOutline As OutlinePointSet
	Friend Current As CurrentPointSet

	''' <summary>
	''' Blocks and steps are read 1-based; BlockStart and BlockEnd hold step indexes. StepX and
	''' StepY are each step's position, which the segment lengths are measured from.
	''' </summary>
	Friend Structure StepSequenceTable
		Friend BlockType() As Integer
		Friend BlockStart() As Integer
		Friend BlockEnd() As Integer
		Friend StepKind() As Integer
		Friend StepFlags() As Integer
		''' <summary>
		''' StepX and StepY are Single, so step positions can hold fractions, unlike the Integer
		''' position arrays in the module.
		''' </summary>
		Friend StepX() As Single
		Friend StepY() As Single
	End Structure

	''' <summary>
	''' Segments (Kinds, StartIndex, EndIndex) index into the point arrays.
	''' </summary>
	Friend Structure EnvelopeTable
		Friend Kinds() As Integer
		Friend StartIndex() As Integer
		Friend EndIndex() As Integer
		''' <summary>
		''' This PointX is a Single array inside EnvelopeTable and is distinct from the module's
		''' Integer PointX(6000). From outside the structure it must be reached as Envelope.PointX.
		''' </summary>
		Friend PointX() As Single
		Friend PointY() As Single
		Friend PointStyles() As Integer
		Friend PointFlags() As Integer
	End Structure

	Friend Structure OutlinePointSet
		Friend XPoints() As Single
		Friend YPoints() As Single
	End Structure

	''' <summary>
	''' CurrentPointSet has the same layout as OutlinePointSet but is a different type, so a value
	''' of one cannot be assigned to a variable of the other.
	''' </summary>
	Friend Structure CurrentPointSet
		Friend PointsX() As Single
		Friend PointsY() As Single
	End Structure
End Module
