''' <summary>
''' Holds one shared sign code as a public, writable Integer field.
''' </summary>
Public Class SignSet
    Public Shared AVAKRAHASANYA As Integer = &H17DC ' 6108
End Class
