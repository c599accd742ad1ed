''' <summary>
''' Places a west subscript in the SUB_SCRIPT2 slot of coreBuffer and moves the state to WSS, and
''' does so even at the start of a word.
''' </summary>
Public Class WestSubScript
    Inherits SubScript
    Public Sub New(ByVal code As Integer)
        MyBase.New(code)
    End Sub

    Public Overrides Function render(ByRef coreBuffer() As KhmerScript, ByRef vowelBuffer() As KhmerScript, ByRef output As String, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long

        Try
            ' With no syllable open (state -1), the graph and slot checks are skipped and the slot
            ' is written directly.
            If currentState <> -1 Then

                Dim terminateState As Boolean = isTerminator(terminatorGraph, currentState)
                If terminateState Then
                    'if we get a terminator signal
                    Return index
                Else
                    ' A filled slot means a second west subscript cannot join, so returning index
                    ' leaves it for the next syllable.
                    If Not coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT2) Is Nothing Then
                        Return index
                    End If
                End If
            End If

            coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT2) = Me
            currentState = TerminatorGraphInfo.WSS
            Return (index + 1)
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns the inverse of the graph cell for moving from currentState to WSS.
    ''' </summary>
    Private Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean
        Try
            If terminatorGraph(currentState, TerminatorGraphInfo.WSS) Then
                Return False
            Else
                Return True
            End If
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function
End Class
