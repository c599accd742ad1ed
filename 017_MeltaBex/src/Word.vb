''' <summary>
''' Dictionary entry: the word's text plus the ch flag that searches filter on.
''' </summary>
Public Class Word
    Public word As String
    Public ch As Boolean
    Public Sub New(ByVal word As String, ByVal ch As Boolean)
        Me.word = word
        Me.ch = ch
    End Sub
End Class
