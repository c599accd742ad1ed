''' <summary>
''' Ten consecutive shared codes from ZERO to NINE, so a digit's numeric value equals its code minus
''' ZERO.
''' </summary>
Public Class DigitSet
    Public Shared ZERO As Integer = 6112
    Public Shared ONE As Integer = 6113
    Public Shared TWO As Integer = 6114
    Public Shared THREE As Integer = 6115
    Public Shared FOUR As Integer = 6116
    Public Shared FIVE As Integer = 6117
    Public Shared SIX As Integer = 6118
    Public Shared SEVEN As Integer = 6119
    Public Shared EIGHT As Integer = 6120
    Public Shared NINE As Integer = 6121

End Class
