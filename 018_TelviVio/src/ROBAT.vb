''' <summary>
''' Represents the class of Robat
''' </summary>
''' <remarks></remarks>
Public Class ROBAT : Inherits KhmerScript
    ''' <summary>
    ''' Creates an instance of Robat
    ''' </summary>
    ''' <param name="code">Unicode point of Robat</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal code As Char)
        MyBase.New(code)
    End Sub

    ''' <summary>
    ''' Checks for terminator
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
                ' A robat that opens a cluster takes the ROBAT slot without a graph check.
                buffer(KCCBufferInfo.ROBAT) = Me
                currentState = TerminatorGraphInfo.ROBAT
                Return (index + 1)
            ElseIf isTerminator(terminatorGraph, currentState) Then
                ' The step into ROBAT is not allowed, so the index is returned unconsumed and
                ' the cluster ends before it.
                Return index
            Else
                ' There is one ROBAT slot, so a second robat in the same cluster is refused
                ' even when the graph allows the step. A refusal at index 7 returns 7.
                If buffer(KCCBufferInfo.ROBAT) Is Nothing Then
                    buffer(KCCBufferInfo.ROBAT) = Me
                    currentState = TerminatorGraphInfo.ROBAT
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
    ''' Checks to see if the sequence of characters is a terminator for Robat
    ''' </summary>
    ''' <param name="terminatorGraph">The terminator graph which determines the 
    ''' number of possible terminators between character sequences</param>
    ''' <param name="currentState">The current state on detection</param>
    ''' <returns>Boolean value of true if terminator else false</returns>
    ''' <remarks></remarks>
    Protected Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean
        Try
            ' A true cell means the step from currentState into ROBAT is allowed, so true maps
            ' to "not a terminator".
            If terminatorGraph(currentState, TerminatorGraphInfo.ROBAT) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
