''' <summary>
''' Holds the shared integer code for the ATTHACAN sign as a writable field.
''' </summary>
Public Class DiacriticSignSet
    Public Shared ATTHACAN As Integer = 6109
End Class
