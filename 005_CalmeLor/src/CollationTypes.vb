''' <summary>
''' Length of a contraction key of the collation table.
''' </summary>
Public Class Constant
    Public Const KEY_LENGTH As Integer = 2
End Class

''' <summary>
''' One collation element: level1 orders (0 = ignorable), level2 breaks ties.
''' </summary>
Public Class CollationElement
    Public level1 As Integer
    Public level2 As Integer

    Public Sub New(ByVal level1 As Integer, ByVal level2 As Integer)
        Me.level1 = level1
        Me.level2 = level2
    End Sub
End Class

Public Enum LevelComparisonResult As Byte
    EQUAL = 0
    SEQ1_GREATER = 1
    SEQ2_GREATER = 2
End Enum

Public Enum NumberCompareResult As Byte
    EQUAL = 0
    GREATERTHAN = 1
    LESSTHAN = 2
    NONOMERIC = 3
End Enum
