' Declares four data-only structures: file details, a named collection of images with parallel
' string arrays, a foreground/background colour pair, and a set of fonts. Every array field starts
' as Nothing, and Count in ImageSet is a plain Integer that nothing here keeps equal to the length
' of Keys, Paths or Images.
Imports System.Drawing

Module ResourceModule

    Friend Structure FileEntry
        ''' <summary>
        ''' This is an Integer field, not the ImageSet structure declared below, even though it
        ''' shares that name.
        ''' </summary>
        Friend ImageSet As Integer
        Friend FileName As String
        Friend FolderPath As String
        Friend Extension As String
        Friend Size As Long
        Friend Modified As String
        Friend Exists As Boolean
    End Structure

    Friend Structure ImageSet
        Friend Name As String
        Friend Count As Integer
        Friend Keys() As String
        Friend Paths() As String
        Friend Folder As String
        Friend Title As String
        Friend Description As String
        Friend Category As String
        Friend Version As String
        Friend Format As String
        Friend Source As String
        Friend Target As String
        Friend Prefix As String
        Friend Suffix As String
        Friend Titles() As String
        Friend Descriptions() As String
        Friend Categories() As String
        Friend Formats() As String
        Friend Zoom As Single
        Friend Sources() As String
        Friend SelectedIndex As Integer
        Friend Tags() As String
        Friend Images() As Image
        Friend ImageNames() As String
    End Structure

    Friend Structure ColorPair
        Friend ForeColor As Color
        Friend BackColor As Color
    End Structure

    ''' <summary>
    ''' Copying a FontSet copies the Font references, so both copies share the same Font objects,
    ''' and disposing a font through one copy affects the other.
    ''' </summary>
    Friend Structure FontSet
        Friend TitleFont As Font
        Friend SubTitleFont As Font
        Friend TextFont As Font
        Friend LabelFont As Font
        Friend ValueFont As Font
        Friend LegendFont As Font
        Friend SmallFont As Font
    End Structure

End Module
