''' <summary>
''' Builds a bigram source from the "\KCCBigram" corpus and rethrows load errors.
''' </summary>
Public Class KCCBigramBased
    Inherits BigramBased
    Public Sub New()
        Try
            corpBi = New TALRITECCorpus("\KCCBigram")
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
End Class
