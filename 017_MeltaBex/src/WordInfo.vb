''' <summary>
''' Holder for an index and two bigram values, a token Integer and a type UShort, all set by its
''' constructor.
''' </summary>
Public Class WordInfo
    Public Index As UShort
    Public BigramToken As Integer
    Public BigramType As UShort
    Public Sub New(ByVal index As UShort, ByVal token As Integer, ByVal type As UShort)
        Me.Index = index
        Me.BigramToken = token
        Me.BigramType = type
    End Sub
End Class
