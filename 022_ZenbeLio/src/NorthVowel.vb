''' <summary>
''' A vowel written above the consonant, buffered in the NOTH_VOWEL slot.
''' </summary>
Public Class NorthVowel
    Inherits DependentVowel
    Public Sub New(ByVal code As Integer)
        MyBase.New(code)
    End Sub
    Public Overrides Function render(ByRef coreBuffer() As KhmerScript, ByRef vowelBuffer() As KhmerScript, ByRef output As String, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
        Dim nextIndex As Long = 0
        Try
            ' At state -1 the vowel is written out at once and the state stays -1.
            If currentState = -1 Then
                ' when vowel is at the beginning of Khmer words.
                ' we will write them down directly
                output &= ChrW(khmerUnicode)
                nextIndex = index + 1
            Else

                Dim terminateState As Boolean = isTerminator(terminatorGraph, currentState)
                If terminateState Then
                    'encounter anything else but Khmer vowels
                    nextIndex = index
                Else
                    ' One north vowel per cluster; a second is left unconsumed.
                    ' WestVowel.combineWith reads this slot and turns SRAK_E with SRAK_II into
                    ' SRAK_OE.
                    If vowelBuffer(ConversionVowelBufferInfo.NOTH_VOWEL) Is Nothing Then
                        ' not full, let's throw it to the buffer array
                        vowelBuffer(ConversionVowelBufferInfo.NOTH_VOWEL) = Me
                        nextIndex = index + 1
                        currentState = TerminatorGraphInfo.NV
                    Else
                        ' already have something ro, cannot have two vowels
                        nextIndex = index
                    End If
                End If
            End If
            Return nextIndex
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function

    Private Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean
        Try
            If terminatorGraph(currentState, TerminatorGraphInfo.NV) Then
                Return False
            Else
                Return True
            End If
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function
End Class
