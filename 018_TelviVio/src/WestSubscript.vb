''' <summary>
''' Represents the West subscript class
''' </summary>
''' <remarks></remarks>
Public Class WestSubscript : Inherits Subscript
    ''' <summary>
    ''' Constructs an instance of WestSubscript class
    ''' </summary>
    ''' <param name="code">Unicode point of WestSubScript</param>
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
            'checks to see if the currentState is -1
            'That means the character is the start of the terminator
            If currentState = -1 Then
                ' When a cluster opens with a west subscript, it goes into SUB_SCRIPT1.
                buffer(KCCBufferInfo.SUB_SCRIPT1) = Me
                currentState = TerminatorGraphInfo.WEST_SUBSCRIPT
                Return (index + 1)

                'if currentstate is not -1, then check if the sequence of character is 
                'a terminator sequence
            ElseIf isTerminator(terminatorGraph, currentState) Then
                ' The graph does not allow a west subscript after the previous state. The
                ' character is left unconsumed and starts after the boundary.
                Return index
            Else
                'it is determined that the sequence is west subscript
                'West subscript exists east of the character on which it is a subscript
                If buffer(KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then
                    ' Past the first character a west subscript only ever takes SUB_SCRIPT2,
                    ' even when SUB_SCRIPT1 is empty. SouthSubscript may already have filled
                    ' SUB_SCRIPT2, and in that case this one is refused.
                    buffer(KCCBufferInfo.SUB_SCRIPT2) = Me
                    currentState = TerminatorGraphInfo.WEST_SUBSCRIPT
                    Return (index + 1)
                Else
                    ' SUB_SCRIPT2 is taken, so the cluster ends before this character. The
                    ' same index comes back, for example 4 in and 4 out.
                    Return index
                End If
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Checks to see if the sequence of characters is a terminator for WestSubscript
    ''' </summary>
    ''' <param name="terminatorGraph">The terminator graph which determines the 
    ''' number of possible terminators between character sequences</param>
    ''' <param name="currentState">The current state on detection</param>
    ''' <returns>Boolean value of true if terminator else false</returns>
    ''' <remarks></remarks>
    Protected Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean
        Try
            ' A true cell means the step into WEST_SUBSCRIPT is allowed. currentState must be
            ' a valid row of the graph.
            If terminatorGraph(currentState, TerminatorGraphInfo.WEST_SUBSCRIPT) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
