' Represents a consonant whose group takes the U+17C9 shifter. It reports that shifter code and
' decides whether a zero width non-joiner must follow the core cluster. ConversionController
' builds it from the cluster's innermost filled core slot.
Option Strict On
Public Class ConsonantMuusikatoan
    Inherits Consonant
    Sub New(ByVal code As Integer)
        MyBase.New(code)
    End Sub
    Public Overrides Function getShifter() As Integer
        Return ConsonantShifterSet.MUUSIKATOAN
    End Function
    Public Overrides Function getZeroNonJoiner(ByVal vowelBuffer() As KhmerScript, ByVal shifter As KhmerScript) As String
        Try
            ' A ZWNJ is returned only when the buffered shifter is this group's own and a north
            ' vowel exists. A NIKAHIT north vowel also needs SRAK_AA in the east slot, so NIKAHIT
            ' with no east vowel or another one gives an empty string.
            If (Not shifter Is Nothing) AndAlso (shifter.khmerUnicode = ConsonantShifterSet.MUUSIKATOAN) _
                    AndAlso Not (vowelBuffer(ConversionVowelBufferInfo.NOTH_VOWEL) Is Nothing) Then
                If vowelBuffer(ConversionVowelBufferInfo.NOTH_VOWEL).khmerUnicode = VariousSignSet.NIKAHIT Then
                    If Not vowelBuffer(ConversionVowelBufferInfo.EAST_VOWEL) Is Nothing Then
                        If vowelBuffer(ConversionVowelBufferInfo.EAST_VOWEL).khmerUnicode <> DependentVowelSignSet.SRAK_AA Then
                            Return ""
                        End If
                    Else
                        Return ""
                    End If
                End If
                Return ChrW(&H200C)
            End If
            Return ""
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
