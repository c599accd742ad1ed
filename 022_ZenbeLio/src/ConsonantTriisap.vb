Option Strict On
''' <summary>
''' A consonant whose register shifter is TRIISAP, 0x17CA.
''' </summary>
Public Class ConsonantTriisap
    Inherits Consonant
    Sub New(ByVal code As Integer)
        MyBase.New(code)
    End Sub
    Public Overrides Function getShifter() As Integer
        Return ConsonantShifterSet.TRIISAP
    End Function
    ''' <summary>
    ''' Due to the problem of Zero Non Joiner: since most of the web server cannot 
    ''' process the charater so that this method purpose is to avoid unnecessary 
    ''' charatcer which caused this problem
    ''' if (ជា) follow by HUUessakam and AA(UN) automatically add 0xE2808C
    ''' @Receive:
    ''' @Return  : 0xE2808C
    ''' </summary>
    ''' <returns>Zere none Joiner in the form of String value</returns>
    ''' <remarks></remarks>
    Public Overrides Function getZeroNonJoiner(ByVal vowelBuffer() As KhmerScript, ByVal shifter As KhmerScript) As String
        Try
            ' This applies the same rule as the MUUSIKATOAN class, keyed on TRIISAP. A shifter
            ' present with a north vowel gives the non-joiner, unless that vowel is NIKAHIT
            ' without an east SRAK_AA.
            If (Not shifter Is Nothing) AndAlso (shifter.khmerUnicode = ConsonantShifterSet.TRIISAP) _
                    AndAlso (Not vowelBuffer(ConversionVowelBufferInfo.NOTH_VOWEL) Is Nothing) Then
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
