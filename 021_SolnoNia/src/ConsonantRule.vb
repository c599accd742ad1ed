' Decides whether a consonant rule matches the Khmer cluster at a given position. Each check
' compares one slot group of a KCCBuffer (consonant, subscripts, consonant shifter, vowel, various
' signs) with one cell in a row of the inherited rule table. A cell holds either a literal code or
' a RuleConsInfo marker for exist, not exist, optional, or a consonant sound class. matchRule
' succeeds only if all five checks pass for a row, and a two-row rule also requires the preceding
' cluster to match row 0.
Imports TelviVio

Public Class ConsonantRule
    Inherits Rule

    Public Sub New(ByVal rules As String, ByVal mapp As String)
        MyBase.New(rules, mapp)
    End Sub

    ''' <summary>
    ''' With more than one row, row 1 describes the current cluster and row 0 the cluster before it,
    ''' so a two-row rule never matches at position 0. With one row, only row 0 is tested against
    ''' the current cluster. index is only read here even though it is passed ByRef.
    ''' </summary>
    Public Overrides Function matchRule(ByVal khScr() As KCCBuffer, ByRef index As Integer) As Boolean
        Try
            Dim ruleIndex As Integer
            If rule.GetLength(0) > 1 Then
                ' ruleIndex starts at 0, so this makes it 1, the row for the current cluster.
                ruleIndex += 1
                If matchConsonant(khScr(index), ruleIndex) AndAlso _
                    matchSubscript(khScr(index), ruleIndex) AndAlso _
                    matchConsonantShifter(khScr(index), ruleIndex) AndAlso _
                    matchVowel(khScr(index), ruleIndex) AndAlso _
                    matchVS(khScr(index), ruleIndex) Then

                    If index - 1 >= 0 Then

                        ruleIndex = 0
                        ' The previous cluster is tested against row 0 with the same five checks
                        ' in a different order. AndAlso stops at the first failure.
                        If matchSubscript(khScr(index - 1), ruleIndex) AndAlso _
                        matchConsonantShifter(khScr(index - 1), ruleIndex) AndAlso _
                        matchConsonant(khScr(index - 1), ruleIndex) AndAlso _
                        matchVowel(khScr(index - 1), ruleIndex) AndAlso _
                        matchVS(khScr(index - 1), ruleIndex) Then

                            Return True
                        Else : Return False
                        End If

                    Else
                        Return False
                    End If
                Else
                    Return False
                End If


            Else
                ruleIndex = 0
                If matchConsonant(khScr(index), ruleIndex) AndAlso _
                    matchSubscript(khScr(index), ruleIndex) AndAlso _
                    matchConsonantShifter(khScr(index), ruleIndex) AndAlso _
                    matchVowel(khScr(index), ruleIndex) AndAlso _
                    matchVS(khScr(index), ruleIndex) Then
                    Return True
                Else : Return False
                End If
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' When the rule cell is a literal code, the cluster must have a consonant with exactly that
    ''' code. When the cell is one of the three sound markers, the cluster must still have a
    ''' consonant, and its kccSound decides the outcome. SOUND_A accepts the either or A marker,
    ''' SOUND_O accepts the either or O marker, and NO_SOUND accepts any of the three. For example,
    ''' a SOUND_O cluster tested against a KCC_SOUND_A cell returns False.
    ''' </summary>
    Protected Function matchConsonant(ByVal kh As KCCBuffer, ByVal indexRule As Integer) As Boolean
        Try
            If (Me.rule(indexRule, RuleConsInfo.CONSONANT) <> RuleConsInfo.KCC_EITHER_SOUND) AndAlso _
                (Me.rule(indexRule, RuleConsInfo.CONSONANT) <> RuleConsInfo.KCC_SOUND_A) AndAlso _
                (Me.rule(indexRule, RuleConsInfo.CONSONANT) <> RuleConsInfo.KCC_SOUND_O) Then
                If kh.kh(KCCBufferInfo.CONSONANT) Is Nothing Then
                    Return False
                ElseIf kh.kh(KCCBufferInfo.CONSONANT).code <> Me.rule(indexRule, RuleConsInfo.CONSONANT) Then
                    Return False
                End If
            Else
                If kh.kh(KCCBufferInfo.CONSONANT) Is Nothing Then
                    Return False
                End If
                Select Case kh.kccSound
                    Case KCCSOUND.SOUND_A
                        If (Me.rule(indexRule, RuleConsInfo.CONSONANT) <> RuleConsInfo.KCC_EITHER_SOUND) AndAlso _
                            (Me.rule(indexRule, RuleConsInfo.CONSONANT) <> RuleConsInfo.KCC_SOUND_A) Then

                            Return False
                        End If

                    Case KCCSOUND.SOUND_O
                        If (Me.rule(indexRule, RuleConsInfo.CONSONANT) <> RuleConsInfo.KCC_EITHER_SOUND) AndAlso _
                           (Me.rule(indexRule, RuleConsInfo.CONSONANT) <> RuleConsInfo.KCC_SOUND_O) Then

                            Return False
                        End If

                    Case KCCSOUND.NO_SOUND

                        If kh.kh(KCCBufferInfo.CONSONANT) Is Nothing Then
                            Return False
                        End If


                    ' Any other sound value falls back to comparing the consonant code with the
                    ' cell, which on this path holds one of the sound markers.
                    Case Else
                        If kh.kh(KCCBufferInfo.CONSONANT) Is Nothing Then
                            Return False
                        ElseIf kh.kh(KCCBufferInfo.CONSONANT).code <> Me.rule(indexRule, RuleConsInfo.CONSONANT) Then
                            Return False
                        End If
                End Select
            End If
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Subscripts occupy two slots. OTHER_EXIST needs at least one filled, OTHER_NOT_EXIST needs
    ''' both empty, and OTHER_OPTIONAL accepts anything. Any other cell is a literal code that must
    ''' appear in a filled slot. For example, SUB_SCRIPT1 = X and SUB_SCRIPT2 = Y match a cell of Y,
    ''' while a cluster with no subscripts fails any literal cell.
    ''' </summary>
    Protected Function matchSubscript(ByVal kh As KCCBuffer, ByVal indexRule As Integer) As Boolean
        Try
            Select Case Me.rule(indexRule, RuleConsInfo.SUBSCRIPT)
                Case RuleConsInfo.OTHER_EXIST

                    If kh.kh(KCCBufferInfo.SUB_SCRIPT1) Is Nothing AndAlso _
                        kh.kh(KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then

                        Return False

                    End If

                Case RuleConsInfo.OTHER_NOT_EXIST

                    If kh.kh(KCCBufferInfo.SUB_SCRIPT1) Is Nothing AndAlso _
                        kh.kh(KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then

                    Else : Return False

                    End If

                ' OTHER_OPTIONAL has no body, so it reaches Return True whatever the slots hold.
                Case RuleConsInfo.OTHER_OPTIONAL

                Case Else ' index exist
                    If kh.kh(KCCBufferInfo.SUB_SCRIPT1) Is Nothing AndAlso _
                         kh.kh(KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then

                        Return False

                    ElseIf kh.kh(KCCBufferInfo.SUB_SCRIPT1) IsNot Nothing AndAlso _
                        kh.kh(KCCBufferInfo.SUB_SCRIPT2) IsNot Nothing Then

                        ' With both slots filled, either slot equal to the cell is enough; False
                        ' is returned only when neither matches.
                        If kh.kh(KCCBufferInfo.SUB_SCRIPT1).code <> Me.rule(indexRule, RuleConsInfo.SUBSCRIPT) AndAlso _
                            kh.kh(KCCBufferInfo.SUB_SCRIPT2).code <> Me.rule(indexRule, RuleConsInfo.SUBSCRIPT) Then

                            Return False

                        End If

                    ElseIf kh.kh(KCCBufferInfo.SUB_SCRIPT1) IsNot Nothing Then
                        If kh.kh(KCCBufferInfo.SUB_SCRIPT1).code <> Me.rule(indexRule, RuleConsInfo.SUBSCRIPT) Then

                            Return False

                        End If

                    ElseIf kh.kh(KCCBufferInfo.SUB_SCRIPT2) IsNot Nothing Then

                        If kh.kh(KCCBufferInfo.SUB_SCRIPT2).code <> Me.rule(indexRule, RuleConsInfo.SUBSCRIPT) Then

                            Return False

                        End If

                    End If

            End Select


            Return True

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Same marker handling as matchSubscript but for the single shifter slot, where a literal cell
    ''' requires a shifter with exactly that code.
    ''' </summary>
    Protected Function matchConsonantShifter(ByVal kh As KCCBuffer, ByVal indexRule As Integer) As Boolean
        Try
            Select Case Me.rule(indexRule, RuleConsInfo.CONSONANT_SHIFTER)
                Case RuleConsInfo.OTHER_EXIST

                    If kh.kh(KCCBufferInfo.CONSONANT_SHIFTER) Is Nothing Then

                        Return False

                    End If

                Case RuleConsInfo.OTHER_NOT_EXIST

                    If kh.kh(KCCBufferInfo.CONSONANT_SHIFTER) Is Nothing Then

                    Else : Return False

                    End If

                Case RuleConsInfo.OTHER_OPTIONAL

                Case Else ' index exist
                    If kh.kh(KCCBufferInfo.CONSONANT_SHIFTER) Is Nothing Then

                        Return False

                    ElseIf kh.kh(KCCBufferInfo.CONSONANT_SHIFTER).code <> Me.rule(indexRule, RuleConsInfo.CONSONANT_SHIFTER) Then

                        Return False

                    End If

            End Select
            Return True

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' The vowel slot follows the single-slot pattern. OTHER_EXIST needs a vowel, OTHER_NOT_EXIST
    ''' needs none, OTHER_OPTIONAL ignores it, and a literal cell must equal the vowel's code.
    ''' </summary>
    Protected Function matchVowel(ByVal kh As KCCBuffer, ByVal indexRule As Integer) As Boolean
        Try
            Select Case Me.rule(indexRule, RuleConsInfo.VOWEL)
                Case RuleConsInfo.OTHER_EXIST

                    If kh.kh(KCCBufferInfo.VOWEL) Is Nothing Then

                        Return False

                    End If

                Case RuleConsInfo.OTHER_NOT_EXIST

                    If kh.kh(KCCBufferInfo.VOWEL) Is Nothing Then

                    Else : Return False

                    End If

                Case RuleConsInfo.OTHER_OPTIONAL

                Case Else ' index exist
                    If kh.kh(KCCBufferInfo.VOWEL) Is Nothing Then

                        Return False

                    ElseIf kh.kh(KCCBufferInfo.VOWEL).code <> Me.rule(indexRule, RuleConsInfo.VOWEL) Then

                        Return False

                    End If

            End Select
            Return True

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The two various-sign slots follow the subscript pattern. A literal cell matches when either
    ''' filled slot carries that code and fails when both slots are empty.
    ''' </summary>
    Protected Function matchVS(ByVal kh As KCCBuffer, ByVal indexRule As Integer) As Boolean
        Try
            Select Case Me.rule(indexRule, RuleConsInfo.VARIOUS_SIGN)
                Case RuleConsInfo.OTHER_EXIST

                    If kh.kh(KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing AndAlso _
                        kh.kh(KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing Then

                        Return False

                    End If

                Case RuleConsInfo.OTHER_NOT_EXIST

                    If kh.kh(KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing AndAlso _
                        kh.kh(KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing Then

                    Else : Return False

                    End If

                Case RuleConsInfo.OTHER_OPTIONAL

                Case Else ' index exist
                    If kh.kh(KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing AndAlso _
                         kh.kh(KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing Then

                        Return False

                    ElseIf kh.kh(KCCBufferInfo.VARIOUS_SIGN_1) IsNot Nothing AndAlso _
                        kh.kh(KCCBufferInfo.VARIOUS_SIGN_2) IsNot Nothing Then

                        If kh.kh(KCCBufferInfo.VARIOUS_SIGN_1).code <> Me.rule(indexRule, RuleConsInfo.VARIOUS_SIGN) AndAlso _
                            kh.kh(KCCBufferInfo.VARIOUS_SIGN_2).code <> Me.rule(indexRule, RuleConsInfo.VARIOUS_SIGN) Then

                            Return False

                        End If

                    ElseIf kh.kh(KCCBufferInfo.VARIOUS_SIGN_1) IsNot Nothing Then
                        If kh.kh(KCCBufferInfo.VARIOUS_SIGN_1).code <> Me.rule(indexRule, RuleConsInfo.VARIOUS_SIGN) Then

                            Return False

                        End If

                    ElseIf kh.kh(KCCBufferInfo.VARIOUS_SIGN_2) IsNot Nothing Then

                        If kh.kh(KCCBufferInfo.VARIOUS_SIGN_2).code <> Me.rule(indexRule, RuleConsInfo.VARIOUS_SIGN) Then

                            Return False

                        End If

                    End If

            End Select
            Return True

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
