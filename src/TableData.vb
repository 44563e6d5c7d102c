' Keeps program-wide table state in module fields (integer arrays, column and size constants,
' counter and scroll values), with no code here acting on them.
Option Strict Off
Option Explicit On
Module TableData
	Friend Counter As Integer
	Friend Const MaxColumnIndex As Integer = 4
	Friend Const ValueColumnIndex As Integer = 3
	Friend Const NameColumnIndex As Integer = 2
	''' <summary>
	''' Nothing until a ReDim sizes it, like the other arrays here.
	''' </summary>
	Friend OffsetTable() As Integer
	Friend Const MaxOffsetIndex As Integer = 30000
	Friend LengthTable() As Integer
	Friend ResourcePath As String
	Friend IndexTable() As Integer
	Friend Const RecordSize As Integer = 7
	Friend Const HeaderSize As Integer = 5
	Friend RowHeight As Integer
	Friend ScrollValue As Integer
	Friend Values() As Integer
	Friend Entries() As Integer
	Friend BlockChecks() As Integer
End Module
