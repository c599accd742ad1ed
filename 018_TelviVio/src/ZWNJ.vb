''' <summary>
''' Represents the class of Zero Width Non Joiner
''' </summary>
''' <remarks></remarks>
Public Class ZWNJ : Inherits KhmerScript
    ''' <summary>
    ''' Constructs an instance of ZWNJ class
    ''' </summary>
    ''' <param name="code">Unicode point of ZWNJ</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal code As Char)
        MyBase.New(code)
    End Sub

    ''' <summary>
    ''' Detects the terminator of the graph
    ''' </summary>
    ''' <param name="buffer">The temporary buffer used for detecting the string</param>
    ''' <param name="currentState">CurrentState of detecting the character</param>
    ''' <param name="index">Index of the character at the point of encountering the character</param>
    ''' <returns>A long value of the index at which the terminating pattern occurs or an index
    ''' of error </returns>
    ''' <param name="terminatorGraph">Checks to see if the returned state is a terminator or if the sequence
    ''' of characters can be a terminator
    ''' </param>
    ''' <remarks>This function is overridden by appropriate characters in the character set.
    ''' </remarks>
    Public Overrides Function detectTerminator(ByRef buffer() As KhmerScript, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
        Try
            If currentState = -1 Then
                ' It is stored in the ZWJ slot, not in a slot of its own, while the state is
                ' set to ZWNJ. The graph tells the two joiners apart, but the buffer does not.
                buffer(KCCBufferInfo.ZWJ) = Me
                currentState = TerminatorGraphInfo.ZWNJ
                Return (index + 1)
            ElseIf isTerminator(terminatorGraph, currentState) Then
                ' The step into ZWNJ is not allowed, so the character stays unconsumed and
                ' marks the boundary.
                Return index
            Else
                ' Because ZWJ and ZWNJ share this slot, any earlier joiner, whichever kind,
                ' refuses this one.
                If buffer(KCCBufferInfo.ZWJ) Is Nothing Then
                    buffer(KCCBufferInfo.ZWJ) = Me
                    currentState = TerminatorGraphInfo.ZWNJ
                    Return (index + 1)
                Else
                    Return index
                End If
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Checks to see if the sequence of characters is a terminator for ZWNJ
    ''' </summary>
    ''' <param name="terminatorGraph">The terminator graph which determines the 
    ''' number of possible terminators between character sequences</param>
    ''' <param name="currentState">The current state on detection</param>
    ''' <returns>Boolean value of true if terminator else false</returns>
    ''' <remarks></remarks>
    Protected Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean
        Try
            ' A true cell at row currentState, column ZWNJ allows the step, and false forces a
            ' boundary. Row -1 is handled before this call.
            If terminatorGraph(currentState, TerminatorGraphInfo.ZWNJ) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
