' Turns a Unicode string into a Collection of KhmerScript objects, using an Engine built from a
' file to give each character a code and a type. LimonEngine and KhekEngine share one scheme but
' differ in which special codes they split into parts, which lookahead sequences they merge, and
' which raw char blocks a NYO merge. toCSS walks the text with an index i and passes it ByRef down
' the helper chain: catchIndependentScriptCase, then catchSpecialCases, then one of the
' catchQU/BA/PO rules, or the ILLEGAL_NYO rule in KhekEngine. A helper that merges a
' multi-character sequence leaves i on the last character it used, and toCSS's own i + 1 then
' steps past it. getKhmerScript maps the resulting type code to a KhmerScript subclass, and every
' method rethrows failures as a plain Exception carrying only the original message.
Option Strict Off
Option Explicit On 

Public Class LimonEngine
    ''' <summary>
    ''' Classifier built from the file given to the constructor; every getUnicode lookup in this
    ''' class goes through it, and its code and type drive every branch below.
    ''' </summary>
    Dim eng As Engine

    Public Sub New(ByVal filename As String)
        Try
            ' A failure inside Engine reaches the caller as a plain Exception with the same
            ' message, so the original exception type is not visible outside.
            eng = New Engine(filename)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Convert Unicode to CSS2 value
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns>Returns a Collection</returns>
    Public Function toCSS(ByVal str As String) As Collection
        ' Objects are added in text order; one character may add one or two objects, while
        ' characters consumed by a lookahead add none of their own.
        Dim khmerArray As New Collection
        ' Shared cursor: helpers receive it ByRef and move it forward past characters they merge,
        ' or back to undo a peek. An empty string skips the loop and returns an empty collection.
        Dim i As Long = 0

        Try
            Do While i < str.Length
                ' Each visited character is classified here once; helpers call getUnicode again
                ' for the characters they peek at.
                Dim khmerUni As UnicodeWithType = eng.getUnicode(str.Chars(i))
                ' Codes above SpecialScriptSet.LOW_BOUND are decided before the type check, so a
                ' special code never reaches the independent-script or lookahead handling.
                If khmerUni.code > SpecialScriptSet.LOW_BOUND Then

                    writeSpecialScript(khmerUni, khmerArray)
                ElseIf khmerUni.type = KhmerScriptSet.INDEPENDENT_SCRIPT Then

                    ' The independent path can also consume following characters, because it hands
                    ' i on to catchSpecialCases.
                    catchIndependentScriptCase(khmerUni, khmerArray, str, i)
                Else

                    Dim y = catchSpecialCases(khmerUni, str, i)
                    Dim khmerScript As KhmerScript = getKhmerScript(y)
                    khmerArray.Add(khmerScript)
                End If

                ' Steps past the current character, or past the last character a helper consumed;
                ' helpers that only peek restore i first, so nothing is skipped. Example: QU at 3
                ' and TRIISAP at 4 leave i at 4, then 5.
                i = i + 1
            Loop
            Return khmerArray
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' A YUUKALEAPINTU at the start of the text, or after a space, a tab or a character whose
    ''' code is 32, becomes CAMNU_PII_KUUK. Anywhere else it takes the normal path. i is passed
    ''' by reference, so the index changes catchSpecialCases makes reach the toCSS loop.
    ''' </summary>
    Private Sub catchIndependentScriptCase(ByVal khmerUni As UnicodeWithType, ByRef khmerArray As Collection, ByVal str As String, ByRef i As Long)
        Try

            If khmerUni.code = VariousSignSet.YUUKALEAPINTU Then
                If (i - 1) >= 0 Then
                    Dim previousUni As UnicodeWithType = eng.getUnicode(str.Chars(i - 1))
                    ' Both the classified code and the raw char of the previous character are
                    ' checked, so a blank qualifies whether or not getUnicode maps it to code 32.
                    If previousUni.code = 32 OrElse str.Chars(i - 1) = " "c OrElse str.Chars(i - 1) = ControlChars.Tab Then


                        ' Written in place of YUUKALEAPINTU itself; i is not moved, so the next
                        ' character is handled normally.
                        khmerArray.Add(New VariousSign(VariousSignSet.CAMNU_PII_KUUK))
                    Else

                        Dim y = catchSpecialCases(khmerUni, str, i)
                        Dim khmerScript As KhmerScript = getKhmerScript(y)
                        khmerArray.Add(khmerScript)
                    End If

                ElseIf i = 0 Then


                    ' YUUKALEAPINTU as the first character is treated like one after a blank.
                    khmerArray.Add(New VariousSign(VariousSignSet.CAMNU_PII_KUUK))
                Else

                    Dim y = catchSpecialCases(khmerUni, str, i)
                    Dim khmerScript As KhmerScript = getKhmerScript(y)
                    khmerArray.Add(khmerScript)
                End If
            Else

                ' Every other independent script still goes through the lookahead rules, which is
                ' how QU can merge with a following TRIISAP.
                Dim y = catchSpecialCases(khmerUni, str, i)
                Dim khmerScript As KhmerScript = getKhmerScript(y)
                khmerArray.Add(khmerScript)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' SRAK_I_TOANDAKHIAT is split into two objects, NorthVowel first and VariousSign second; no
    ''' other character is read.
    ''' </summary>
    Private Sub writeSpecialScript(ByVal khmerUni As UnicodeWithType, ByRef khmerArray As Collection)
        Try
            Select Case khmerUni.code
                Case SpecialScriptSet.SRAK_I_TOANDAKHIAT
                    khmerArray.Add(New NorthVowel(DependentVowelSignSet.SRAK_I))
                    khmerArray.Add(New VariousSign(VariousSignSet.TOANDAKHIAT))
                Case Else

                    ' Any other special code is wrapped whole, keeping its code unchanged.
                    khmerArray.Add(New SpecialScript(khmerUni.code))
            End Select
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Convert UnicodeWithType to Unicode (PiSach) of KhmerScript
    ''' </summary>
    ''' <param name="khmerUni"></param>
    ''' <param name="str"></param>
    ''' <param name="i"></param>
    Private Function catchSpecialCases(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Try
            ' Only QU, BA and PO start a multi-character rule here; any other code is returned as
            ' is with i untouched. Each rule either leaves i on the last merged character or
            ' restores it to the starting one.
            Select Case khmerUni.code
                Case IndependentVowelSet.QU
                    Return catchQU6055(khmerUni, str, i)
                Case ConsonantSet.BA
                    Return catchBA6036(khmerUni, str, i)
                Case ConsonantSet.PO
                    Return catchPO6038(khmerUni, str, i)
                Case Else
                    Return khmerUni
            End Select
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Given the letter QU in Unicode, this function examines for the 
    ''' occurence of the "XyuT" case of QU and handles it.
    ''' </summary>
    ''' <param name="khmerUni"></param>
    ''' <param name="str"></param>
    ''' <param name="i"></param>
    Private Function catchQU6055(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Try
            ' At the last character there is nothing to peek at, so QU is returned alone.
            If i < str.Length - 1 Then

                i = i + 1
                Dim look_Ahead As UnicodeWithType = eng.getUnicode(str.Chars(i))

                ' QU followed by TRIISAP becomes the single code QUK; i stays on the TRIISAP so
                ' toCSS steps past it.
                If look_Ahead.code = ConsonantShifterSet.TRIISAP Then
                    Return New UnicodeWithType(IndependentVowelSet.QUK, KhmerScriptSet.INDEPENDENT_SCRIPT)
                Else
                    ' Undo the peek so the following character is processed by the loop.
                    i = i - 1
                    Return khmerUni
                End If
            Else

                Return khmerUni
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Handles the southern consonant combination between letter BA and Sor
    ''' </summary>
    ''' <param name="khmerUni"></param>
    ''' <param name="str"></param>
    ''' <param name="i"></param>
    Private Function catchBA6036(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Try
            ' Same end-of-text guard as catchQU6055: with no next character, BA is returned alone
            ' and i is unchanged.
            If i < str.Length - 1 Then
                i = i + 1
                Dim look_Ahead As UnicodeWithType = eng.getUnicode(str.Chars(i))
                ' BA with a south-subscript NYO becomes RY, and BA followed by code 12295 becomes
                ' RYY; on both merges i stays on the second character so it is not emitted again.
                Select Case look_Ahead.code
                    Case ConsonantSet.NYO
                        ' Only the south-subscript form of NYO merges; the same code with any
                        ' other type leaves BA alone.
                        If look_Ahead.type = KhmerScriptSet.SOUTH_SUBSCRIPT Then
                            Return New UnicodeWithType(IndependentVowelSet.RY, KhmerScriptSet.INDEPENDENT_SCRIPT)
                        Else
                            i = i - 1
                            Return khmerUni
                        End If

                    Case 12295
                        ' Code 12295 merges whatever its type; only the NYO case checks the type.
                        Return New UnicodeWithType(IndependentVowelSet.RYY, KhmerScriptSet.INDEPENDENT_SCRIPT)

                    Case Else
                        i = i - 1
                        Return khmerUni
                End Select
            Else
                Return khmerUni
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' PO with a south-subscript NYO gives LY, with code 12295 gives LYY, and with a
    ''' south-subscript THO gives QAI; PO followed by SRAK_AA may become NYO with MUUSIKATOAN after
    ''' up to two more peeks. Every path that does not merge puts i back on PO.
    ''' </summary>
    Private Function catchPO6038(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Try
            If i < str.Length - 1 Then
                i = i + 1
                Dim look_Ahead As UnicodeWithType = eng.getUnicode(str.Chars(i))
                Select Case look_Ahead.code
                    Case ConsonantSet.NYO
                        If look_Ahead.type = KhmerScriptSet.SOUTH_SUBSCRIPT Then
                            Return New UnicodeWithType(IndependentVowelSet.LY, KhmerScriptSet.INDEPENDENT_SCRIPT)
                        Else
                            i = i - 1
                            Return khmerUni
                        End If

                    Case 12295
                        Return New UnicodeWithType(IndependentVowelSet.LYY, KhmerScriptSet.INDEPENDENT_SCRIPT)
                    Case ConsonantSet.THO
                        If look_Ahead.type = KhmerScriptSet.SOUTH_SUBSCRIPT Then
                            ' THO merges into QAI only in its south-subscript form.
                            Return New UnicodeWithType(IndependentVowelSet.QAI, KhmerScriptSet.INDEPENDENT_SCRIPT)
                        Else
                            i = i - 1
                            Return khmerUni
                        End If
                    ' Here i points at SRAK_AA (start + 1); the characters after it decide whether
                    ' PO plus SRAK_AA is read as one NYO.
                    Case DependentVowelSignSet.SRAK_AA
                        If i < str.Length - 1 Then
                            ' in this case, we have to check NIKAHIT after i + 2
                            i = i + 1
                            ' Second peek, at start + 2; when SRAK_AA is the last character, the
                            ' Else branch below applies instead.
                            Dim n As UnicodeWithType = eng.getUnicode(str.Chars(i))
                            Select Case n.code
                                ' PO, SRAK_AA, NIKAHIT: a third peek at start + 3 is needed,
                                ' because the merge applies only when a subscript or a vowel
                                ' follows the NIKAHIT.
                                Case VariousSignSet.NIKAHIT
                                    If i < str.Length - 1 Then
                                        i = i + 1
                                        Dim look_Ahead_3 As UnicodeWithType = eng.getUnicode(str.Chars(i))
                                        If look_Ahead_3.type = KhmerScriptSet.EAST_SUBSCRIPT _
                                            OrElse look_Ahead_3.type = KhmerScriptSet.SOUTH_SUBSCRIPT _
                                            OrElse look_Ahead_3.type = KhmerScriptSet.EAST_VOWEL _
                                            OrElse look_Ahead_3.type = KhmerScriptSet.SOUTH_VOWEL _
                                            OrElse look_Ahead_3.type = KhmerScriptSet.NORTH_VOWEL Then


                                            ' From start + 3 back to start + 1: PO and SRAK_AA are
                                            ' replaced by one NYO, and the NIKAHIT at start + 2 is
                                            ' processed next. Example: start 0 gives i 1, then the
                                            ' loop moves to 2.
                                            i = i - 2
                                            Return New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN)
                                        Else
                                            ' No merge: back three places to PO itself, which is
                                            ' returned unchanged.
                                            i = i - 3
                                            Return khmerUni
                                        End If
                                    Else

                                        ' NIKAHIT is the last character, so there is nothing to
                                        ' test after it; back two places to PO.
                                        i = i - 2
                                        Return khmerUni
                                    End If

                                Case Else

                                    ' Without NIKAHIT, the merge needs the character right after
                                    ' SRAK_AA to have a subscript or vowel type.
                                    If n.type = KhmerScriptSet.EAST_SUBSCRIPT _
                                            OrElse n.type = KhmerScriptSet.SOUTH_SUBSCRIPT _
                                            OrElse n.type = KhmerScriptSet.EAST_VOWEL _
                                            OrElse n.type = KhmerScriptSet.SOUTH_VOWEL _
                                            OrElse n.type = KhmerScriptSet.NORTH_VOWEL Then

                                        ' For anything but NYO, i goes back to start + 1 so that
                                        ' character is processed next. A NYO of these types stays
                                        ' consumed by the merge unless its raw char is 216, in
                                        ' which case it too is processed next.
                                        If n.code <> ConsonantSet.NYO Then
                                            i = i - 1
                                        Else
                                            ' is a southern subscript not vowel
                                            If str.Chars(i) = ChrW(216) Then
                                                i = i - 1
                                            End If
                                        End If
                                        Return New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN)
                                    Else
                                        ' Not a subscript or vowel: back two places to PO, which
                                        ' is returned unchanged.
                                        i = i - 2
                                        Return khmerUni
                                    End If

                            End Select

                        Else
                            ' because this is the last character
                            ' 1 subtraction will get the i pointer back to PA
                            i = i - 1
                            Return khmerUni
                        End If


                    Case Else
                        ' Any other next character: undo the peek and keep PO.
                        i = i - 1
                        Return khmerUni
                End Select
            Else
                Return khmerUni
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Convert UnicodeWithType to KhmerScript object
    ''' </summary>
    ''' <param name="kCode"></param>
    Private Function getKhmerScript(ByVal kCode As UnicodeWithType) As KhmerScript
        Try
            ' Pure mapping from the type code to the matching KhmerScript subclass, each built
            ' with the code point; neither the text nor i is involved.
            Select Case kCode.type
                Case KhmerScriptSet.CONSONANT
                    Return New Consonant(kCode.code)
                Case KhmerScriptSet.SPECIAL_SCRIPT
                    Return New SpecialScript(kCode.code)
                Case KhmerScriptSet.INDEPENDENT_SCRIPT
                    Return New IndependentScript(kCode.code)
                Case KhmerScriptSet.CONSONANT_SHIFTER
                    Return New ConsonantShifter(kCode.code)
                Case KhmerScriptSet.WEST_SUBSCRIPT
                    Return New WestSubScript(kCode.code)
                Case KhmerScriptSet.EAST_SUBSCRIPT
                    Return New EastSubscript(kCode.code)
                Case KhmerScriptSet.SOUTH_SUBSCRIPT
                    Return New SouthSubscript(kCode.code)
                Case KhmerScriptSet.WEST_VOWEL
                    Return New WestVowel(kCode.code)
                Case KhmerScriptSet.EAST_VOWEL
                    Return New EastVowel(kCode.code)
                Case KhmerScriptSet.SOUTH_VOWEL
                    Return New SouthVowel(kCode.code)
                Case KhmerScriptSet.NORTH_VOWEL
                    Return New NorthVowel(kCode.code)
                Case KhmerScriptSet.VARIOUS_SIGN
                    Return New VariousSign(kCode.code)
                Case KhmerScriptSet.CONSONANT_MUUSIKATOAN
                    Return New ConsonantMuusikatoan(kCode.code)
                Case KhmerScriptSet.CONSONANT_TRIISAP
                    Return New ConsonantTriisap(kCode.code)
                Case Else
                    ' An unlisted type code yields Nothing, and toCSS adds that Nothing to its
                    ' collection without a check.
                    Return Nothing
            End Select
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class

''' <summary>
''' Same loop and lookahead scheme as LimonEngine, with more special codes split into parts, a
''' separate rule for ILLEGAL_NYO, no merges on code 12295, and raw char 239 instead of 216 as the
''' one that blocks a NYO merge.
''' </summary>
Public Class KhekEngine
    ''' <summary>
    ''' Each instance builds its own Engine from the given file name; all classification in this
    ''' class uses it.
    ''' </summary>
    Dim eng As Engine

    Public Sub New(ByVal filename As String)
        Try
            eng = New Engine(filename)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Convert Unicode to CSS2 value
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns>Returns a Collection</returns>
    Public Function toCSS(ByVal str As String) As Collection
        Dim khmerArray As New Collection
        Dim i As Long = 0

        Try
            Do While i < str.Length
                Dim khmerUni As UnicodeWithType = eng.getUnicode(str.Chars(i))
                ' An ILLEGAL_NYO code never takes the special path, whatever LOW_BOUND is; it goes
                ' on to catchSpecialCases and from there to catchIllegalNYO.
                If khmerUni.code > SpecialScriptSet.LOW_BOUND And Not khmerUni.code = SpecialScriptSet.ILLEGAL_NYO Then

                    ' Unlike in LimonEngine, this call receives the text and i, because the BA
                    ' forms may consume the next character.
                    writeSpecialScript(khmerUni, str, i, khmerArray)
                ElseIf khmerUni.type = KhmerScriptSet.INDEPENDENT_SCRIPT Then

                    catchIndependentScriptCase(khmerUni, khmerArray, str, i)
                Else

                    Dim y = catchSpecialCases(khmerUni, str, i)
                    Dim khmerScript As KhmerScript = getKhmerScript(y)
                    khmerArray.Add(khmerScript)
                End If

                i = i + 1
            Loop
            Return khmerArray
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Deals with special script
    ''' </summary>
    ''' <param name="khmerUni"></param>
    ''' <param name="str"></param>
    ''' <param name="i"></param>
    ''' <param name="khmerArray"></param>
    Private Sub writeSpecialScript(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long, ByRef khmerArray As Collection)
        Try

            Select Case khmerUni.code
                Case SpecialScriptSet.SRAK_I_TOANDAKHIAT
                    khmerArray.Add(New NorthVowel(DependentVowelSignSet.SRAK_I))
                    khmerArray.Add(New VariousSign(VariousSignSet.TOANDAKHIAT))

                ' BA_AA expands to BA with MUUSIKATOAN, then the vowel SRAK_AA; a shifter right
                ' after it is placed between the two and consumed. Example: BA_AA at 2 and TRIISAP
                ' at 3 give BA, shifter, SRAK_AA, with i left at 3.
                Case SpecialScriptSet.BA_AA
                    khmerArray.Add(New ConsonantMuusikatoan(ConsonantSet.BA))
                    ' The bound keeps the peek inside the string; at the last character the
                    ' shifter step is skipped and only the two parts are written.
                    If i + 1 <= str.Length - 1 Then
                        ' catch shifter first
                        Dim nextUni As UnicodeWithType = eng.getUnicode(str.Chars(i + 1))
                        ' Only MUUSIKATOAN and TRIISAP are pulled forward; any other next
                        ' character is left for the loop.
                        If nextUni.code = ConsonantShifterSet.MUUSIKATOAN OrElse nextUni.code = ConsonantShifterSet.TRIISAP Then
                            khmerArray.Add(New ConsonantShifter(nextUni.code))
                            i = i + 1
                        End If
                    End If
                    khmerArray.Add(New EastVowel(DependentVowelSignSet.SRAK_AA))
                ' Same expansion and shifter handling, with SRAK_AU as the vowel.
                Case SpecialScriptSet.BA_AU
                    khmerArray.Add(New ConsonantMuusikatoan(ConsonantSet.BA))
                    If i + 1 <= str.Length - 1 Then
                        ' catch shifter first
                        Dim nextUni As UnicodeWithType = eng.getUnicode(str.Chars(i + 1))
                        If nextUni.code = ConsonantShifterSet.MUUSIKATOAN OrElse nextUni.code = ConsonantShifterSet.TRIISAP Then
                            khmerArray.Add(New ConsonantShifter(nextUni.code))
                            i = i + 1
                        End If
                    End If
                    khmerArray.Add(New EastVowel(DependentVowelSignSet.SRAK_AU))
                ' SRAK_AM is written as SRAK_AA followed by NIKAHIT, with NIKAHIT wrapped as a
                ' NorthVowel rather than a VariousSign.
                Case SpecialScriptSet.SRAK_AM
                    khmerArray.Add(New EastVowel(DependentVowelSignSet.SRAK_AA))
                    khmerArray.Add(New NorthVowel(VariousSignSet.NIKAHIT))
                ' Splits into SRAK_AA and a REAHMUK wrapped as IndependentScript; no further
                ' characters are read.
                Case SpecialScriptSet.SRAK_AA_REAHMUK
                    khmerArray.Add(New EastVowel(DependentVowelSignSet.SRAK_AA))
                    khmerArray.Add(New IndependentScript(VariousSignSet.REAHMUK))
                Case Else
                    ' Other special codes become a single SpecialScript, as in LimonEngine.
                    khmerArray.Add(New SpecialScript(khmerUni.code))
            End Select

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Takes care of INDEPENDENT_SCRIPT case
    ''' </summary>
    ''' <param name="khmerUni"></param>
    ''' <param name="khmerArray"></param>
    ''' <param name="str"></param>
    ''' <param name="i"></param>
    Private Sub catchIndependentScriptCase(ByVal khmerUni As UnicodeWithType, ByRef khmerArray As Collection, ByVal str As String, ByRef i As Long)
        Try

            ' YUUKALEAPINTU at the start of the text or after a blank (code 32, a space or a tab)
            ' is written as CAMNU_PII_KUUK; otherwise it, like every other independent script,
            ' goes through the lookahead rules with i passed ByRef.
            If khmerUni.code = VariousSignSet.YUUKALEAPINTU Then
                If (i - 1) >= 0 Then
                    Dim previousUni As UnicodeWithType = eng.getUnicode(str.Chars(i - 1))
                    If previousUni.code = 32 OrElse str.Chars(i - 1) = " "c OrElse str.Chars(i - 1) = ControlChars.Tab Then


                        khmerArray.Add(New VariousSign(VariousSignSet.CAMNU_PII_KUUK))
                    Else

                        Dim y = catchSpecialCases(khmerUni, str, i)
                        Dim khmerScript As KhmerScript = getKhmerScript(y)
                        khmerArray.Add(khmerScript)
                    End If

                ElseIf i = 0 Then


                    khmerArray.Add(New VariousSign(VariousSignSet.CAMNU_PII_KUUK))
                Else

                    Dim y = catchSpecialCases(khmerUni, str, i)
                    Dim khmerScript As KhmerScript = getKhmerScript(y)
                    khmerArray.Add(khmerScript)
                End If
            Else

                Dim y = catchSpecialCases(khmerUni, str, i)
                Dim khmerScript As KhmerScript = getKhmerScript(y)
                khmerArray.Add(khmerScript)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Convert UnicodeWithType to Unicode (PiSach) of KhmerScript
    ''' </summary>
    ''' <param name="khmerUni"></param>
    ''' <param name="str"></param>
    ''' <param name="i"></param>
    Private Function catchSpecialCases(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Try
            ' Adds the ILLEGAL_NYO rule to the three LimonEngine rules; any other code comes back
            ' unchanged with i untouched.
            Select Case khmerUni.code
                Case IndependentVowelSet.QU
                    Return catchQU6055(khmerUni, str, i)
                Case ConsonantSet.BA
                    Return catchBA6036(khmerUni, str, i)
                Case ConsonantSet.PO
                    Return catchPO6038(khmerUni, str, i)
                Case SpecialScriptSet.ILLEGAL_NYO
                    Return catchIllegalNYO(khmerUni, str, i)
                Case Else
                    Return khmerUni
            End Select
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Function catchIllegalNYO1(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Try
            If i < str.Length - 1 Then
                i = i + 1
                Dim look_Ahead As UnicodeWithType = eng.getUnicode(str.Chars(i))

                If Not (look_Ahead.code = ConsonantSet.NYO And look_Ahead.type = KhmerScriptSet.SOUTH_SUBSCRIPT) Then

                    i = i - 1
                Else
                    ' nothing
                End If
                Return New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN)
            Else
                Return New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Always returns NYO with MUUSIKATOAN, whatever follows; the only choice is whether the next
    ''' character is consumed with it, which happens only when it is a south-subscript NYO and its
    ''' raw char is not 239.
    ''' </summary>
    Private Function catchIllegalNYO(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Try
            If i < str.Length - 1 Then
                i = i + 1
                Dim look_Ahead As UnicodeWithType = eng.getUnicode(str.Chars(i))
                ' Raw char 239 is tested first and puts i back, even if getUnicode reports a
                ' south-subscript NYO for it.
                If str.Chars(i) = ChrW(239) Then
                    i = i - 1
                    Return New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN)
                Else
                    If Not (look_Ahead.code = ConsonantSet.NYO And look_Ahead.type = KhmerScriptSet.SOUTH_SUBSCRIPT) Then

                        i = i - 1
                    Else
                        ' nothing
                    End If
                    Return New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN)
                End If
            Else
                ' At the last character nothing can be consumed, so i stays where it is.
                Return New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Given the letter QU in Unicode, this function examines for the 
    ''' occurence of the "XyuT" case of QU and handles it.
    ''' </summary>
    ''' <param name="khmerUni"></param>
    ''' <param name="str"></param>
    ''' <param name="i"></param>
    Private Function catchQU6055(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Try
            ' Same rule as in LimonEngine: QU plus TRIISAP becomes QUK and consumes the TRIISAP;
            ' otherwise i is restored.
            If i < str.Length - 1 Then

                i = i + 1
                Dim look_Ahead As UnicodeWithType = eng.getUnicode(str.Chars(i))

                If look_Ahead.code = ConsonantShifterSet.TRIISAP Then
                    Return New UnicodeWithType(IndependentVowelSet.QUK, KhmerScriptSet.INDEPENDENT_SCRIPT)
                Else
                    i = i - 1
                    Return khmerUni
                End If
            Else

                Return khmerUni
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Handles the southern consonant combination between letter BA and Sor
    ''' </summary>
    ''' <param name="khmerUni"></param>
    ''' <param name="str"></param>
    ''' <param name="i"></param>
    Private Function catchBA6036(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Try
            If i < str.Length - 1 Then
                i = i + 1
                Dim look_Ahead As UnicodeWithType = eng.getUnicode(str.Chars(i))
                ' Only the south-subscript NYO merge exists here, giving RY; there is no 12295
                ' case, so any other character puts i back on BA.
                Select Case look_Ahead.code
                    Case ConsonantSet.NYO
                        If look_Ahead.type = KhmerScriptSet.SOUTH_SUBSCRIPT Then
                            Return New UnicodeWithType(IndependentVowelSet.RY, KhmerScriptSet.INDEPENDENT_SCRIPT)
                        Else
                            i = i - 1
                            Return khmerUni
                        End If
                    Case Else
                        i = i - 1
                        Return khmerUni
                End Select
            Else
                Return khmerUni
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' PO rules without the 12295 case: south-subscript NYO gives LY, south-subscript THO gives
    ''' QAI, and PO plus SRAK_AA may become NYO with MUUSIKATOAN; every path that does not merge
    ''' returns i to PO.
    ''' </summary>
    Private Function catchPO6038(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Try
            If i < str.Length - 1 Then
                i = i + 1
                Dim look_Ahead As UnicodeWithType = eng.getUnicode(str.Chars(i))
                Select Case look_Ahead.code
                    Case ConsonantSet.NYO
                        If look_Ahead.type = KhmerScriptSet.SOUTH_SUBSCRIPT Then
                            Return New UnicodeWithType(IndependentVowelSet.LY, KhmerScriptSet.INDEPENDENT_SCRIPT)
                        Else
                            i = i - 1
                            Return khmerUni
                        End If

                    ' THO merges into QAI only in its south-subscript form.
                    Case ConsonantSet.THO
                        If look_Ahead.type = KhmerScriptSet.SOUTH_SUBSCRIPT Then
                            Return New UnicodeWithType(IndependentVowelSet.QAI, KhmerScriptSet.INDEPENDENT_SCRIPT)
                        Else
                            i = i - 1
                            Return khmerUni
                        End If
                    Case DependentVowelSignSet.SRAK_AA
                        If i < str.Length - 1 Then
                            ' in this case, we have to check NIKAHIT after i + 2
                            i = i + 1
                            Dim n As UnicodeWithType = eng.getUnicode(str.Chars(i))
                            Select Case n.code
                                ' The NIKAHIT branch moves i exactly as in LimonEngine: back to
                                ' start + 1 on a merge, back to start otherwise.
                                Case VariousSignSet.NIKAHIT
                                    If i < str.Length - 1 Then
                                        i = i + 1
                                        Dim look_Ahead_3 As UnicodeWithType = eng.getUnicode(str.Chars(i))
                                        If look_Ahead_3.type = KhmerScriptSet.EAST_SUBSCRIPT _
                                            OrElse look_Ahead_3.type = KhmerScriptSet.SOUTH_SUBSCRIPT _
                                            OrElse look_Ahead_3.type = KhmerScriptSet.EAST_VOWEL _
                                            OrElse look_Ahead_3.type = KhmerScriptSet.SOUTH_VOWEL _
                                            OrElse look_Ahead_3.type = KhmerScriptSet.NORTH_VOWEL Then

                                            i = i - 2
                                            Return New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN)
                                        Else
                                            i = i - 3
                                            Return khmerUni
                                        End If
                                    Else

                                        i = i - 2
                                        Return khmerUni
                                    End If

                                Case Else

                                    If n.type = KhmerScriptSet.EAST_SUBSCRIPT _
                                            OrElse n.type = KhmerScriptSet.SOUTH_SUBSCRIPT _
                                            OrElse n.type = KhmerScriptSet.EAST_VOWEL _
                                            OrElse n.type = KhmerScriptSet.SOUTH_VOWEL _
                                            OrElse n.type = KhmerScriptSet.NORTH_VOWEL Then

                                        ' As in LimonEngine, except that raw char 239 is the one
                                        ' that keeps a NYO from being consumed by the merge.
                                        If n.code <> ConsonantSet.NYO Then
                                            i = i - 1
                                        Else
                                            ' is a southern subscript not vowel
                                            If str.Chars(i) = ChrW(239) Then
                                                i = i - 1
                                            End If
                                        End If
                                        Return New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN)
                                    Else
                                        i = i - 2
                                        Return khmerUni
                                    End If

                            End Select

                        Else
                            ' because this is the last character
                            ' 1 subtraction will get the i pointer back to PA
                            i = i - 1
                            Return khmerUni
                        End If

                    Case Else
                        i = i - 1
                        Return khmerUni
                End Select
            Else
                Return khmerUni
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Convert UnicodeWithType to KhmerScript object
    ''' </summary>
    ''' <param name="kCode"></param>
    Private Function getKhmerScript(ByVal kCode As UnicodeWithType) As KhmerScript
        Try
            ' Same mapping as LimonEngine.getKhmerScript; an unlisted type code also gives
            ' Nothing.
            Select Case kCode.type
                Case KhmerScriptSet.CONSONANT
                    Return New Consonant(kCode.code)
                Case KhmerScriptSet.SPECIAL_SCRIPT
                    Return New SpecialScript(kCode.code)
                Case KhmerScriptSet.INDEPENDENT_SCRIPT
                    Return New IndependentScript(kCode.code)
                Case KhmerScriptSet.CONSONANT_SHIFTER
                    Return New ConsonantShifter(kCode.code)
                Case KhmerScriptSet.WEST_SUBSCRIPT
                    Return New WestSubScript(kCode.code)
                Case KhmerScriptSet.EAST_SUBSCRIPT
                    Return New EastSubscript(kCode.code)
                Case KhmerScriptSet.SOUTH_SUBSCRIPT
                    Return New SouthSubscript(kCode.code)
                Case KhmerScriptSet.WEST_VOWEL
                    Return New WestVowel(kCode.code)
                Case KhmerScriptSet.EAST_VOWEL
                    Return New EastVowel(kCode.code)
                Case KhmerScriptSet.SOUTH_VOWEL
                    Return New SouthVowel(kCode.code)
                Case KhmerScriptSet.NORTH_VOWEL
                    Return New NorthVowel(kCode.code)
                Case KhmerScriptSet.VARIOUS_SIGN
                    Return New VariousSign(kCode.code)
                Case KhmerScriptSet.CONSONANT_MUUSIKATOAN
                    Return New ConsonantMuusikatoan(kCode.code)
                Case KhmerScriptSet.CONSONANT_TRIISAP
                    Return New ConsonantTriisap(kCode.code)
                Case Else
                    Return Nothing
            End Select
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
