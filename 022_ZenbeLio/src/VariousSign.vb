''' <summary>
''' Signs from VariousSignSet that attach to a cluster without changing which elements may follow
''' it.
''' </summary>
Public Class VariousSign
    Inherits KhmerScript
    Public Sub New(ByVal code As Integer)
        MyBase.New(code)
    End Sub

    ' --------------------------------------------------------------------------
    'INPUT :  coreBuffer: array of Consonant is fully filled up like KHA NYO...
    '         vowelBuffer: contains some kind of vowel weight ( one should not
    '                      write more than one weight in our case )
    'OUTPUT : index of next cursor value
    ' --------------------------------------------------------------------------
    Public Overrides Function render(ByRef coreBuffer() As KhmerScript, ByRef vowelBuffer() As KhmerScript, ByRef output As String, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
        Dim nextIndex As Long = 0
        Try
            ' At state -1 the sign is written out at once and the state stays -1, so the next
            ' element still opens a cluster.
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
                    ' Buffered without changing currentState, so what may follow is still decided
                    ' by the element before the sign. Only one sign fits a cluster; a second is
                    ' left unconsumed.
                    If vowelBuffer(ConversionVowelBufferInfo.VARIOUS_SIGN) Is Nothing Then
                        ' not full, let's throw it to the buffer array
                        vowelBuffer(ConversionVowelBufferInfo.VARIOUS_SIGN) = Me
                        nextIndex = index + 1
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
            If terminatorGraph(currentState, TerminatorGraphInfo.VS) Then
                Return False
            Else
                Return True
            End If
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function
End Class
