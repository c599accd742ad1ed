' Turns buffered character groups into output text by applying rules loaded from a text file. The
' constructor checks the file's header line, sizes one array per rule type from count lines, and
' fills each array with rules in file order. A caller asks the get*RulesNumber functions for the
' first matching consonant, subscript and vowel rule, giving an index or -1 for none. reallyMatch
' and filterShiftSound can then clear alternate-sound rule numbers. fillBuffer joins the
' consonant, subscript, vowel and delimiter pieces, or uses the main-block path when an
' alternate-sound rule stays in force.
Imports System.IO
Imports TelviVio

Public Class RuleEngine

    ''' <summary>
    ''' Rule tables filled in file order; a position in one of these arrays is the rule number used
    ''' by the other methods, and -1 stands for no rule. Each array stays Nothing until its count
    ''' line is read.
    ''' </summary>
    Public consonantRules() As Rule
    Public subscriptRules() As Rule
    Public vowelRules() As Rule

    ''' <summary>
    ''' Parses the rule file line by line. Blank lines and '#' lines are skipped, lines starting
    ''' with C, S or V size the arrays, and lines starting with 1, 2 or 3 add a consonant, subscript
    ''' or vowel rule.
    ''' </summary>
    Public Sub New(ByVal fileName As String)
        Dim line As String = ""
        Dim numC, numS, numV As Integer
        Try
            ' The header scan opens and closes the file on its own, so the file is read twice when
            ' it is accepted.
            If checkHeader(fileName) Then
                Dim objReader As StreamReader
                objReader = File.OpenText(fileName)
                line = ""
                Dim rules() As String
                Dim numOfRulesC() As String
                Dim numOfRulesS() As String
                Dim numOfRulesV() As String
                Do
                    line = objReader.ReadLine
                    ' In VB a Nothing string compares equal to "", so the Nothing returned at end
                    ' of file skips both blocks and only ends the loop.
                    If Not (line = "") Then
                        If Not (line.Substring(0, 1) = "#") Then
                            ' A line whose first character is none of '#', C, S or V counts as a
                            ' rule line; one whose first character is not 1, 2 or 3 matches no
                            ' Case and is silently dropped.
                            If Not (line.Substring(0, 1) = "C") Then
                                If Not (line.Substring(0, 1) = "S") Then
                                    If Not (line.Substring(0, 1) = "V") Then
                                        'it is rule
#Region "There is C, S, and V"
                                        Select Case line.Chars(0)
#Region "Consonant"
                                            Case "1"
                                                ' Drops the type digit and the single character
                                                ' after it, so what remains is the left=right text
                                                ' of the rule.
                                                line = line.Remove(0, 2)
                                                ' Only the first two pieces of the split are used; a
                                                ' rule line with no '=' has no rules(1) and throws,
                                                ' which is rethrown as a plain Exception.
                                                rules = line.Split("=")
                                                rules(0) = rules(0).Trim
                                                rules(1) = rules(1).Trim
                                                Dim consonantRule As Rule
                                                consonantRule = New ConsonantRule(rules(0), rules(1))
                                                ' The count line for this type must appear earlier
                                                ' in the file and give at least as many slots as
                                                ' rules follow, or this store fails on a Nothing
                                                ' array or an index past the end.
                                                consonantRules(numC) = consonantRule
                                                numC += 1
#End Region
#Region "Subscript"
                                            Case "2"
                                                line = line.Remove(0, 2)
                                                rules = line.Split("=")
                                                rules(0) = rules(0).Trim
                                                rules(1) = rules(1).Trim
                                                Dim subscriptRule As Rule
                                                subscriptRule = New SubscriptRule(rules(0), rules(1))
                                                subscriptRules(numS) = subscriptRule
                                                numS += 1
#End Region
#Region "Vowel"
                                            Case "3"
                                                line = line.Remove(0, 2)
                                                rules = line.Split("=")
                                                rules(0) = rules(0).Trim
                                                rules(1) = rules(1).Trim
                                                Dim vowelRule As Rule
                                                vowelRule = New VowelRule(rules(0), rules(1))
                                                vowelRules(numV) = vowelRule
                                                numV += 1
#End Region
                                        End Select
#End Region
                                        ' Skips the count-line block below; in a Do...Loop Until,
                                        ' Continue Do still evaluates the Until test.
                                        Continue Do
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Count lines are split on a tab, and the second field is the number of rules
                    ' of that type.
                    If Not line = "" Then
                        If Not line.Substring(0, 1) = "#" Then
                            Select Case line.Substring(0, 1)
#Region "Assign Number Of Rules For Each Type"
                                Case "C"
                                    numOfRulesC = line.Split(ControlChars.Tab)
                                    ' The string field is converted to an integer implicitly; for
                                    ' a line "C<tab>5" the array becomes ReDim consonantRules(4),
                                    ' giving slots 0 to 4. A repeated count line throws away rules
                                    ' already stored.
                                    ReDim consonantRules(numOfRulesC(1) - 1)
                                Case "S"
                                    numOfRulesS = line.Split(ControlChars.Tab)
                                    ReDim subscriptRules(numOfRulesS(1) - 1)
                                Case "V"
                                    numOfRulesV = line.Split(ControlChars.Tab)
                                    ReDim vowelRules(numOfRulesV(1) - 1)
