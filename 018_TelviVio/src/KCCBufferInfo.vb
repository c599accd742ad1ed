''' <summary>
''' Slots of a cluster buffer (one KhmerScript() per cluster). An independent vowel stands where
''' the consonant of a cluster stands, so both share one slot.
''' </summary>
Public Class KCCBufferInfo
    Public Shared SIZE As Byte = 11
    Public Shared CONSONANT As Byte = 0
    Public Shared INDEPENDENT_VOWEL As Byte = 0
    Public Shared ROBAT As Byte = 1
    Public Shared SUB_SCRIPT1 As Byte = 2
    Public Shared SUB_SCRIPT2 As Byte = 3
    Public Shared CONSONANT_SHIFTER As Byte = 4
    Public Shared ZWJ As Byte = 5
    Public Shared VOWEL As Byte = 6
    Public Shared VARIOUS_SIGN_1 As Byte = 7
    Public Shared VARIOUS_SIGN_2 As Byte = 8
    Public Shared OTHER_SUBSCRIPT As Byte = 9
    Public Shared OTHERS As Byte = 10
End Class
