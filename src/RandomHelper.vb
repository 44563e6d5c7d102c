Module RandomHelper
    Friend Generator As Random
    Friend IsSeeded As Boolean
End Module
