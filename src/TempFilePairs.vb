Module TempFilePairs
    ''' <summary>
    ''' Two names with one stem, folder\prefix{n}: basePath ends in baseExtension, pairPath in
    ''' pairExtension. n is the first from 1 for which neither file exists, so an encoder that
    ''' names its output after its input writes pairPath.
    ''' </summary>
    Friend Sub GetUnique(ByVal folder As String, ByVal prefix As String, ByVal pairExtension As String, ByVal baseExtension As String, ByRef basePath As String, ByRef pairPath As String)
        Dim number As Integer = 1
        Dim stem As String
        Do
            stem = System.IO.Path.Combine(folder, prefix & number)
            basePath = stem & baseExtension
            pairPath = stem & pairExtension
            number += 1
        Loop While System.IO.File.Exists(basePath) OrElse System.IO.File.Exists(pairPath)
    End Sub
End Module
