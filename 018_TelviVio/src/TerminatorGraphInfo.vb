''' <summary>
''' Contains the various constants of the terminator graph
''' </summary>
''' <remarks></remarks>
Public Class TerminatorGraphInfo
    ''' <summary>
    ''' Size of the terminator graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared SIZE As Byte = 14

    ''' <summary>
    ''' The index of Consonant in terminator graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared CONSONANT As Byte = 0

    ''' <summary>
    ''' The index of consonantShifter in terminator graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared CONSONANT_SHIFTER As Byte = 1

    ''' <summary>
    ''' INdex of WestVowel in terminator graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared WEST_VOWEL As Byte = 2

    ''' <summary>
    ''' Index of NorthVowel in terminator graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared NORTH_VOWEL As Byte = 3

    ''' <summary>
    ''' Index of SouthVowel in terminator graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared SOUTH_VOWEL As Byte = 4

    ''' <summary>
    ''' Index of EastVowel in terminator graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared EAST_VOWEL As Byte = 5

    ''' <summary>
    ''' Index of WestSubscript in terminator graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared WEST_SUBSCRIPT As Byte = 6

    ''' <summary>
    ''' Index of EastSubscript in terminator graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared EAST_SUBSCRIPT As Byte = 7

    ''' <summary>
    ''' Index of SouthSubscript in terminator graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared SOUTH_SUBSCRIPT As Byte = 8

    ''' <summary>
    ''' Index of varioussign in terminator graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared VARIOUS_SIGN As Byte = 9

    ''' <summary>
    ''' Index of IndependentVowel in terminator graph
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared INDEPENDENT_VOWEL As Byte = 10

    ''' <summary>
    ''' Index of ZeroWidthNonJoiner
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ZWNJ As Byte = 11

    ''' <summary>
    ''' Index of Zero Width Joiner
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ZWJ As Byte = 12

    ''' <summary>
    ''' Index of Robat
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ROBAT As Byte = 13

    ''' <summary>
    ''' Special terminator state
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared TERM As Byte = 14

End Class
