''' <summary>
''' Defines the type bytes stored in UnicodeWithType entries, including the codes returned by the
''' reader.
''' </summary>
Public Class KhmerTypeset
    Public Shared C_WEST_SUBSCRIPT As Byte = 10
    Public Shared C_EAST_SUBSCRIPT As Byte = 11
    Public Shared C_SOUTH_SUBSCRIPT As Byte = 12
    Public Shared OTHERS As Byte = 20
    Public Shared CONSONANT As Byte = 0
    Public Shared VARIOUS_SIGN As Byte = 1
    Public Shared WEST_VOWEL As Byte = 2
    Public Shared SOUTH_VOWEL As Byte = 13
    Public Shared NORTH_VOWEL As Byte = 14
    Public Shared EAST_VOWEL As Byte = 15
    Public Shared INDEPENDENT_SCRIPT As Byte = 3
    Public Shared CONSONANT_SHIFTER As Byte = 4

    ''' <summary>
    ''' Engine assigns these only after a COEUNG, mapping 10, 11 and 12 to 6, 7 and 8; a standalone
    ''' character with type 10, 11 or 12 becomes CONSONANT instead.
    ''' </summary>
    Public Shared WEST_SUBSCRIPT As Byte = 6
    Public Shared EAST_SUBSCRIPT As Byte = 7
    Public Shared SOUTH_SUBSCRIPT As Byte = 8
End Class
