''' <summary>
''' Bigram model whose corpus TALRITECCorpus loads from the WordBigram location at construction.
''' </summary>
Public Class WordBigramBased
    Inherits BigramBased
    Public Sub New()
        Try
            Me.corpBi = New TALRITECCorpus("\WordBigram")
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
