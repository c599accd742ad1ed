''' <summary>
''' This class represents the WestVowel
''' </summary>
''' <remarks></remarks>
Public Class WestVowel : Inherits Vowel
    ''' <summary>
    ''' Initializes an instance of WestVowel class
    ''' </summary>
    ''' <param name="code">Unicode point of the WestVowel</param>
    ''' <param name="openVowel">If the vowel spans around a consonant</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal code As Char, ByVal openVowel As Boolean)
        MyBase.New(code, openVowel)
    End Sub

    ''' <summary>
    ''' Functin Which checks for terminators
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
            ' State -1 means nothing has been taken for the current cluster yet, so the vowel
            ' is accepted without looking at the graph or the buffer. It also keeps -1 from
            ' ever being used as a graph row in isTerminator.
            If currentState = -1 Then
                buffer(KCCBufferInfo.VOWEL) = Me
                currentState = TerminatorGraphInfo.WEST_VOWEL
                Return (index + 1)
            ElseIf isTerminator(terminatorGraph, currentState) Then
                ' The graph does not allow a west vowel after the previous state, so the index
                ' comes back unchanged: this character is not consumed and the cluster ends
                ' before it.
                Return index
            Else
                ' A cluster holds one vowel only. SouthVowel uses the same VOWEL slot, so any
                ' earlier vowel refuses this one even when the graph allows the pair.
                If buffer(KCCBufferInfo.VOWEL) Is Nothing Then
                    buffer(KCCBufferInfo.VOWEL) = Me
                    currentState = TerminatorGraphInfo.WEST_VOWEL
                    ' Index + 1 means the character was consumed. A vowel accepted at index 5
                    ' returns 6, and a refused one returns 5.
                    Return (index + 1)
                Else
                    Return index
                End If
            End If
        Catch ex As Exception
            ' Only the message is kept. A row outside the graph reaches the caller as a plain
            ' Exception, not as an IndexOutOfRangeException.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns if the sequence of characters is a terminator for WestVowel
    ''' </summary>
    ''' <param name="terminatorGraph">The terminator graph which determines the 
    ''' number of possible terminators between character sequences</param>
    ''' <param name="currentState">The current state on detection</param>
    ''' <returns>Boolean value of true if terminator else false</returns>
    ''' <remarks></remarks>
    Protected Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean
        Try
            ' A true cell means the step from currentState into WEST_VOWEL is allowed, so the
            ' result is inverted. currentState must be a valid row, because -1 is screened out
            ' before this call.
            If terminatorGraph(currentState, TerminatorGraphInfo.WEST_VOWEL) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class

''' <summary>
''' Represents the SouthVowel sign
''' </summary>
''' <remarks></remarks>
Public Class SouthVowel : Inherits Vowel
    ''' <summary>
    ''' Constructs an instance of SouthVowel class
    ''' </summary>
    ''' <param name="code">Unicode Point of SouthVowel</param>
    ''' <param name="openVowel">Whether the sign spans across multiple signs</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal code As Char, ByVal openVowel As Boolean)
        MyBase.New(code, openVowel)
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
            ' A cluster that opens with a south vowel takes the VOWEL slot straight away,
            ' without a graph check.
            If currentState = -1 Then
                buffer(KCCBufferInfo.VOWEL) = Me
                currentState = TerminatorGraphInfo.SOUTH_VOWEL
                Return (index + 1)
            ElseIf isTerminator(terminatorGraph, currentState) Then
                ' The graph does not allow a south vowel here. The character stays unconsumed
                ' and marks the boundary.
                Return index
            Else
                ' WestVowel shares this slot, so a vowel of either kind already in the cluster
                ' makes this one end the cluster.
                If buffer(KCCBufferInfo.VOWEL) Is Nothing Then
                    buffer(KCCBufferInfo.VOWEL) = Me
                    currentState = TerminatorGraphInfo.SOUTH_VOWEL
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
    ''' Checks to see if all sequence of character is a terminator for SouthVowel
    ''' </summary>
    ''' <param name="terminatorGraph">The terminator graph which determines the 
    ''' number of possible terminators between character sequences</param>
    ''' <param name="currentState">The current state on detection</param>
    ''' <returns>Boolean value of true if terminator else false</returns>
    ''' <remarks></remarks>
    Protected Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean
        Try
            ' The cell is read as row currentState, column SOUTH_VOWEL. A false cell means the
            ' cluster must end.
            If terminatorGraph(currentState, TerminatorGraphInfo.SOUTH_VOWEL) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
