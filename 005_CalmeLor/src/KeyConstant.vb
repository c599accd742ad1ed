''' <summary>
''' Bounds of a ten-code-point range that NumberCollation maps to digits 0 to 9.
''' </summary>
Public Class KeyConstant
    Public Shared ZERO As Integer = &H17E0
    Public Shared NINE As Integer = &H17E9
End Class
