' Gives derived classes read-only access to bigram and vocabulary counts held in a shared corpus
' object. Each public function forwards one call to corpBi and returns its result unchanged. Any
' failure is rethrown as a plain Exception that carries only the original message.
Imports Microsoft.VisualBasic.DateAndTime

Public MustInherit Class BigramBased
    Inherits MeltaBex

    ''' <summary>
    ''' No code here assigns corpBi, so a derived class has to set it before any accessor is called.
    ''' </summary>
    Protected corpBi As TALRITECCorpus

    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Returns UShort, narrower than the Integer the other counts return.
    ''' </summary>
    Public Function getBigramType(ByVal Wn_1 As String) As UShort
        Try
            Return corpBi.getBigramType(Wn_1)

        Catch ex As Exception
            ' A new Exception replaces the original, so callers see only the base type and the
            ' inner message.
            Throw New Exception(ex.Message)
        End Try
    End Function
    Public Function getBigramToken(ByVal Wn_1 As String) As Integer
        Try
            Return corpBi.getBigramToken(Wn_1)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function getBigramCount(ByVal Wn_1 As String, ByVal Wn As String) As Integer
        Try
            Return corpBi.getBigramCount(Wn_1, Wn)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function getAllBigramType() As Integer
        Try

            Return corpBi.getAllBigramType

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function getAllBigramToken() As Integer
        Try
            Return corpBi.getAllBigramToken

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    Public Function getVocabulary() As Integer
        Try

            Return corpBi.getVocabulary

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
