Module ScrollSync
    ''' <summary>
    ''' Records the scroll values just seen, so the wait loops redraw again only after the next
    ''' change.
    ''' </summary>
    Friend Sub StoreScrollPositions()
        TextStyles.PreviousHorizontalValue = BufferConfig.HorizontalValue
        ScrollHistory.PreviousVerticalValue = VerticalScroll.Value
        TimingState.WasScrolling = ScrollFlags.IsScrolling
    End Sub
End Module
