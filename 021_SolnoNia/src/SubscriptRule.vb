''' <summary>
''' Matches one rule row against a single KCCBuffer, deciding whether the buffer's consonant,
''' subscripts, consonant shifter, vowel and various signs all satisfy what that row asks. matchRule
''' reads row 0 of the inherited rule table and passes the same buffer and row to five column
''' checks. Each check compares one rule column against one or two buffer slots. The checks are
''' chained with AndAlso, so the first column that fails ends the match and later columns are not
''' read. Nothing is written: the rule table and the buffer are only read, and the index passed in
''' is left as it was.
''' </summary>
Public Class SubscriptRule
    Inherits Rule

    ''' <summary>
    ''' Only khScr(index) is examined, so the ByRef index comes back unchanged and the caller must
    ''' advance it itself; an index outside the array raises an exception that is rethrown below.
    ''' </summary>
    Public Overrides Function matchRule(ByVal khScr() As KCCBuffer, ByRef index As Integer) As Boolean
        Dim i As Int32
        Dim kh As KCCBuffer

        Try
            kh = khScr(index)
            ' Row 0 is the only rule row this rule checks; any further rows in the table are not
            ' looked at here.
            i = 0
            ' The subscript column is tested first; because AndAlso short-circuits, a buffer with
            ' the wrong subscript is rejected without evaluating the other four columns.
            If matchSubscript(kh, i) AndAlso _
               matchConsonantShifter(kh, i) AndAlso _
               matchConsonant(kh, i) AndAlso _
               matchVowel(kh, i) AndAlso _
               matchVS(kh, i) Then
                Return True
            Else
                Return False
            End If

        Catch oEx As Exception
            ' Every failure, including an out-of-range index, is rethrown as a plain Exception
            ' carrying only the original message, so callers cannot catch it by its original type.
            Throw New Exception(oEx.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both strings go straight to the base constructor; this class adds no state of its own.
    ''' </summary>
    Public Sub New(ByVal rules As String, ByVal mapp As String)
        MyBase.New(rules, mapp)
    End Sub

    ''' <summary>
    ''' In the consonant column the characters "@", "+" and "*" select by sound rather than by
    ''' letter: "+" accepts a consonant whose kccSound is SOUND_A, "*" accepts SOUND_O, and "@"
    ''' accepts either. Any other cell text must equal the consonant's code exactly, and a missing
    ''' consonant fails in every case.
    ''' </summary>
    Protected Function matchConsonant(ByVal kh As KCCBuffer, ByVal indexRule As Int32) As Boolean
        Try
            If rule(indexRule, RuleConsInfo.RuleInfo.CONSONANT) <> RuleConsInfo.KCC_EITHER_SOUND AndAlso _
                rule(indexRule, RuleConsInfo.RuleInfo.CONSONANT) <> RuleConsInfo.KCC_SOUND_A AndAlso _
                rule(indexRule, RuleConsInfo.RuleInfo.CONSONANT) <> RuleConsInfo.KCC_SOUND_O Then
                If kh.kh(TelviVio.KCCBufferInfo.CONSONANT) Is Nothing Then
                    Return False
                ElseIf kh.kh(TelviVio.KCCBufferInfo.CONSONANT).code <> rule(indexRule, RuleConsInfo.RuleInfo.CONSONANT) Then
                    Return False
                End If
            Else
                ' Even a sound-only marker needs a consonant to be present before its sound is
                ' looked at.
                If kh.kh(TelviVio.KCCBufferInfo.CONSONANT) Is Nothing Then
                    Return False
                Else
                    ' Example: a cell of "+" with a SOUND_O consonant returns False, while a cell
                    ' of "@" with the same consonant returns True.
                    Select Case kh.kccSound
                        Case KCCSOUND.SOUND_A
                            If rule(indexRule, RuleConsInfo.RuleInfo.CONSONANT) <> RuleConsInfo.KCC_EITHER_SOUND AndAlso _
                                rule(indexRule, RuleConsInfo.RuleInfo.CONSONANT) <> RuleConsInfo.KCC_SOUND_A Then
                                Return False
                            End If
                        Case KCCSOUND.SOUND_O
                            If rule(indexRule, RuleConsInfo.RuleInfo.CONSONANT) <> RuleConsInfo.KCC_EITHER_SOUND AndAlso _
                                rule(indexRule, RuleConsInfo.RuleInfo.CONSONANT) <> RuleConsInfo.KCC_SOUND_O Then
                                Return False
                            End If
                        ' The consonant was already found non-null above, so NO_SOUND passes
                        ' whatever the marker is.
                        Case KCCSOUND.NO_SOUND
                            If kh.kh(TelviVio.KCCBufferInfo.CONSONANT) Is Nothing Then
                                Return False
                            End If
                        ' Reached only if kccSound holds a value outside the three enum members;
                        ' the marker itself is then compared with the consonant code as literal
                        ' text.
                        Case Else
                            If kh.kh(TelviVio.KCCBufferInfo.CONSONANT) Is Nothing Then
                                Return False
                            ElseIf kh.kh(TelviVio.KCCBufferInfo.CONSONANT).code <> rule(indexRule, RuleConsInfo.RuleInfo.CONSONANT) Then
                                Return False
                            End If
                    End Select
                End If
            End If
            Return True
        Catch oEx As Exception
            Throw New Exception(oEx.Message)
        End Try
    End Function

    ''' <summary>
    ''' Here "+" means at least one of the two subscript slots is filled, "0" means both are empty,
    ''' and "@" accepts anything. Any other cell text is a subscript code that must be found in a
    ''' filled slot. In the consonant column these same characters carry sound meanings instead.
    ''' </summary>
    Protected Function matchSubscript(ByVal kh As KCCBuffer, ByVal indexRule As Int32) As Boolean
        Try
            Select Case rule(indexRule, RuleConsInfo.RuleInfo.SUBSCRIPT)
                Case RuleConsInfo.OTHER_EXIST
                    If kh.kh(TelviVio.KCCBufferInfo.SUB_SCRIPT1) Is Nothing AndAlso _
                        kh.kh(TelviVio.KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then
                        Return False
                    End If
                Case RuleConsInfo.OTHER_NOT_EXIST
                    If kh.kh(TelviVio.KCCBufferInfo.SUB_SCRIPT1) Is Nothing AndAlso _
                        kh.kh(TelviVio.KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then
                    Else
                        Return False
                    End If
                Case RuleConsInfo.OTHER_OPTIONAL

                Case Else
                    ' A literal code needs at least one subscript. When both slots are filled, a
                    ' match in either one is enough: a cell "k" passes if SUB_SCRIPT2 holds "k"
                    ' even though SUB_SCRIPT1 holds something else.
                    If kh.kh(TelviVio.KCCBufferInfo.SUB_SCRIPT1) Is Nothing AndAlso _
                        kh.kh(TelviVio.KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then
                        Return False
                    ElseIf Not (kh.kh(TelviVio.KCCBufferInfo.SUB_SCRIPT1) Is Nothing OrElse _
                        kh.kh(TelviVio.KCCBufferInfo.SUB_SCRIPT2) Is Nothing) Then
                        If kh.kh(TelviVio.KCCBufferInfo.SUB_SCRIPT1).code <> rule(indexRule, RuleConsInfo.RuleInfo.SUBSCRIPT) AndAlso _
                            kh.kh(TelviVio.KCCBufferInfo.SUB_SCRIPT2).code <> rule(indexRule, RuleConsInfo.RuleInfo.SUBSCRIPT) Then
                            Return False
                        End If
                    ElseIf Not (kh.kh(TelviVio.KCCBufferInfo.SUB_SCRIPT1) Is Nothing) Then
                        ' Only the first slot is filled here, so it alone decides the result.
                        If kh.kh(TelviVio.KCCBufferInfo.SUB_SCRIPT1).code <> rule(indexRule, RuleConsInfo.RuleInfo.SUBSCRIPT) Then
                            Return False
                        End If
                    ElseIf Not (kh.kh(TelviVio.KCCBufferInfo.SUB_SCRIPT2) Is Nothing) Then
                        If kh.kh(TelviVio.KCCBufferInfo.SUB_SCRIPT2).code <> rule(indexRule, RuleConsInfo.RuleInfo.SUBSCRIPT) Then
                            Return False
                        End If
                    End If
            End Select
            Return True
        Catch oEx As Exception
            Throw New Exception(oEx.Message)
        End Try
    End Function

    ''' <summary>
    ''' Single-slot form of the same test: "+" requires a consonant shifter, "0" forbids one, "@"
    ''' ignores it, and other text must equal the shifter's code.
    ''' </summary>
    Private Function matchConsonantShifter(ByVal kh As KCCBuffer, ByVal indexRule As Int32) As Boolean
        Try
            Select Case rule(indexRule, RuleConsInfo.RuleInfo.CONSONANT_SHIFTER)
                Case RuleConsInfo.OTHER_EXIST
                    If kh.kh(TelviVio.KCCBufferInfo.CONSONANT_SHIFTER) Is Nothing Then
                        Return False
                    End If
                Case RuleConsInfo.OTHER_NOT_EXIST
                    If Not (kh.kh(TelviVio.KCCBufferInfo.CONSONANT_SHIFTER) Is Nothing) Then
                        Return False
                    End If
                Case RuleConsInfo.OTHER_OPTIONAL

                Case Else
                    If kh.kh(TelviVio.KCCBufferInfo.CONSONANT_SHIFTER) Is Nothing Then
                        Return False
                    ElseIf kh.kh(TelviVio.KCCBufferInfo.CONSONANT_SHIFTER).code <> rule(indexRule, RuleConsInfo.RuleInfo.CONSONANT_SHIFTER) Then
                        Return False
                    End If
            End Select
            Return True
        Catch oEx As Exception
            Throw New Exception(oEx.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same four-way test applied to the single vowel slot; a rule cell of "0" matches only a
    ''' buffer with no vowel at all.
    ''' </summary>
    Protected Function matchVowel(ByVal kh As KCCBuffer, ByVal indexRule As Int32) As Boolean
        Try
            Select Case rule(indexRule, RuleConsInfo.RuleInfo.VOWEL)
                Case RuleConsInfo.OTHER_EXIST
                    If kh.kh(TelviVio.KCCBufferInfo.VOWEL) Is Nothing Then
                        Return False
                    End If
                Case RuleConsInfo.OTHER_NOT_EXIST
                    If Not (kh.kh(TelviVio.KCCBufferInfo.VOWEL) Is Nothing) Then
                        Return False
                    End If
                Case RuleConsInfo.OTHER_OPTIONAL

                Case Else
                    If kh.kh(TelviVio.KCCBufferInfo.VOWEL) Is Nothing Then
                        Return False
                    ElseIf kh.kh(TelviVio.KCCBufferInfo.VOWEL).code <> rule(indexRule, RuleConsInfo.RuleInfo.VOWEL) Then
                        Return False
                    End If
            End Select
            Return True
        Catch oEx As Exception
            Throw New Exception(oEx.Message)
        End Try
    End Function

    ''' <summary>
    ''' Mirrors matchSubscript over the two various-sign slots: "+" needs either slot filled, "0"
    ''' needs both empty, and a literal code passes if any filled slot carries it.
    ''' </summary>
    Protected Function matchVS(ByVal kh As KCCBuffer, ByVal indexRule As Int32) As Boolean
        Try
            Select Case rule(indexRule, RuleConsInfo.RuleInfo.VARIOUS_SIGN)
                Case RuleConsInfo.OTHER_EXIST
                    If kh.kh(TelviVio.KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing AndAlso _
                        kh.kh(TelviVio.KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing Then
                        Return False
                    End If
                Case RuleConsInfo.OTHER_NOT_EXIST
                    If kh.kh(TelviVio.KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing AndAlso _
                        kh.kh(TelviVio.KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing Then
                    Else
                        Return False
                    End If
                Case RuleConsInfo.OTHER_OPTIONAL

                Case Else
                    If kh.kh(TelviVio.KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing AndAlso _
                        kh.kh(TelviVio.KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing Then
                        Return False
                    ElseIf Not (kh.kh(TelviVio.KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing OrElse _
                        kh.kh(TelviVio.KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing) Then
                        ' With both signs present, the row matches when either one equals the
                        ' cell; it fails only when both differ.
                        If kh.kh(TelviVio.KCCBufferInfo.VARIOUS_SIGN_1).code <> rule(indexRule, RuleConsInfo.RuleInfo.VARIOUS_SIGN) AndAlso _
                            kh.kh(TelviVio.KCCBufferInfo.VARIOUS_SIGN_2).code <> rule(indexRule, RuleConsInfo.RuleInfo.VARIOUS_SIGN) Then
                            Return False
                        End If
                    ElseIf Not (kh.kh(TelviVio.KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing) Then
                        If kh.kh(TelviVio.KCCBufferInfo.VARIOUS_SIGN_1).code <> rule(indexRule, RuleConsInfo.RuleInfo.VARIOUS_SIGN) Then
                            Return False
                        End If
                    ElseIf Not (kh.kh(TelviVio.KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing) Then
                        If kh.kh(TelviVio.KCCBufferInfo.VARIOUS_SIGN_2).code <> rule(indexRule, RuleConsInfo.RuleInfo.VARIOUS_SIGN) Then
                            Return False
                        End If
                    End If
            End Select
            Return True
        Catch oEx As Exception
            Throw New Exception(oEx.Message)
        End Try
    End Function
End Class
