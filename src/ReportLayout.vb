Module ReportLayout
    Friend CurrentRow As Integer
    Friend SplineCoefficientsY As Single()
    Friend SelectedItem As Integer
End Module
