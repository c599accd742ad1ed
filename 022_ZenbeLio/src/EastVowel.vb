Public Class EastVowel
    Inherits DependentVowel
    Public Sub New(ByVal code As Integer)
        MyBase.New(code)
    End Sub

    ''' <summary>
    ''' Returns index+1 when the vowel joins the current syllable or is written directly, and the
    ''' same index when it is not taken.
    ''' </summary>
    Overrides Function render(ByRef coreBuffer() As KhmerScript, ByRef vowelBuffer() As KhmerScript, ByRef output As String, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long

        Dim _index As Long = 0
        Try
            '------------- if the consonant system has not been initialzed ----------------
            If (currentState = -1) Then
                output &= ChrW(khmerUnicode)
                _index = index + 1
            Else
                ' check possible digit with dependent vowel ???
                ' if so then we add this new character to the syllable else we skip it
                '--------------- we first check if current char is in a terminator state ----------
                '--------------- in these case we do not add the new char to the syllable -------
                If (isTerminator(terminatorGraph, currentState)) Then
                    _index = index
                Else
                    '--------------- if the EAST_VOWEL place of the vowel buffer is empty we record -----------------
                    '--------------- the current value else we do nothing -------------
                    '-------------- i.e we do not add the current char to the syllable ----------------------
                    If vowelBuffer(ConversionVowelBufferInfo.EAST_VOWEL) Is Nothing Then
                        vowelBuffer(ConversionVowelBufferInfo.EAST_VOWEL) = Me
                        _index = index + 1
                        currentState = TerminatorGraphInfo.EV
                    Else
                        _index = index
                    End If

                End If

            End If
            Return _index

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' True means the transition to EV is not allowed from currentState.
    ''' </summary>
    Private Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean

        Try
            If (terminatorGraph(currentState, TerminatorGraphInfo.EV) = False) Then
                Return (True)
            Else
                Return (False)
            End If
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function

End Class
