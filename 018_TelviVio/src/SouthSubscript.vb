''' <summary>
''' Menas SubScript of a subscript
''' </summary>
''' <remarks></remarks>
Public Class SouthSubscript : Inherits Subscript
    ''' <summary>
    ''' Constructs an instance of SouthSubscript Class
    ''' </summary>
    ''' <param name="code">Unicode Point of Subscript</param>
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
                ' When a cluster opens with this sign, it goes into SUB_SCRIPT1 even though no
                ' base character is in the buffer.
                buffer(KCCBufferInfo.SUB_SCRIPT1) = Me
                currentState = TerminatorGraphInfo.SOUTH_SUBSCRIPT
                Return (index + 1)
                'if currentstate is not -1, then check if the sequence of character is 
                'a terminator sequence
            ElseIf isTerminator(terminatorGraph, currentState) Then
                ' The step is not allowed, so the index is returned unconsumed and the cluster
                ' ends before this subscript.
                Return index
            Else
                'it is determined that the sequence is southsubscript
                'South subscript exists above and below the character
                'Vowels exist above the subscript,hence if there is already a 
                'vowel in the buffer, the subscript can be accepted as an over subscript on the vowel
                If buffer(KCCBufferInfo.VOWEL) Is Nothing Then
                    'if no vowel,then check the subscript1
                    If buffer(KCCBufferInfo.SUB_SCRIPT1) Is Nothing Then
                        ' Without a vowel the slots fill in order, SUB_SCRIPT1 then
                        ' SUB_SCRIPT2. A third subscript of this kind ends the cluster.
                        buffer(KCCBufferInfo.SUB_SCRIPT1) = Me
                        currentState = TerminatorGraphInfo.SOUTH_SUBSCRIPT
                        Return (index + 1)
                        'if subscript is not in 1, then subscript2
                    Else
                        If buffer(KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then
                            ' WestSubscript also writes SUB_SCRIPT2, so an earlier west
                            ' subscript can fill this slot first.
                            buffer(KCCBufferInfo.SUB_SCRIPT2) = Me
                            currentState = TerminatorGraphInfo.SOUTH_SUBSCRIPT
                            Return (index + 1)
                        Else
                            Return index
                        End If
                    End If
                Else
                    'if there is a vowel, then subscipt is a over subscript
                    'over subscript goes in the other subscript
                    If buffer(KCCBufferInfo.OTHER_SUBSCRIPT) Is Nothing Then
                        ' After a vowel only one further subscript is taken, in
                        ' OTHER_SUBSCRIPT. SUB_SCRIPT1 and SUB_SCRIPT2 are not tried here even
                        ' when they are empty.
                        buffer(KCCBufferInfo.OTHER_SUBSCRIPT) = Me
                        currentState = TerminatorGraphInfo.SOUTH_SUBSCRIPT
                        Return (index + 1)
                    Else
                        Return index
                    End If
                End If

            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' returns if the sequence of characters is a terminator for SouthSubscript
    ''' </summary>
    ''' <param name="terminatorGraph">Terminator graph to check the possible terminators
    ''' within a sequence of character</param>
    ''' <param name="currentState">The current state of check</param>
    ''' <returns>Boolean value of true if terminator else false</returns>
    ''' <remarks></remarks>
    Protected Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean
        Try
            ' A true cell means the step into SOUTH_SUBSCRIPT is allowed. currentState must
            ' index a row, so -1 never gets here.
            If terminatorGraph(currentState, TerminatorGraphInfo.SOUTH_SUBSCRIPT) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
