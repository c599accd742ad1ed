''' <summary>
''' Character codes of signs, which are written with ChrW during rendering and compared against
''' Engine output in VORLEAKEngine.
''' </summary>
Public Class VariousSignSet
    Public Shared NIKAHIT As Integer = &H17C6 ' 6086
    Public Shared REAHMUK As Integer = &H17C7 ' 6087
    Public Shared YUUKALEAPINTU As Integer = &H17C8 ' 6088
    Public Shared BANTOC As Integer = &H17CB ' 6091
    Public Shared ROBAT As Integer = &H17CC ' 6092
    Public Shared TOANDAKHIAT As Integer = &H17CD ' 6093
    Public Shared KAKABAT As Integer = &H17CE ' 6094
    Public Shared AHSDA As Integer = &H17CF ' 6095
    Public Shared SANNYA As Integer = &H17D0 ' 6096
    Public Shared VIRIAM As Integer = &H17D1 ' 6097
    ''' <summary>
    ''' SouthSubscript writes COEUNG before its own code when a subscript starts a word.
    ''' </summary>
    Public Shared COEUNG As Integer = &H17D2 ' 6098
    Public Shared BATHAMASAT As Integer = &H17D3 ' 6099
    Public Shared KHAN As Integer = &H17D4 ' 6100
    Public Shared BARIYOOSAN As Integer = &H17D5 ' 6101
    ''' <summary>
    ''' toCSS substitutes CAMNU_PII_KUUK for a YUUKALEAPINTU that starts a word.
    ''' </summary>
    Public Shared CAMNU_PII_KUUK As Integer = &H17D6 ' 6102
    Public Shared LEK_TOO As Integer = &H17D7 ' 6103
    Public Shared BEYYAL As Integer = &H17D8 ' 6104
    Public Shared MUAN As Integer = &H17D9 ' 6105
    Public Shared KOOMUUT As Integer = &H17DA ' 6106
End Class
