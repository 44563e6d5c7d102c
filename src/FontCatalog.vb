Module FontCatalog
    Friend Pens As TextRenderModule.PenStyle()
    Friend Slots As TextRenderModule.RenderQuality()
    Friend Entries As CatalogEntry()
    Friend Fonts As CatalogFont()
    Friend Items As CatalogItem()
    Friend Metrics As CatalogMetric()
    Friend PenStyles As CatalogPenStyle()
    Friend Qualities As CatalogQuality()
    Friend Sizes As CatalogSize()
    Friend Styles As CatalogStyle()

    Friend Structure CatalogEntry
        Friend BackColor As Color
        Friend FillColor As Color
        Friend HasBorder As Boolean
        Friend Mode As Integer
        Friend Placement As Integer
        Friend PrimaryId As Integer
        Friend SecondaryId As Integer
        Friend Size As Integer
    End Structure

    Friend Structure CatalogFont
        Friend FileName As String
        Friend StyleId As Integer
        Friend Size As Single
        Friend Weight As Integer
        Friend Height As Single
        Friend Width As Integer
        Friend CharWidth As Single
        Friend SizeRatio As Single
        Friend Scale As Single
        Friend ImageWidth As Integer
        Friend ImageHeight As Integer
        Friend Color As Color
        Friend BorderColor As Color
        Friend FillColor As Color
    End Structure

    ''' <summary>
    ''' ParentKind/ParentId link an item to the object it belongs to; StyleId 0 is the default style.
    ''' </summary>
    Friend Structure CatalogItem
        Friend ParentKind As Integer
        Friend ParentId As Integer
        Friend StyleId As Integer
        Friend PrimaryValue As Integer
        Friend SecondaryValue As Integer
        Friend SizeMode As Integer
        Friend SizeIndex As Integer
        Friend OffsetX As Single
        Friend OffsetY As Single
        Friend Column As Integer
        Friend Row As Integer
        Friend ColumnSpan As Integer
        Friend RowSpan As Integer
        Friend ForeColor As Color
        Friend BackColor As Color
        Friend BorderColor As Color
        Friend Opacity As Single
    End Structure

    Friend Structure CatalogMetric
        Friend Width As Single
    End Structure

    Friend Structure CatalogPenStyle
        Friend ScaleMode As Integer
        Friend MetricIndex As Integer
    End Structure

    Friend Structure CatalogQuality
        Friend HorizontalIndex As Integer
        Friend VerticalIndex As Integer
        Friend ActionKind As Integer
        Friend ActionName As String
        Friend ActionText As String
        Friend ActionFile As String
        Friend ActionFileAlt As String
    End Structure

    Friend Structure CatalogSize
        Friend Scale As Single
    End Structure

    Friend Structure CatalogStyle
        Friend ScaleMode As Integer
        Friend FontId As Integer
        Friend FrameColor As Color
        Friend FillColor As Color
    End Structure
End Module
