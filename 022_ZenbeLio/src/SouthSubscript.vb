''' <summary>
''' Places a south subscript within the syllable being built. At the start of a word it writes
''' COEUNG and its own code straight to output. Inside an open syllable it takes the SUB_SCRIPT1
''' slot of coreBuffer, but only when the terminator graph allows it.
''' </summary>
Public Class SouthSubscript
    Inherits SubScript
    Public Sub New(ByVal code As Integer)
        MyBase.New(code)
    End Sub

    Public Overrides Function render(ByRef coreBuffer() As KhmerScript, ByRef vowelBuffer() As KhmerScript, ByRef output As String, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
        Dim nextIndex As Long = 0
        Try
            If currentState = -1 Then
                output &= ChrW(VariousSignSet.COEUNG) & ChrW(khmerUnicode)
                nextIndex = index + 1
            Else
                Dim terminateState As Boolean = isTerminator(terminatorGraph, currentState)
                ' Returning index unchanged means this character was not taken, either because the
                ' graph forbids SSS after the current state or because the slot is already filled.
                If terminateState Then
                    'if we get a terminator signal
                    nextIndex = index
                ElseIf coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT1) Is Nothing Then
                    'not full, let's throw it to the buffer array
                    coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT1) = Me
                    ' Moving to SSS makes the next character check the graph row for a south
                    ' subscript.
                    currentState = TerminatorGraphInfo.SSS
                    nextIndex = index + 1
                Else
                    'next column already got something, we're full
                    nextIndex = index
                End If
            End If
            Return nextIndex
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function

    Private Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean
        Try
            ' A true cell means the move from currentState to SSS is allowed, so the result is the
            ' inverse of the cell.
            If terminatorGraph(currentState, TerminatorGraphInfo.SSS) Then
                Return False
            Else
                Return True
            End If
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function
End Class
