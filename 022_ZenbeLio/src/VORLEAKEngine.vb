''' <summary>
''' Turns an input string into a Collection of KhmerScript objects, one per character or recognized
''' group of characters. toCSS walks the string with an index that each helper advances by
''' reference, so every branch must move it forward by the number of characters it consumed. The
''' Engine first maps each character to a code and a category. Codes above
''' SpecialScriptSet.LOW_BOUND expand into several script objects, and independent-script characters
''' get a check for a leading YUUKALEAPINTU. The rest pass through catchSpecialCases, which may
''' merge the character with the ones after it into a different code, and getKhmerScript then picks
''' the subclass from the category.
''' </summary>
Public Class VORLEAKEngine
    ''' <summary>
    ''' Supplies the character-to-code mapping that every method here uses; only the constructor
    ''' sets it.
    ''' </summary>
    Private eng As Engine
    '1. Take smilar type and toss them in one class KhmerScript
    '2. Connect them all together by a literal string. They also become string too.
    '3. Take them apart to the extent that they have no further connection
    '4. Feed each shard in the sythesising machine( which can translate letter to letter )

    Public Sub New(ByVal filename As String)
        ' Here and in every method below, a failure is rethrown as a plain Exception that carries
        ' only the original message.
        Try
            eng = New Engine(filename)
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Sub

    ' --------------------------------------------------------------------------
    'INPUT : vorleak string
    'OUTPUT : csskhmer string, or css text
    ' --------------------------------------------------------------------------
    Public Function toCSS(ByVal str As String) As Collection
        ' Filled in input order; an empty string gives an empty collection.
        Dim khmerArray As New Collection
        Dim i As Long = 0

        Try
            ' Every path through the loop body advances i by at least one, either directly or
            ' through a helper's ByRef index, and this is what ends the loop.
            While (i < str.Length)
                Dim ucode As UnicodeWithType = eng.getUnicode(str.Chars(i))
                ' Special codes bypass the category switch. writeSpecialScript may itself step i
                ' past a following shifter, so the i += 1 below counts only the special character
                ' itself.
                If ucode.code > SpecialScriptSet.LOW_BOUND Then
                    writeSpecialScript(ucode, str, i, khmerArray)
                    i += 1
                ElseIf ucode.type = KhmerScriptSet.INDEPENDENT_SCRIPT Then
                    'Khmer Independence is unique among languages in the world,
                    'we have to deal with them as special cases

                    catchIndependentScriptCase(ucode, khmerArray, str, i)
                Else
                    ' catchSpecialCases may swap the code for a merged one and moves i past every
                    ' character it used. For example, PO followed by a south-subscript THO becomes
                    ' one QAI code and i moves by 2.
                    Dim catchedKCode As UnicodeWithType = catchSpecialCases(ucode, str, i)
                    Dim kScript As KhmerScript = getKhmerScript(catchedKCode)
                    ' getKhmerScript returns Nothing for a category it does not know, and that
                    ' Nothing is added as it is.
                    khmerArray.Add(kScript)
                End If
            End While
            Return khmerArray
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function

    ''' <summary>
    ''' Expands one special code into the script objects it stands for. i is passed by reference
    ''' only so that the BA cases can swallow one following shifter.
    ''' </summary>
    Private Sub writeSpecialScript(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long, ByRef khmerArray As Collection)
        Try
            Select Case khmerUni.code
                Case SpecialScriptSet.SRAK_I_TOANDAKHIAT
                    khmerArray.Add(New NorthVowel(DependentVowelSignSet.SRAK_I))
                    khmerArray.Add(New VariousSign(VariousSignSet.TOANDAKHIAT))
                Case SpecialScriptSet.BA_AA
                    khmerArray.Add(New ConsonantMuusikatoan(ConsonantSet.BA))
                    ' Looks ahead only when a next character exists. For example, with BA_AA at i
                    ' = 3 and MUUSIKATOAN at 4, a ConsonantShifter is added and i becomes 4, after
                    ' which toCSS moves on to 5.
                    If i + 1 <= str.Length - 1 Then
                        Dim nextKhmerUni As UnicodeWithType = eng.getUnicode(str.Chars(i + 1))
                        ' Only MUUSIKATOAN or TRIISAP is taken; any other following character is
                        ' left for the next pass of the loop.
                        If nextKhmerUni.code = ConsonantShifterSet.MUUSIKATOAN OrElse nextKhmerUni.code = ConsonantShifterSet.TRIISAP Then
                            khmerArray.Add(New ConsonantShifter(nextKhmerUni.code))
                            i = i + 1
                        End If
                    End If

                    ' The vowel is added after the optional shifter, so the order is consonant,
                    ' shifter, vowel.
                    khmerArray.Add(New EastVowel(DependentVowelSignSet.SRAK_AA))
                ' Same lookahead as BA_AA; only the trailing vowel differs.
                Case SpecialScriptSet.BA_AU
                    khmerArray.Add(New ConsonantMuusikatoan(ConsonantSet.BA))
                    If i + 1 <= str.Length - 1 Then
                        Dim nextKhmerUni As UnicodeWithType = eng.getUnicode(str.Chars(i + 1))
                        If nextKhmerUni.code = ConsonantShifterSet.MUUSIKATOAN OrElse nextKhmerUni.code = ConsonantShifterSet.TRIISAP Then
                            khmerArray.Add(New ConsonantShifter(nextKhmerUni.code))
                            i = i + 1
                        End If
                    End If

                    khmerArray.Add(New EastVowel(DependentVowelSignSet.SRAK_AU))
                ' Any other special code becomes a single SpecialScript, which writes text only
                ' for the codes its render lists.
                Case Else
                    khmerArray.Add(New SpecialScript(khmerUni.code))
            End Select
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Handles independent-script characters. Only YUUKALEAPINTU gets extra treatment; every other
    ''' code takes the same path as an ordinary character.
    ''' </summary>
    Private Sub catchIndependentScriptCase(ByVal khmerUni As UnicodeWithType, ByRef khmerArray As Collection, ByVal str As String, ByRef i As Long)
        Dim kScript As KhmerScript
        Try
            ' YUUKALEAPINTU at the start of the string, or right after a space or tab, is replaced
            ' by CAMNU_PII_KUUK; after anything else it is kept.
            If khmerUni.code = VariousSignSet.YUUKALEAPINTU Then
                If (i - 1) >= 0 Then
                    Dim leftPrevUni As UnicodeWithType = eng.getUnicode(str.Chars(i - 1))
                    ' The previous character counts as a gap when its mapped code is 32 or when it
                    ' is literally a space or a tab.
                    If leftPrevUni.code = 32 OrElse str.Chars(i - 1) = " " OrElse str.Chars(i - 1) = vbTab Then
                        khmerArray.Add(New VariousSign(VariousSignSet.CAMNU_PII_KUUK))
                        ' The replacement consumes exactly the one YUUKALEAPINTU character.
                        i += 1
                    Else
                        Dim catchedKCode As UnicodeWithType = catchSpecialCases(khmerUni, str, i)
                        kScript = getKhmerScript(catchedKCode)
                        khmerArray.Add(kScript)
                    End If
                ElseIf i = 0 Then
                    khmerArray.Add(New VariousSign(VariousSignSet.CAMNU_PII_KUUK))
                    i += 1
                Else
                    Dim catchedKCode As UnicodeWithType = catchSpecialCases(khmerUni, str, i)
                    kScript = getKhmerScript(catchedKCode)
                    khmerArray.Add(kScript)
                End If
            Else
                Dim catchedKCode As UnicodeWithType = catchSpecialCases(khmerUni, str, i)
                kScript = getKhmerScript(catchedKCode)
                khmerArray.Add(kScript)
            End If
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Sub

    ' --------------------------------------------------------------------------
    'INPUT : unicode of a character
    'OUTPUT : a unicodeWithType. Either a normal unicode or a different unicode
    'work for PO,BA...
    ' --------------------------------------------------------------------------
    Private Function catchSpecialCases(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Try
            ' Only QU, BA and PO can start a merged sequence, and each helper decides how many
            ' characters to consume. Any other code consumes just itself.
            Select Case khmerUni.code
                Case IndependentVowelSet.QU
                    Return catchSpecialCaseWithQU(khmerUni, str, i)
                Case ConsonantSet.BA
                    Return catchSpecialCaseWithBA(khmerUni, str, i)
                Case ConsonantSet.PO
                    Return catchSpecialCaseWithPO(khmerUni, str, i)
                Case Else
                    i += 1
                    Return khmerUni
            End Select
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function

    ''' <summary>
    ''' Maps the category byte to the matching KhmerScript subclass, carrying the code over
    ''' unchanged; each class's render then places it.
    ''' </summary>
    Private Function getKhmerScript(ByVal kCode As UnicodeWithType) As KhmerScript
        Try
            Select Case kCode.type
                Case KhmerScriptSet.CONSONANT
                    Return (New Consonant(kCode.code))
                Case KhmerScriptSet.SPECIAL_SCRIPT
                    Return (New SpecialScript(kCode.code))
                Case KhmerScriptSet.INDEPENDENT_SCRIPT
                    Return (New IndependentScript(kCode.code))
                Case KhmerScriptSet.CONSONANT_SHIFTER
                    Return (New ConsonantShifter(kCode.code))
                Case KhmerScriptSet.WEST_SUBSCRIPT
                    Return (New WestSubScript(kCode.code))
                Case KhmerScriptSet.EAST_SUBSCRIPT
                    Return (New EastSubscript(kCode.code))
                Case KhmerScriptSet.SOUTH_SUBSCRIPT
                    Return (New SouthSubscript(kCode.code))
                Case KhmerScriptSet.WEST_VOWEL
                    Return (New WestVowel(kCode.code))
                Case KhmerScriptSet.EAST_VOWEL
                    Return (New EastVowel(kCode.code))
                Case KhmerScriptSet.SOUTH_VOWEL
                    Return (New SouthVowel(kCode.code))
                Case KhmerScriptSet.NORTH_VOWEL
                    Return (New NorthVowel(kCode.code))
                Case KhmerScriptSet.VARIOUS_SIGN
                    Return (New VariousSign(kCode.code))
                Case KhmerScriptSet.CONSONANT_TRIISAP
                    Return (New ConsonantTriisap(kCode.code))
                Case KhmerScriptSet.CONSONANT_MUUSIKATOAN
                    Return (New ConsonantMuusikatoan(kCode.code))
                ' An unknown category yields Nothing rather than an exception.
                Case Else
                    Return Nothing
            End Select
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function


    ' --------------------------------------------------------------------------
    'special case with PO: PO + THO => QUOI
    ' --------------------------------------------------------------------------
    Private Function catchSpecialCaseWithPO(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Try
            ' Lookahead needs a following character; when PO is the last one, it is returned alone
            ' and i advances by one.
            If i < (str.Length - 1) Then
                Dim nextKhmerUni As UnicodeWithType = eng.getUnicode(str.Chars(i + 1))
                ' The type is checked as well as the code, so only a south-subscript THO or NYO
                ' merges with PO. THO becomes QAI and NYO becomes LY, and both consume two
                ' characters.
                If nextKhmerUni.code = ConsonantSet.THO AndAlso nextKhmerUni.type = KhmerScriptSet.SOUTH_SUBSCRIPT Then
                    i += 2
                    Return (New UnicodeWithType(IndependentVowelSet.QAI, KhmerScriptSet.INDEPENDENT_SCRIPT))
                ElseIf nextKhmerUni.code = ConsonantSet.NYO AndAlso nextKhmerUni.type = KhmerScriptSet.SOUTH_SUBSCRIPT Then
                    i += 2
                    Return (New UnicodeWithType(IndependentVowelSet.LY, KhmerScriptSet.INDEPENDENT_SCRIPT))
                ElseIf nextKhmerUni.code = DependentVowelSignSet.SRAK_AA Then
                    Dim nextIndex As Long = i + 1
                    Dim retUnicode As UnicodeWithType = catchSpecialCaseNYO(khmerUni, str, nextIndex)
                    ' Copying the position back lets catchSpecialCaseNYO alone decide what is
                    ' consumed. For example, with PO, SRAK_AA and an east vowel at 0..2, i ends at
                    ' 2: PO and SRAK_AA are consumed and the vowel is read next.
                    i = nextIndex
                    Return retUnicode
                Else
                    i += 1
                    Return khmerUni
                End If
            Else
                i += 1
                Return khmerUni
            End If
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function

    ''' <summary>
    ''' Decides from what follows the SRAK_AA whether a PO + SRAK_AA pair becomes NYO with the
    ''' muusikatoan category. i enters at the SRAK_AA and leaves one past the last character
    ''' consumed. With no merge, i is left unchanged, which leaves the SRAK_AA to be read next.
    ''' </summary>
    Private Function catchSpecialCaseNYO(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Dim nextKhmerUni As UnicodeWithType
        Try
            ' With nothing after the SRAK_AA there is no merge.
            If i < (str.Length - 1) Then
                nextKhmerUni = eng.getUnicode(str.Chars(i + 1))
                ' Any west or south subscript after SRAK_AA triggers the merge. The subscript
                ' itself is consumed only when it is NYO written as the input character "J";
                ' otherwise it stays for the next pass.
                If nextKhmerUni.type = KhmerScriptSet.WEST_SUBSCRIPT OrElse nextKhmerUni.type = KhmerScriptSet.SOUTH_SUBSCRIPT Then
                    'only happy when NYO come alone 
                    If nextKhmerUni.code = ConsonantSet.NYO Then
                        If str.Chars(i + 1) = "J" Then
                            i += 2
                        Else
                            i += 1
                        End If
                        Return (New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN))
                    Else
                        i += 1
                        Return (New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN))
                    End If
                ElseIf nextKhmerUni.type = KhmerScriptSet.EAST_VOWEL _
                OrElse nextKhmerUni.type = KhmerScriptSet.SOUTH_VOWEL _
                OrElse nextKhmerUni.type = KhmerScriptSet.NORTH_VOWEL Then
                    ' A following east, south or north vowel also merges, and the vowel is left
                    ' unconsumed.
                    i += 1
                    Return (New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN))
                ElseIf nextKhmerUni.code = VariousSignSet.NIKAHIT Then
                    Dim nextIndex As Long = i + 1
                    Dim retKUnicode As UnicodeWithType = catchSpecialCaseNYO(khmerUni, str, nextIndex)
                    ' Stepping back by one leaves the NIKAHIT to be read next. For example, with
                    ' PO, SRAK_AA, NIKAHIT and an east vowel at 0..3, the inner call ends at 3 and
                    ' i becomes 2. Without a merge, the inner call stays at 2 and i becomes 1, so
                    ' PO is consumed alone.
                    If i <= nextIndex Then
                        i = nextIndex - 1
                    Else
                        i = nextIndex
                    End If
                    Return (retKUnicode)
                Else
                    Return khmerUni
                End If
            Else
                Return khmerUni
            End If
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function

    ' --------------------------------------------------------------------------
    'special case with BA:  BA + NYO SORSONG => RY
    ' --------------------------------------------------------------------------
    Private Function catchSpecialCaseWithBA(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Try
            If i < (str.Length - 1) Then
                Dim nextKhmerUni As UnicodeWithType = eng.getUnicode(str.Chars(i + 1))
                ' Only a south-subscript NYO right after BA merges, into RY, consuming both
                ' characters; otherwise BA is consumed alone.
                If nextKhmerUni.code = ConsonantSet.NYO AndAlso nextKhmerUni.type = KhmerScriptSet.SOUTH_SUBSCRIPT Then
                    i += 2
                    Return (New UnicodeWithType(IndependentVowelSet.RY, KhmerScriptSet.INDEPENDENT_SCRIPT))
                End If
            End If
            i += 1
            Return khmerUni
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function

    ' --------------------------------------------------------------------------
    'special case with QU:  QU + TRII SAP => QUK
    ' --------------------------------------------------------------------------
    Private Function catchSpecialCaseWithQU(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Try
            If i < (str.Length - 1) Then
                Dim nextKhmerUni As UnicodeWithType = eng.getUnicode(str.Chars(i + 1))
                ' A TRIISAP right after QU merges into QUK, consuming both characters; anything
                ' else, or QU at the end of the string, consumes only QU.
                If nextKhmerUni.code = ConsonantShifterSet.TRIISAP Then
                    i += 2
                    Return (New UnicodeWithType(IndependentVowelSet.QUK, KhmerScriptSet.INDEPENDENT_SCRIPT))
                End If
            End If
            i += 1
            Return khmerUni
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function
End Class
