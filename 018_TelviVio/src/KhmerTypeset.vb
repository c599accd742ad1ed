''' <summary>
''' Byte type codes that ReaderEngine.initializeDictionary matches against the hexadecimal second
''' field of each table line, to choose which KhmerScript subclass to build. The two vowel-sound
''' values reuse &amp;H0 and &amp;H1 and are not among the cases of that dispatch.
''' </summary>
Public Class KhmerTypeset
    Public Shared C_SOUTH_SUBSCRIPT As Byte = &H1
    Public Shared C_EAST_SUBSCRIPT As Byte = &H2
    Public Shared C_WEST_SUBSCRIPT As Byte = &H3
    Public Shared INDEPENDENT_VOWEL As Byte = &H4
    Public Shared WEST_VOWEL As Byte = &H5
    Public Shared SOUTH_VOWEL As Byte = &H6
    Public Shared NORTH_VOWEL As Byte = &H7
    Public Shared EAST_VOWEL As Byte = &H8
    Public Shared VARIOUS_SIGN As Byte = &H9
    Public Shared CONSONANT_SHIFTER As Byte = &HA
    Public Shared INDENPENDENT_SCRIPT As Byte = &HB
    Public Shared DELIMITER As Byte = &HD
    Public Shared ROBAT As Byte = &HC
    Public Shared ZWNJ As Byte = &HE
    Public Shared ZWJ As Byte = &HF
    Public Shared VOWELSOUND_A As Byte = &H0
    Public Shared VOWELSOUND_O As Byte = &H1

    Public Sub New()
    End Sub
End Class
