''' <summary>
''' Names eight byte positions, zero through seven, and SIZE, which equals their count, so a buffer
''' indexed by these positions needs eight entries.
''' </summary>
Public Class CollationBufferInfo
    Public Shared SIZE = 8

    Public Shared CONSONANT As Byte = 0
    Public Shared SUB_SCRIPT1 As Byte = 1
    Public Shared SUB_SCRIPT2 As Byte = 2
    Public Shared CONSONANT_SHIFTER As Byte = 3
    Public Shared VOWEL As Byte = 4
    Public Shared VARIOUS_SIGN_1 As Byte = 5
    Public Shared VARIOUS_SIGN_2 As Byte = 6
    Public Shared OTHERS As Byte = 7
End Class
