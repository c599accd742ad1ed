''' <summary>
''' Defines the three sound classes a consonant can carry, and a rule that matches either one buffer
''' or a pair of neighbouring buffers against a rule table. matchRule checks row 0 of the inherited
''' table against khScr(index). When the table has a second row, it also checks row 1 against
''' khScr(index + 1), and both must pass. Each row is tested column by column through five helpers
''' covering consonant, subscript, consonant shifter, vowel and various signs, and the consonant
''' helper reads kccSound to apply the sound markers. The table and buffers are only read, and the
''' index is not advanced.
''' </summary>
Public Enum KCCSOUND As Byte
    SOUND_A = 0
    SOUND_O = 1
    NO_SOUND = 2
End Enum

''' <summary>
''' Unlike SubscriptRule, the consonant column is checked first here, and the rule may span two
''' consecutive buffers.
''' </summary>
Public Class VowelRule
    Inherits Rule

    ''' <summary>
    ''' The rule text and mapping text are handed to the base constructor untouched.
    ''' </summary>
    Public Sub New(ByVal rules As String, ByVal mapp As String)
        MyBase.New(rules, mapp)
    End Sub

    ''' <summary>
    ''' Returns True when row 0 matches the current buffer and, for a table of two or more rows, row
    ''' 1 matches the next one; rows after the second are not checked. The ByRef index is read but
    ''' left unchanged.
    ''' </summary>
    Public Overrides Function matchRule(ByVal khScr() As KCCBuffer, ByRef index As Integer) As Boolean
        Dim i As Int32

        Try
            ' i stays 0 and i + 1 names the second row, so the row numbers are fixed rather than
            ' walking the table.
            i = 0
            If (matchConsonant(khScr(index), i) AndAlso _
                matchSubscript(khScr(index), i) AndAlso _
                matchConsonantShifter(khScr(index), i) AndAlso _
                matchVowel(khScr(index), i) AndAlso _
                matchVS(khScr(index), i)) Then
                ' GetLength(0) is the row count; with a single row, the match against the current
                ' buffer is already complete and the Else branch returns True.
                If (rule.GetLength(0) > 1) Then
                    ' Without a following buffer, a multi-row rule cannot match. For example, a
                    ' two-row rule tested at index 4 of a five-element array returns False rather
                    ' than reading past the end.
                    If ((index + 1) < khScr.Length) Then
                        ' The second row is compared against the next buffer with the same five
                        ' checks, in the same order.
                        If (matchConsonant(khScr(index + 1), i + 1) AndAlso _
                        matchSubscript(khScr(index + 1), i + 1) AndAlso _
                        matchConsonantShifter(khScr(index + 1), i + 1) AndAlso _
                        matchVowel(khScr(index + 1), i + 1) AndAlso _
                        matchVS(khScr(index + 1), i + 1)) Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    Return True
                End If
            Else
                Return False
            End If

        Catch oEx As Exception
            ' Rethrown as a plain Exception with only the message, so the original exception type
            ' is not visible to callers.
            Throw New Exception(oEx.Message)
        End Try
    End Function

    ''' <summary>
    ''' A cell of "+", "*" or "@" matches by sound class (SOUND_A, SOUND_O, or either) rather than
    ''' by code, provided a consonant exists; any other text must equal the consonant's code. For
    ''' example, "*" rejects a SOUND_A consonant.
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
                If kh.kh(TelviVio.KCCBufferInfo.CONSONANT) Is Nothing Then
                    Return False
                Else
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
                        ' The null test was already passed above, so NO_SOUND satisfies every
                        ' sound marker.
                        Case KCCSOUND.NO_SOUND
                            If kh.kh(TelviVio.KCCBufferInfo.CONSONANT) Is Nothing Then
                                Return False
                            End If
                        ' Reached only for a kccSound outside the enum's three values, where the
                        ' marker character is compared to the code as text.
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
    ''' Column meanings differ from the consonant column: "+" needs at least one subscript, "0"
    ''' needs none, "@" accepts anything, and other text is a code to find.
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
                    ' A literal code passes if it equals any filled subscript slot; with both
                    ' slots empty it fails, so a cell "k" against a buffer with no subscripts
                    ' returns False.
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
    ''' One-slot version of the test: presence for "+", absence for "0", no check for "@", and an
    ''' exact code otherwise.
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
    ''' A vowel cell of "@" makes the vowel irrelevant, while a code such as "a" requires exactly
    ''' that vowel.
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
    ''' Various signs sit in two slots like subscripts, and the same rules apply: exist, absent,
    ''' optional, or a code matching any filled slot.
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
                        ' Both signs present: the row fails only when neither code equals the
                        ' cell.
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
