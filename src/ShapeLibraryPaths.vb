Imports System.Security.Cryptography

Module ShapeLibraryPaths
    Friend Const ShapeLibraryFolder As String = "/Shape library"
    Friend Const StatusCode As Integer = 26
    Friend Const CreatedByFooter As String = "/Created by BrireLor ---------------------------"
    Friend ShapeCodes As Short()
    Friend Cipher As SymmetricAlgorithm
    Friend Const LibraryVersion As Integer = 2
    Friend Const FirstShape As Integer = 1
    Friend ShapeCount As Integer
    Friend IsLibraryLoaded As Boolean
    ''' <summary>
    ''' Negative, so it cannot clash with a shape index counted from FirstShape (1).
    ''' </summary>
    Friend Const NoShape As Integer = -1
    Friend SelectedShape As Integer
    Friend ShapeOrder As Integer()
    Friend AccentColor As Color = Color.FromArgb(255, 255, 128, 64)
    Friend HintColor As Color = Color.FromArgb(255, 255, 228, 181)
    Friend ShowShapes As Boolean = True
    ''' <summary>
    ''' Holds 51 elements, indices 0 to 50.
    ''' </summary>
    Friend ShapeSizes(50) As Integer
    Friend CurrentLibrary As Integer
    Friend SelectedIndex As Integer
    Friend PathIds As Integer()
    Friend ExitRequested As Boolean
    Friend NeedsReload As Boolean
    Friend PreviousRequested As Boolean
    Friend UseDefault As Boolean
    ' The window of command 15 (a plain Form).
    Friend LibraryForm As New Form
End Module
