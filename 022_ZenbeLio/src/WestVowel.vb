''' <summary>
''' Buffers a west vowel in the WEST_VOWEL slot of vowelBuffer, and combineWith later turns that
''' slot and the other vowel slots into the string for a combined vowel. render stores the vowel
''' both at the start of a word and inside an open syllable. Each time it sets the state to WV, so
''' that the terminator graph decides what may follow. combineWith only reads the buffer and changes
''' nothing in it.
''' </summary>
Public Class WestVowel
    Inherits DependentVowel
    Public Sub New(ByVal code As Integer)
        MyBase.New(code)
    End Sub

    ' --------------------------------------------------------------------------
    'INPUT :  coreBuffer: array of Consonant is fully filled up like KHA NYO...
    '         vowelBuffer: contains some kind of vowel weight ( one should not
    '                      write more than one weight in our case )
    'OUTPUT : index of next cursor value
    ' --------------------------------------------------------------------------
    Public Overrides Function render(ByRef coreBuffer() As KhmerScript, ByRef vowelBuffer() As KhmerScript, ByRef output As String, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long

        Dim nextIndex As Long = 0
        Try
            ' Unlike the other vowel classes, a leading west vowel is not written out; it is
            ' buffered, and the syllable state starts at WV.
            If currentState = -1 Then
                ' when vowel is at the beginning of Khmer words.
                ' we will write them down directly
                vowelBuffer(ConversionVowelBufferInfo.WEST_VOWEL) = Me
                currentState = TerminatorGraphInfo.WV
                nextIndex = index + 1
            Else

                Dim terminateState As Boolean = isTerminator(terminatorGraph, currentState)
                If terminateState Then
                    'encounter anything else but Khmer vowels
                    nextIndex = index
                Else
                    ' Only one west vowel fits; a second one is returned unconsumed.
                    If vowelBuffer(ConversionVowelBufferInfo.WEST_VOWEL) Is Nothing Then
                        ' not full, let's throw it to the buffer array
                        vowelBuffer(ConversionVowelBufferInfo.WEST_VOWEL) = Me
                        nextIndex = index + 1
                        currentState = TerminatorGraphInfo.WV
                    Else
                        ' already have something ro, cannot have two vowels
                        nextIndex = index
                    End If
                End If
            End If
            Return nextIndex
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function

    ''' <summary>
    ''' Needs a non-empty WEST_VOWEL slot, since that code is read first; a missing one throws.
    ''' Every case with no combined form returns an empty string.
    ''' </summary>
    Public Function combineWith(ByRef vowelBuffer() As KhmerScript) As String
        Dim comb As String = ""
        Try
            ' Only SRAK_E combines with other vowels; any other west vowel gives an empty string.
            If vowelBuffer(ConversionVowelBufferInfo.WEST_VOWEL).khmerUnicode <> DependentVowelSignSet.SRAK_E Then
                comb = ""
            ElseIf (Not vowelBuffer(ConversionVowelBufferInfo.NOTH_VOWEL) Is Nothing) AndAlso vowelBuffer(ConversionVowelBufferInfo.NOTH_VOWEL).khmerUnicode = DependentVowelSignSet.SRAK_II Then
                comb = ChrW(DependentVowelSignSet.SRAK_OE)
                If Not vowelBuffer(ConversionVowelBufferInfo.EAST_VOWEL) Is Nothing Then
                    comb &= ChrW(vowelBuffer(ConversionVowelBufferInfo.EAST_VOWEL).khmerUnicode)
                End If
                If Not vowelBuffer(ConversionVowelBufferInfo.SOUTH_VOWEL) Is Nothing Then
                    comb &= ChrW(vowelBuffer(ConversionVowelBufferInfo.SOUTH_VOWEL).khmerUnicode)
                End If
            Else
                If Not vowelBuffer(ConversionVowelBufferInfo.EAST_VOWEL) Is Nothing Then
                    ' The east vowel picks the replacement: SRAK_AA maps to SRAK_OO, while
                    ' SRAK_YA, SRAK_IE and SRAK_AU keep their own code. For example, SRAK_E with
                    ' SRAK_AA and a south vowel gives SRAK_OO followed by that south vowel.
                    Select Case vowelBuffer(ConversionVowelBufferInfo.EAST_VOWEL).khmerUnicode
                        Case DependentVowelSignSet.SRAK_YA
                            comb = ChrW(DependentVowelSignSet.SRAK_YA)
                        Case DependentVowelSignSet.SRAK_IE
                            comb = ChrW(DependentVowelSignSet.SRAK_IE)
                        Case DependentVowelSignSet.SRAK_AA
                            comb = ChrW(DependentVowelSignSet.SRAK_OO)
                        Case DependentVowelSignSet.SRAK_AU
                            comb = ChrW(DependentVowelSignSet.SRAK_AU)
                        ' Any other east vowel means no combination, and the south and north slots
                        ' are never read.
                        Case Else
                            Return ""
                    End Select
                    If Not vowelBuffer(ConversionVowelBufferInfo.SOUTH_VOWEL) Is Nothing Then
                        comb &= ChrW(vowelBuffer(ConversionVowelBufferInfo.SOUTH_VOWEL).khmerUnicode)
                    End If
                    If Not vowelBuffer(ConversionVowelBufferInfo.NOTH_VOWEL) Is Nothing Then
                        comb &= ChrW(vowelBuffer(ConversionVowelBufferInfo.NOTH_VOWEL).khmerUnicode)
                    End If
                Else
                    ' SRAK_E with neither a north SRAK_II nor an east vowel has no combined form.
                    comb = ""
                End If
            End If
            Return comb
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function

    ''' <summary>
    ''' A true graph cell means WV may follow currentState, so in that case this returns false.
    ''' </summary>
    Private Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean
        Try
            If terminatorGraph(currentState, TerminatorGraphInfo.WV) Then
                Return False
            Else
                Return True
            End If
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function
End Class
