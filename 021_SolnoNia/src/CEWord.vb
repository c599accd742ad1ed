''' <summary>
''' Pairs a key string with an initial word string, both public fields.
''' </summary>
Public Class CEWord
    Public key As String
    Public iniWord As String

    Public Sub New(ByVal key As String, ByVal iniword As String)
        Me.key = key
        Me.iniWord = iniword

    End Sub
End Class
