''' <summary>
''' Represemts the Zero Width Joiner
''' </summary>
''' <remarks></remarks>
Public Class ZWJ : Inherits KhmerScript
    ''' <summary>
    ''' Constructs an instance of ZWJ
    ''' </summary>
    ''' <param name="code">Unicode point of ZWJ</param>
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
                ' A joiner that opens a cluster is accepted without a graph check, and its
                ' state becomes ZWJ.
                buffer(KCCBufferInfo.ZWJ) = Me
                currentState = TerminatorGraphInfo.ZWJ
                Return (index + 1)
            ElseIf isTerminator(terminatorGraph, currentState) Then
                ' The step into ZWJ is not allowed, so the joiner is left unconsumed and the
                ' boundary falls before it.
                Return index
            Else
                ' ZWNJ also stores itself in this slot, so an earlier joiner of either kind
                ' refuses this one. Even when the graph allows the step, a cluster holds one
                ' joiner.
                If buffer(KCCBufferInfo.ZWJ) Is Nothing Then
                    buffer(KCCBufferInfo.ZWJ) = Me
                    currentState = TerminatorGraphInfo.ZWJ
                    Return (index + 1)
                Else
                    Return index
                End If
            End If
        Catch ex As Exception
            ' Only the message of the failure is passed on, as a plain Exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Checks to see if the sequence of characters is a terminator for ZWJ
    ''' </summary>
    ''' <param name="terminatorGraph">The terminator graph which determines the 
    ''' number of possible terminators between character sequences</param>
    ''' <param name="currentState">The current state on detection</param>
    ''' <returns>Boolean value of true if terminator else false</returns>
    ''' <remarks></remarks>
    Protected Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean
        Try
            ' The column is ZWJ, so the graph decides which earlier states may be followed by
            ' a joiner.
            If terminatorGraph(currentState, TerminatorGraphInfo.ZWJ) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
