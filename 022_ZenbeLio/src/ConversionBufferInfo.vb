' Fixed slot indices into the vowel and core buffers that renderers fill for each cluster; each
' SIZE is the array length the controller allocates and clears.
Option Strict On
Public Class ConversionVowelBufferInfo
    Public Shared SIZE As Byte = 5
    Public Shared WEST_VOWEL As Byte = 0
    Public Shared EAST_VOWEL As Byte = 1
    Public Shared SOUTH_VOWEL As Byte = 2
    Public Shared NOTH_VOWEL As Byte = 3
    Public Shared VARIOUS_SIGN As Byte = 4
End Class

Public Class ConversionCoreBufferInfo
    Public Shared SIZE As Byte = 4
    Public Shared CONSONANT As Byte = 0
    Public Shared SUB_SCRIPT1 As Byte = 1
    Public Shared SUB_SCRIPT2 As Byte = 2
    Public Shared CONSONANT_SHIFTER As Byte = 3
End Class