#End Region
                            End Select
                        End If
                    End If
                Loop Until line Is Nothing
                ' The reader is closed only on the normal path; when an exception is thrown above,
                ' it is left open.
                objReader.Close()
            Else
                Throw New Exception("NOT TALRITEC FILE : The file < " & fileName & "> might have been changed. Please check again!!!")
            End If
        Catch e As Exception
            ' Every failure, including the header rejection, reaches the caller as a plain
            ' Exception carrying only the original message.
            Throw New Exception(e.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Linear search that returns the position of the first consonant rule whose matchRule accepts
    ''' the buffers at index, or -1 when none does. Earlier rules in the file take priority.
    ''' </summary>
    Public Function getConsonantRulesNumber(ByVal khScripts() As KCCBuffer, ByVal index As Integer) As Integer
        Dim counter As Integer
        Try
            ' When no C count line was read, the array is Nothing and reading Length throws.
            For counter = 0 To consonantRules.Length - 1
                'cehck to see it matchs any rule
                If Me.consonantRules(counter).matchRule(khScripts, index) Then
                    Return counter
                End If
            Next
        Catch e As Exception
            Throw New Exception(e.Message)
        End Try
        ' Reached when no rule matched, including a zero-length array from a count of 0.
        Return -1
    End Function

    ''' <summary>
    ''' Same first-match search over the subscript rules, returning -1 when none matches.
    ''' </summary>
    Public Function getSubscriptRulesNumber(ByVal khScripts() As KCCBuffer, ByVal index As Integer) As Integer
        Dim counter As Integer
        Try
            For counter = 0 To subscriptRules.Length - 1
                'cehck to see it matchs any rule
                If Me.subscriptRules(counter).matchRule(khScripts, index) Then
                    Return counter
                End If
            Next
        Catch e As Exception
            Throw New Exception(e.Message)
        End Try
        Return -1
    End Function


    ''' <summary>
    ''' Same first-match search over the vowel rules, returning -1 when none matches.
    ''' </summary>
    Public Function getVowelRulesNumber(ByVal khScripts() As KCCBuffer, ByVal index As Integer) As Integer
        Dim counter As Integer
        Try
            For counter = 0 To vowelRules.Length - 1
                'cehck to see it matchs any rule
                If Me.vowelRules(counter).matchRule(khScripts, index) Then
                    Return counter
                End If
            Next
        Catch e As Exception
            Throw New Exception(e.Message)
        End Try
        Return -1
    End Function

    ''' <summary>
    ''' Builds the output text for one buffered group from the three rule numbers. crn, srn and vrn
    ''' are ByVal, so the filtering below only changes local copies, while index is ByRef and can be
    ''' advanced by fillVowelBuffer.
    ''' </summary>
    Public Function fillBuffer(ByRef kh As KCCBuffer, ByVal crn As Integer, ByVal srn As Integer, ByVal vrn As Integer, ByRef kccgen As KCCDetector, ByRef index As Integer) As String
        Dim bufferContent As String

        Try
            ' Must run before shiftSound: when it clears every alternate-sound rule number,
            ' shiftSound then returns False and the ordinary path is taken. Example: vrn marked
            ' alternate-sound with a consonant whose CoChar is 0 becomes -1, and with crn and srn
            ' at -1 the vowel is then copied as it stands.
            Call filterShiftSound(crn, srn, vrn, kh)
            ' Ordinary path: each part is produced by its own fill method and the results are
            ' joined in buffer order.
            If Not shiftSound(crn, srn, vrn) Then
                bufferContent += fillConsonantBuffer(kh, crn, index)
                bufferContent &= fillSubscriptBuffer(kh, srn, index)
                bufferContent &= fillVowelBuffer(kh, vrn, index)
                bufferContent += fillDelimiter(kh, index)


            Else

                ' Alternate-sound path: the consonant and subscript parts come together from
                ' fillmainblock, which can replace characters with their CoChar counterparts.
                bufferContent &= fillmainblock(kh, crn, srn, kccgen, index)

                bufferContent &= fillVowelBuffer(kh, vrn, index)
                ' fillDelimiter returns Nothing when there is no delimiter, and joining Nothing
                ' adds no text.
                bufferContent += fillDelimiter(kh, index)
            End If

            Return bufferContent
        Catch e As Exception
            Throw New Exception(e.Message)
        End Try

    End Function

    ''' <summary>
    ''' Clears alternate-sound rule numbers through ByRef when the consonant slot holds a Consonant
    ''' whose CoChar is 0. A rule is alternate-sound when row 0 of its mapping holds
    ''' RIGHT_ALTERNATESOUND in the CONSONANT column.
    ''' </summary>
    Public Sub filterShiftSound(ByRef crn As Integer, ByRef srn As Integer, _
                                ByRef vrn As Integer, ByVal kh As KCCBuffer)
        Try
            ' The three checks only decide whether any rule is alternate-sound; the first hit
            ' jumps to the label, so the order of the checks does not change the result.
            If vrn <> -1 Then
                If vowelRules(vrn).mapping(0, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_ALTERNATESOUND Then
                    GoTo SHIFT_SOUND
                End If
            End If
            If crn <> -1 Then
                If consonantRules(crn).mapping(0, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_ALTERNATESOUND Then
                    GoTo SHIFT_SOUND
                End If
            End If
            If srn <> -1 Then
                If subscriptRules(srn).mapping(0, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_ALTERNATESOUND Then
                    GoTo SHIFT_SOUND
                End If
            End If

            ' No alternate-sound rule is present, so the rule numbers are left as they were.
            Exit Sub
SHIFT_SOUND:
            ' TypeOf is False for Nothing and for other character types such as IndependentVowel,
            ' so in those cases no rule number is cleared.
            If TypeOf kh.kh(KCCBufferInfo.CONSONANT) Is Consonant Then
                ' Each rule is tested again on its own, so only the alternate-sound rule numbers
                ' become -1 and the others are kept.
                If DirectCast(kh.kh(KCCBufferInfo.CONSONANT), Consonant).CoChar = 0 Then
                    If vrn <> -1 Then
                        If vowelRules(vrn).mapping(0, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_ALTERNATESOUND Then
                            vrn = -1
                        End If
                    End If
                    If crn <> -1 Then
                        If consonantRules(crn).mapping(0, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_ALTERNATESOUND Then
                            crn = -1
                        End If
                    End If
                    If srn <> -1 Then
                        If subscriptRules(srn).mapping(0, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_ALTERNATESOUND Then
                            srn = -1
                        End If
                    End If
                End If
            End If
        Catch e As Exception
            Throw New Exception(e.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the code in the OTHERS slot, or Nothing when that slot is empty.
    ''' </summary>
    Private Function fillDelimiter(ByRef kh As KCCBuffer, ByRef index As Integer) As String
        Dim temp As String
        Try
            If Not kh.kh(KCCBufferInfo.OTHERS) Is Nothing Then
                temp = kh.kh(KCCBufferInfo.OTHERS).code
                Return temp
            End If
            Return Nothing
        Catch e As Exception
            Throw New Exception(e.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds the consonant and subscript text for the alternate-sound path. When the consonant and
    ''' both subscripts are present, subscript 1 is looked up through the recognizer and replaced by
    ''' its CoChar when that is not 0. The recognizer must return a Consonant for each code cast
    ''' here, or DirectCast throws.
    ''' </summary>
    Private Function fillmainblock(ByRef kh As KCCBuffer, ByVal crn As Integer, ByVal srn As Integer, ByRef kccgen As KCCDetector, _
                                   ByRef index As Integer)
        'Next thing to do is to fill the subscript
        Dim temp As String
        Try
            'At the moment ther should be no change in size of the consonant buffer
            'and the s2 buffer

            If Not kh.kh(KCCBufferInfo.CONSONANT) Is Nothing AndAlso Not kh.kh(KCCBufferInfo.SUB_SCRIPT1) Is Nothing AndAlso Not kh.kh(KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then
                ' This call also appends the robat when one is present.
                temp += fillConsonantBuffer(kh, crn, index)


                ' With no subscript rule, subscript 1 is converted when it has a counterpart and
                ' subscript 2 is copied as it stands.
                If srn = -1 Then
                    ' Example: if the recognizer gives a Consonant with CoChar 0 for the subscript
                    ' 1 code, the raw code is written instead.
                    If (DirectCast(kccgen.chrRecognizer.getCharacter(kh.kh(KCCBufferInfo.SUB_SCRIPT1).code), Consonant).CoChar) <> 0 Then
                        temp &= DirectCast(kccgen.chrRecognizer.getCharacter(kh.kh(KCCBufferInfo.SUB_SCRIPT1).code), Consonant).CoChar
                    Else
                        temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT1).code
                    End If


                    ' Subscript 2 is never converted through the recognizer in this branch.
                    temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT2).code
                Else
                    ' The SUBSCRIPT column of mapping row 0 selects how the rule treats the two
                    ' subscripts.
                    Select Case subscriptRules(srn).mapping(0, RuleConsInfo.SUBSCRIPT)

                        Case RuleConsInfo.RIGHT_SAME
#Region "Right Same"
                            If (DirectCast(kccgen.chrRecognizer.getCharacter(kh.kh(KCCBufferInfo.SUB_SCRIPT1).code), Consonant).CoChar) <> 0 Then
                                temp &= DirectCast(kccgen.chrRecognizer.getCharacter(kh.kh(KCCBufferInfo.SUB_SCRIPT1).code), Consonant).CoChar
                            Else
                                temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT1).code
                            End If
                            temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT2).code
#End Region
                        ' Any subscript equal to the rule's left-side subscript is dropped;
                        ' subscript 1 is converted when kept, and subscript 2 is copied.
                        Case RuleConsInfo.RIGHT_NOT_EXIST
#Region "SubScript1  Right : NOT_EXIST "
                            If Not kh.kh(KCCBufferInfo.SUB_SCRIPT1) Is Nothing Then
                                If kh.kh(KCCBufferInfo.SUB_SCRIPT1).code <> subscriptRules(srn).rule(0, RuleConsInfo.SUBSCRIPT) Then
                                    If (DirectCast(kccgen.chrRecognizer.getCharacter(kh.kh(KCCBufferInfo.SUB_SCRIPT1).code), Consonant).CoChar) <> 0 Then
                                        temp &= DirectCast(kccgen.chrRecognizer.getCharacter(kh.kh(KCCBufferInfo.SUB_SCRIPT1).code), Consonant).CoChar
                                    Else
                                        temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT1).code
                                    End If

                                End If
                            End If
                            If Not kh.kh(KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then
                                If kh.kh(KCCBufferInfo.SUB_SCRIPT2).code <> subscriptRules(srn).rule(0, RuleConsInfo.SUBSCRIPT) Then
                                    temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT2).code
                                End If
                            End If

                            'Ending the condition for SubScript1 Right : NOT_EXIST 
#End Region
                        ' Any other mapping value is replacement text. Subscript 1 equal to the
                        ' rule's left side is replaced by the CoChar of the mapped character when
                        ' that is not 0, and otherwise keeps its raw code. Subscript 2 equal to
                        ' the left side is replaced by the mapping text itself.
                        Case Else
#Region "Right Symbol"
                            'Condition for left code 
                            If kh.kh(KCCBufferInfo.SUB_SCRIPT1).code = subscriptRules(srn).rule(0, RuleConsInfo.SUBSCRIPT) Then
                                'check here for the non consonant type
                                If (DirectCast(kccgen.chrRecognizer.getCharacter(subscriptRules(srn).mapping(0, RuleConsInfo.SUBSCRIPT)), Consonant).CoChar) <> 0 Then
                                    temp &= DirectCast(kccgen.chrRecognizer.getCharacter(subscriptRules(srn).mapping(0, RuleConsInfo.SUBSCRIPT)), Consonant).CoChar
                                Else
                                    temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT1).code
                                End If


                            Else

                                If (DirectCast(kccgen.chrRecognizer.getCharacter(kh.kh(KCCBufferInfo.SUB_SCRIPT1).code), Consonant).CoChar) <> 0 Then
                                    temp &= DirectCast(kccgen.chrRecognizer.getCharacter(kh.kh(KCCBufferInfo.SUB_SCRIPT1).code), Consonant).CoChar
                                Else
                                    temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT1).code
                                End If
                            End If


                            'Condition for right matching
                            If kh.kh(KCCBufferInfo.SUB_SCRIPT2).code = subscriptRules(srn).rule(0, RuleConsInfo.SUBSCRIPT) Then
                                'check here for the non consonant type
                                temp += subscriptRules(srn).mapping(0, RuleConsInfo.SUBSCRIPT)
                            Else
                                temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT2).code
                            End If

#End Region
                    End Select


                End If

                'Need to fill the modifier if it is there; in the other branch fillSubscriptBuffer
                'fills it
                If Not kh.kh(KCCBufferInfo.CONSONANT_SHIFTER) Is Nothing Then temp &= kh.kh(KCCBufferInfo.CONSONANT_SHIFTER).code
            Else
                ' When a subscript slot is empty, only the consonant is converted to its CoChar
                ' when that is not 0. crn is not consulted and no robat is added here.
                If Not (kh.kh(KCCBufferInfo.CONSONANT)) Is Nothing Then
                    If (DirectCast(kh.kh(KCCBufferInfo.CONSONANT), Consonant).CoChar <> 0) Then
                        temp &= DirectCast(kh.kh(KCCBufferInfo.CONSONANT), Consonant).CoChar
                    Else
                        temp &= kh.kh(KCCBufferInfo.CONSONANT).code
                    End If
                End If

                ' fillSubscriptBuffer appends the consonant shifter and ZWJ itself, so they are
                ' not added again in this branch.
                temp &= fillSubscriptBuffer(kh, srn, index)
            End If

            ' The result can be Nothing when every slot read here is empty.
            Return temp
        Catch e As Exception
            Throw New Exception(e.Message)
        End Try

    End Function


    ''' <summary>
    ''' True when any rule number other than -1 refers to a rule whose mapping row 0 has
    ''' RIGHT_ALTERNATESOUND in the CONSONANT column. It only reads the rules and changes nothing.
    ''' </summary>
    Private Function shiftSound(ByVal crn As Integer, ByVal srn As Integer, ByVal vrn As Integer) As Boolean
        Try
            If vrn <> -1 Then
                If vowelRules(vrn).mapping(0, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_ALTERNATESOUND Then
                    GoTo SHIFT_SOUND
                End If
            End If
            If crn <> -1 Then
                If consonantRules(crn).mapping(0, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_ALTERNATESOUND Then
                    GoTo SHIFT_SOUND
                End If
            End If
            If srn <> -1 Then
                If subscriptRules(srn).mapping(0, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_ALTERNATESOUND Then
                    GoTo SHIFT_SOUND
                End If
            End If

            ' Reached only when none of the three given rules is alternate-sound.
            Return False

SHIFT_SOUND:

            Return True
        Catch e As Exception
            Throw New Exception(e.Message)
        End Try
    End Function

    ''' <summary>
    ''' Produces the consonant text. With no rule the slot is copied, and with a rule the mapping
    ''' row decides. The robat code is always added last.
    ''' </summary>
    Private Function fillConsonantBuffer(ByRef kh As KCCBuffer, ByVal ruleNumber As Integer, ByRef index As Integer) As String
        Dim temp As String
        Dim i As Integer
        Try
            ' -1 means no consonant rule matched, so the buffer content is used as it stands.
            If ruleNumber = -1 Then
                'Copy directly from the content of the consonant buffer
                If Not kh.kh(KCCBufferInfo.CONSONANT) Is Nothing Then
                    ' An independent vowel is written as its SimSound value instead of its code.
                    If TypeOf kh.kh(KCCBufferInfo.CONSONANT) Is IndependentVowel Then
                        temp += DirectCast(kh.kh(KCCBufferInfo.CONSONANT), IndependentVowel).SimSound
                    Else
                        temp &= kh.kh(KCCBufferInfo.CONSONANT).code
                    End If

                End If

            Else

                'Check for is it's base character or combining character
                If consonantRules(ruleNumber).mapping.GetLength(0) = 1 Then
                    ' A one-row mapping uses row 0; a mapping with two or more rows uses row 1 for
                    ' the consonant output.
                    i = 0
                Else
                    i = 1
                End If

                'Check it's property of CONSONANT
                Select Case consonantRules(ruleNumber).mapping(i, RuleConsInfo.CONSONANT)
                    ' RIGHT_NOT_EXIST leaves the consonant out of the output.
                    Case RuleConsInfo.RIGHT_NOT_EXIST
                        'Do nothing
                    Case RuleConsInfo.RIGHT_SAME
                        If Not kh.kh(KCCBufferInfo.CONSONANT) Is Nothing Then
                            If TypeOf kh.kh(KCCBufferInfo.CONSONANT) Is IndependentVowel Then
                                temp += DirectCast(kh.kh(KCCBufferInfo.CONSONANT), IndependentVowel).SimSound
                            Else
                                temp &= kh.kh(KCCBufferInfo.CONSONANT).code
                            End If
                        End If

                    Case Else
                        ' Any other value is literal replacement text, and an empty value adds
                        ' nothing.
                        If consonantRules(ruleNumber).mapping(i, RuleConsInfo.CONSONANT) <> "" Then temp += consonantRules(ruleNumber).mapping(i, RuleConsInfo.CONSONANT)
                End Select

            End If

            ' The robat follows the consonant whether or not a rule applied, and whether or not
            ' the consonant was dropped.
            If Not kh.kh(KCCBufferInfo.ROBAT) Is Nothing Then temp &= kh.kh(KCCBufferInfo.ROBAT).code

            Return temp
        Catch e As Exception
            Throw New Exception(e.Message)
        End Try
    End Function

    ''' <summary>
    ''' Produces the subscript text from the two subscript slots and mapping row 0 of the rule, then
    ''' appends the consonant shifter and ZWJ when present.
    ''' </summary>
    Private Function fillSubscriptBuffer(ByRef kh As KCCBuffer, ByVal ruleNumber As Integer, ByRef index As Integer)
        Dim temp As String
        Try
            ' -1 copies both subscripts as they stand, in slot order.
            If ruleNumber = -1 Then
                'If the rule is not found then
                'Copy directly from the content of the subscript buffers
                'Copy subscript1
                If Not kh.kh(KCCBufferInfo.SUB_SCRIPT1) Is Nothing Then
                    temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT1).code
                End If

                'copy subscript2
                If Not kh.kh(KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then
                    temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT2).code
                End If

            Else
                'If the rule is found then
                Select Case subscriptRules(ruleNumber).mapping(0, RuleConsInfo.SUBSCRIPT)
                    'Even the subscript 1 can be check by the sampe
                    Case RuleConsInfo.RIGHT_SAME
                        'then just copy whatever thing from the the stream to the buffer
                        If Not kh.kh(KCCBufferInfo.SUB_SCRIPT1) Is Nothing Then
                            temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT1).code
                        End If
                        If Not kh.kh(KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then
                            temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT2).code
                        End If
                    ' Each subscript equal to the rule's left-side subscript code is left out; the
                    ' others are copied.
                    Case RuleConsInfo.RIGHT_NOT_EXIST
                        'If it doesn't exist then do not put in the ouput buffer
                        'if it exist and not equal to rule
                        If Not kh.kh(KCCBufferInfo.SUB_SCRIPT1) Is Nothing Then
                            If kh.kh(KCCBufferInfo.SUB_SCRIPT1).code <> subscriptRules(ruleNumber).rule(0, RuleConsInfo.SUBSCRIPT) Then
                                'it's not equal to the rule then put it in the inputbuffer
                                temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT1).code
                            End If
                        End If
                        If Not kh.kh(KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then
                            If kh.kh(KCCBufferInfo.SUB_SCRIPT2).code <> subscriptRules(ruleNumber).rule(0, RuleConsInfo.SUBSCRIPT) Then
                                'it's not equal to the rule then put it in the inputbuffer
                                temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT2).code
                            End If
                        End If

                    ' Any other mapping value replaces each subscript equal to the rule's left
                    ' side, so when both match, the mapping text appears twice.
                    Case Else
                        'Check if it is the same then change the value 
                        If Not kh.kh(KCCBufferInfo.SUB_SCRIPT1) Is Nothing Then
                            If kh.kh(KCCBufferInfo.SUB_SCRIPT1).code = subscriptRules(ruleNumber).rule(0, RuleConsInfo.SUBSCRIPT) Then
                                temp += subscriptRules(ruleNumber).mapping(0, RuleConsInfo.SUBSCRIPT)
                            Else
                                'if it is not equal to the subscript left value then it 100% mean null
                                'then put in the just value of the subscript1 
                                temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT1).code
                            End If
                        End If

                        'Check wheteher it's equal to the left sample rule if yes then
                        If Not kh.kh(KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then
                            If kh.kh(KCCBufferInfo.SUB_SCRIPT2).code = subscriptRules(ruleNumber).rule(0, RuleConsInfo.SUBSCRIPT) Then
                                temp += subscriptRules(ruleNumber).mapping(0, RuleConsInfo.SUBSCRIPT)
                            Else
                                temp &= kh.kh(KCCBufferInfo.SUB_SCRIPT2).code

                            End If
                        End If
                End Select
            End If

            'Fill the shifter if it pers exist
            If Not kh.kh(KCCBufferInfo.CONSONANT_SHIFTER) Is Nothing Then temp &= kh.kh(KCCBufferInfo.CONSONANT_SHIFTER).code

            'Check whether Zero with joint is presnet in the sample text
            If Not kh.kh(KCCBufferInfo.ZWJ) Is Nothing Then temp &= kh.kh(KCCBufferInfo.ZWJ).code

            Return temp
        Catch e As Exception
            Throw New Exception(e.Message)
        End Try
    End Function

    ''' <summary>
    ''' Produces the vowel text, the sign text and any other-subscript text. Signs marked Omittable
    ''' are written only when a rule replaces them. It can advance the caller's index.
    ''' </summary>
    Private Function fillVowelBuffer(ByRef kh As KCCBuffer, ByVal ruleNumber As Integer, ByRef index As Integer)
        Dim temp As String
        Try

            If ruleNumber = -1 Then
                'If the rule is not found then 
                'Copy from the buffers directly
                'Copy Vowel
                If Not kh.kh(KCCBufferInfo.VOWEL) Is Nothing Then
                    temp &= kh.kh(KCCBufferInfo.VOWEL).code
                End If


                ' Omittable signs are left out even when no rule matched.
                If Not kh.kh(KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing Then
                    If Not DirectCast(kh.kh(KCCBufferInfo.VARIOUS_SIGN_1), VariousSign).Omittable Then
                        temp &= kh.kh(KCCBufferInfo.VARIOUS_SIGN_1).code
                    End If
                End If

                If Not kh.kh(KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing Then
                    If Not DirectCast(kh.kh(KCCBufferInfo.VARIOUS_SIGN_2), VariousSign).Omittable Then
                        temp &= kh.kh(KCCBufferInfo.VARIOUS_SIGN_2).code
                    End If
                End If


            Else

                'If the rule is found then
                Select Case vowelRules(ruleNumber).mapping(0, RuleConsInfo.VOWEL)
                    ' The VOWEL column of row 0 picks copy, drop (RIGHT_NOT_EXIST, an empty Case)
                    ' or literal replacement text.
                    Case RuleConsInfo.RIGHT_SAME
                        If Not kh.kh(KCCBufferInfo.VOWEL) Is Nothing Then
                            temp &= kh.kh(KCCBufferInfo.VOWEL).code
                        End If
                    Case RuleConsInfo.RIGHT_NOT_EXIST
                    Case Else
                        If vowelRules(ruleNumber).mapping(0, RuleConsInfo.VOWEL) <> "" Then
                            temp += vowelRules(ruleNumber).mapping(0, RuleConsInfo.VOWEL)
                        End If

                End Select

                'If there is a mapping to the ruls files then increase the index for the subscript buffer
                If vowelRules(ruleNumber).mapping.GetLength(0) > 1 Then
                    ' A second mapping row whose CONSONANT, SUBSCRIPT, CONSONANT_SHIFTER, VOWEL
                    ' and VARIOUS_SIGN columns are all RIGHT_NOT_EXIST advances index by one;
                    ' because index is ByRef through fillBuffer, the caller sees the change.
                    If vowelRules(ruleNumber).mapping(1, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_NOT_EXIST Then
                        If vowelRules(ruleNumber).mapping(1, RuleConsInfo.SUBSCRIPT) = RuleConsInfo.RIGHT_NOT_EXIST Then
                            If vowelRules(ruleNumber).mapping(1, RuleConsInfo.CONSONANT_SHIFTER) = RuleConsInfo.RIGHT_NOT_EXIST Then
                                If vowelRules(ruleNumber).mapping(1, RuleConsInfo.VOWEL) = RuleConsInfo.RIGHT_NOT_EXIST Then
                                    If vowelRules(ruleNumber).mapping(1, RuleConsInfo.VARIOUS_SIGN) = RuleConsInfo.RIGHT_NOT_EXIST Then
                                        index += 1
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If


                'Check any various sign matchs the left side rule
                Select Case vowelRules(ruleNumber).mapping(0, RuleConsInfo.VARIOUS_SIGN)
                    ' RIGHT_SAME copies both sign slots, each only when not Omittable.
                    Case RuleConsInfo.RIGHT_SAME
                        If Not kh.kh(KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing Then
                            If Not DirectCast(kh.kh(KCCBufferInfo.VARIOUS_SIGN_1), VariousSign).Omittable Then
                                temp &= kh.kh(KCCBufferInfo.VARIOUS_SIGN_1).code
                            End If
                        End If
                        If Not kh.kh(KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing Then
                            If Not DirectCast(kh.kh(KCCBufferInfo.VARIOUS_SIGN_2), VariousSign).Omittable Then
                                temp &= kh.kh(KCCBufferInfo.VARIOUS_SIGN_2).code
                            End If
                        End If
                    ' RIGHT_NOT_EXIST drops a sign equal to the rule's left-side sign and copies
                    ' the other signs that are not Omittable.
                    Case RuleConsInfo.RIGHT_NOT_EXIST
                        'If the right info is not exist then put it in the stream cos there is no change
                        If Not kh.kh(KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing Then
                            If Not DirectCast(kh.kh(KCCBufferInfo.VARIOUS_SIGN_1), VariousSign).Omittable Then
                                If kh.kh(KCCBufferInfo.VARIOUS_SIGN_1).code <> vowelRules(ruleNumber).rule(0, RuleConsInfo.VARIOUS_SIGN) Then
                                    temp &= kh.kh(KCCBufferInfo.VARIOUS_SIGN_1).code
                                End If
                            End If
                        End If
                        If Not kh.kh(KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing Then
                            If Not DirectCast(kh.kh(KCCBufferInfo.VARIOUS_SIGN_2), VariousSign).Omittable Then
                                If kh.kh(KCCBufferInfo.VARIOUS_SIGN_2).code <> vowelRules(ruleNumber).rule(0, RuleConsInfo.VARIOUS_SIGN) Then
                                    temp &= kh.kh(KCCBufferInfo.VARIOUS_SIGN_2).code
                                End If

                            End If

                        End If
                    ' A sign equal to the rule's left side is replaced by the mapping text even
                    ' when it is Omittable, because equality is tested before the Omittable flag.
                    Case Else
                        'If the right info has a normal consonant infomation then
                        'change the consonant in the input stream to show the relevant info
                        'Check whether the left sample code is equal to the curren input character
                        If Not kh.kh(KCCBufferInfo.VARIOUS_SIGN_1) Is Nothing Then
                            If kh.kh(KCCBufferInfo.VARIOUS_SIGN_1).code = vowelRules(ruleNumber).rule(0, RuleConsInfo.VARIOUS_SIGN) Then
                                'if it all the same just put the mapping to the output
                                temp += vowelRules(ruleNumber).mapping(0, RuleConsInfo.VARIOUS_SIGN)
                            Else
                                If Not DirectCast(kh.kh(KCCBufferInfo.VARIOUS_SIGN_1), VariousSign).Omittable Then
                                    temp &= kh.kh(KCCBufferInfo.VARIOUS_SIGN_1).code
                                End If

                            End If
                        End If

                        If Not kh.kh(KCCBufferInfo.VARIOUS_SIGN_2) Is Nothing Then
                            If kh.kh(KCCBufferInfo.VARIOUS_SIGN_2).code = vowelRules(ruleNumber).rule(0, RuleConsInfo.VARIOUS_SIGN) Then
                                'if it all the same just put the mapping to the output
                                temp += vowelRules(ruleNumber).mapping(0, RuleConsInfo.VARIOUS_SIGN)
                            Else
                                If Not DirectCast(kh.kh(KCCBufferInfo.VARIOUS_SIGN_2), VariousSign).Omittable Then
                                    temp &= kh.kh(KCCBufferInfo.VARIOUS_SIGN_2).code
                                End If

                            End If
                        End If

                End Select

            End If


            ' The other subscript is appended on every path, after the vowel and signs.
            If Not kh.kh(KCCBufferInfo.OTHER_SUBSCRIPT) Is Nothing Then
                temp &= kh.kh(KCCBufferInfo.OTHER_SUBSCRIPT).code
            End If

            Return temp
        Catch e As Exception
            Throw New Exception(e.Message)
        End Try
    End Function

    ''' <summary>
    ''' Clears alternate-sound rule numbers in the caller's variables through ByRef when the
    ''' character that would be shifted has CoChar 0. Which character is tested depends on how many
    ''' slots are filled.
    ''' </summary>
    Public Sub reallyMatch(ByRef kccgen As KCCDetector, ByVal kh As KCCBuffer, _
                         ByRef crn As Integer, ByRef srn As Integer, ByRef vrn As Integer)
        Try
            ' Nothing changes unless at least one of the given rules is alternate-sound.
            If shiftSound(crn, srn, vrn) Then
                ' With the consonant and both subscripts present, subscript 1 is the character
                ' tested, using its recognized Consonant.
                If Not kh.kh(KCCBufferInfo.CONSONANT) Is Nothing AndAlso Not kh.kh(KCCBufferInfo.SUB_SCRIPT1) Is Nothing AndAlso Not kh.kh(KCCBufferInfo.SUB_SCRIPT2) Is Nothing Then
                    ' Only a CoChar of 0 leads to clearing; a counterpart that is not 0 keeps the
                    ' rule numbers so that fillmainblock can use it.
                    If DirectCast(kccgen.chrRecognizer.getCharacter(kh.kh(KCCBufferInfo.SUB_SCRIPT1).code), Consonant).CoChar = 0 Then
                        'Filter Stuff
                        If vrn <> -1 Then
                            If vowelRules(vrn).mapping(0, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_ALTERNATESOUND Then
                                vrn = -1
                            End If
                        End If
                        If crn <> -1 Then
                            If consonantRules(crn).mapping(0, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_ALTERNATESOUND Then
                                crn = -1
                            End If

                        End If
                        If srn <> -1 Then
                            If subscriptRules(srn).mapping(0, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_ALTERNATESOUND Then
                                srn = -1
                            End If
                        End If


                    End If
                Else
                    ' Otherwise the consonant slot is tested; it must hold a Consonant here, since
                    ' DirectCast throws for other types such as IndependentVowel.
                    If Not kh.kh(KCCBufferInfo.CONSONANT) Is Nothing Then
                        ' Each alternate-sound rule number is then set to -1, and the
                        ' non-alternate rule numbers are left as they were.
                        If DirectCast(kh.kh(KCCBufferInfo.CONSONANT), Consonant).CoChar = 0 Then
                            'Filter Stuff
                            If vrn <> -1 Then
                                If vowelRules(vrn).mapping(0, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_ALTERNATESOUND Then
                                    vrn = -1
                                End If
                            End If
                            If crn <> -1 Then
                                If consonantRules(crn).mapping(0, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_ALTERNATESOUND Then
                                    crn = -1
                                End If

                            End If
                            If srn <> -1 Then
                                If subscriptRules(srn).mapping(0, RuleConsInfo.CONSONANT) = RuleConsInfo.RIGHT_ALTERNATESOUND Then
                                    srn = -1
                                End If
                            End If


                        End If
                    End If
                End If
            End If
        Catch e As Exception
            Throw New Exception(e.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Scans the whole file for a line whose trimmed text equals one fixed author comment line; it
    ''' may appear anywhere, not only first. That line begins with '#', so the rule parser skips it
    ''' later.
    ''' </summary>
    Public Function checkHeader(ByVal fileName As String) As Boolean
        Dim line As String = ""
        Try
            Dim objReader As StreamReader
            objReader = File.OpenText(fileName)
            Do
                line = objReader.ReadLine
                ' Comparing with Nothing treats Nothing as "", so this test is False both at end
                ' of file and for empty lines.
                If line <> Nothing Then
                    If Not line = "" Then
                        If line.Trim = "# Author : PAN Localization Cambodia" Then
                            Exit Do
                        End If
                    End If
                End If
            Loop While Not line Is Nothing
            objReader.Close()
            ' After the loop, line holds either the matching header or Nothing, so the comparison
            ' is repeated to tell the two apart.
            If line <> Nothing Then
                If Not line = "" Then
                    If line.Trim = "# Author : PAN Localization Cambodia" Then
                        Return True
                    End If
                End If
            End If
            ' Reached when the file ended without the header line.
            Return False
        Catch e As Exception
            Throw New Exception(e.Message)
        End Try
    End Function

End Class
