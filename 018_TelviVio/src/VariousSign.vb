''' <summary>
''' Represents the VariousSign sign
''' </summary>
''' <remarks></remarks>
Public Class VariousSign : Inherits KhmerScript
    ''' <summary>
    ''' Whether the sign is ommitable, meaning if the script is written without the sign, it still
    ''' creates a valid khmer character
    ''' </summary>
    ''' <remarks></remarks>
    Public Omittable As Boolean

    ''' <summary>
    ''' Initializes an instance of the VariousSign object
    ''' </summary>
    ''' <param name="code">Unicode Point</param>
    ''' <param name="isOmittable">Whether the sign is omittable or not</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal code As Char, ByVal isOmittable As Boolean)
        MyBase.New(code)
        Omittable = isOmittable
    End Sub

    ''' <summary>
    ''' Detects the terminator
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
                ' A sign that opens a cluster takes VARIOUS_SIGN_1 without a graph check.
                buffer(KCCBufferInfo.VARIOUS_SIGN_1) = Me
                currentState = TerminatorGraphInfo.VARIOUS_SIGN
                Return (index + 1)

                'if currentstate is not -1, then check if the sequence of character is 
                'a terminator sequence
            ElseIf isTerminator(terminatorGraph, currentState) Then
                ' The step into VARIOUS_SIGN is not allowed, so the sign stays unconsumed and
                ' the boundary falls before it.
                Return index
            Else
                'if not, then check the buffer value at variousSign1 position
                If buffer(KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing Then
                    ' Up to two signs are taken per cluster, filling VARIOUS_SIGN_1 first and
                    ' then VARIOUS_SIGN_2.
                    buffer(KCCBufferInfo.VARIOUS_SIGN_1) = Me
                    currentState = TerminatorGraphInfo.VARIOUS_SIGN
                    Return (index + 1)
                Else
                    If buffer(KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing Then
                        buffer(KCCBufferInfo.VARIOUS_SIGN_2) = Me
                        currentState = TerminatorGraphInfo.VARIOUS_SIGN
                        Return (index + 1)
                    Else
                        ' Both slots are full, so a third sign ends the cluster. A third sign
                        ' found at index 8 returns 8 and is not consumed.
                        Return index
                    End If
                End If
            End If
        Catch ex As Exception
            ' Only the message is kept. The caller receives a plain Exception whatever the
            ' original failure was.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns if the sequence of characters is a terminator for various sign
    ''' </summary>
    ''' <param name="terminatorGraph">The terminator graph checks to see if the characters
    ''' seen till now a part of the terminator sequence
    ''' </param>
    ''' <param name="currentState">Current state of detection</param>
    ''' <returns>True if terminator else false</returns>
    ''' <remarks></remarks>
    Protected Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean
        Try
            ' A true cell at row currentState, column VARIOUS_SIGN allows the sign to follow.
            ' Row -1 never reaches this lookup.
            If terminatorGraph(currentState, TerminatorGraphInfo.VARIOUS_SIGN) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
