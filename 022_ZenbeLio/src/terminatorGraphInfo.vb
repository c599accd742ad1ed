''' <summary>
''' Row and column indices into terminatorGraph, naming the syllable states that each render method
''' sets.
''' </summary>
Public Class TerminatorGraphInfo
    Public Shared C As Byte = 0
    Public Shared CS As Byte = 1
    Public Shared WV As Byte = 2
    Public Shared NV As Byte = 3
    Public Shared SV As Byte = 4
    Public Shared EV As Byte = 5
    Public Shared WSS As Byte = 6
    Public Shared SSS As Byte = 7
    Public Shared ESS As Byte = 8
    Public Shared VS As Byte = 9
End Class
