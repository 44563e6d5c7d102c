' Declares six plain value structures of Integer, Short and String fields used as records, with no
' methods, constructors or validation. Because they are structures, assignment copies every field,
' so changing a copy leaves the source record unchanged.
Imports System.Drawing.Drawing2D

Module RecordModule

    Friend Structure TimingRecord
        Friend Id As Integer
        Friend StartTime As Integer
        Friend Duration As Integer
    End Structure

    Friend Structure ItemRecord
        Friend Id As Integer
        Friend Index As Integer
        Friend Name As String
        Friend Value As String
        Friend Description As String
    End Structure

    Friend Structure ShapeRecord
        ''' <summary>
        ''' Kind, SubKind, Row and Column are Short, so assigning an Integer outside -32768 to 32767
        ''' raises an OverflowException under default overflow checking.
        ''' </summary>
        Friend Kind As Short
        Friend SubKind As Short
        Friend Code As Integer
        Friend Text As String
        Friend Length As Integer
        Friend Row As Short
        Friend Column As Short
        Friend Data As Integer
    End Structure

    Friend Structure TokenBox
        Friend Id As Integer
    End Structure

    Friend Structure KeyModeLimit
        Friend Id As Integer
        Friend Mode As Integer
        Friend Limit As Integer
    End Structure

    Friend Structure PhaseRecord
        Friend Id As Integer
        Friend Phase As Integer
        Friend Start As Integer
        Friend Finish As Integer
    End Structure

End Module
