' Turns a string in a font-specific encoding into an ordered Collection of KhmerScript objects,
' using the character map that Engine loads from the rule file named in the constructor. toCSS
' scans the string once and asks eng for each character's mapped code and type. It then does one
' of three things: expands a composite special code into two objects, checks the context of
' YUUKALEAPINTU, or runs catchSpecialCases, whose helpers may fold following characters into one
' code. Those helpers share the scan position i by reference and must leave it on the last
' character they consumed, because toCSS adds one after every step.
Imports System.IO
Imports Microsoft.VisualBasic


Public Class FKEngine
    ''' <summary>
    ''' Built once by the constructor and only read afterwards; every lookup in this class goes
    ''' through its getUnicode.
    ''' </summary>
    Private eng As Engine
    '**********************************************************************************
    'Subject: Contructor of FKEngine.vb
    'Description: Instanciate new object with the file name which one
    ' contain the extension except if the default extension will take place the file
    'extension
    ' 
    '**********************************************************************************
    Public Sub New(ByVal filename As String)

        ' Engine's constructor opens and parses the file, so a missing file, a wrong header or a
        ' malformed line all surface here as a plain Exception carrying only the original message.
        Try
            eng = New Engine(filename)
        Catch ex As Exception
            Throw (New Exception(ex.Message))

        End Try
    End Sub 'new()

    ' http://msdn.microsoft.com/en-us/library/xacc8y0f(VS.71).aspx
    Public Function toCSS(ByVal str As String) As Collection

        ' Output in input order. A step adds two items for a composite special code and none for
        ' ILLEGAL_LYY. Otherwise it adds one item, which is Nothing when getKhmerScript has no
        ' class for the type.
        Dim khmerArray As New Collection()
        Dim k As KhmerScript

        Dim i As Long = 0
        Try
            ' The helpers below move i forward through their ByRef parameter when they consume
            ' following characters, and the increment at the end of the loop then steps past the
            ' last one. For example, take a character mapped to BA followed by one mapped to NYO
            ' with type SOUTH_SUBSCRIPT. catchBA6036 moves i onto the second character and returns
            ' RY, and the loop resumes after both, so two characters yield one IndependentScript.
            While (i < str.Length)
                Dim khmerUni As UnicodeWithType = eng.getUnicode(AscW(str(i)))
                ' And evaluates both sides; any code above LOW_BOUND except ILLEGAL_NYO is treated
                ' as special, so ILLEGAL_NYO goes on to the branches below, where
                ' catchSpecialCases sends it to catchIllegalNYO.
                If (khmerUni.code > SpecialScriptSet.LOW_BOUND And khmerUni.code <> SpecialScriptSet.ILLEGAL_NYO) Then
                    writeSpecialScript(khmerUni, str, i, khmerArray)
                ElseIf (khmerUni.type = KhmerScriptSet.INDEPENDENT_SCRIPT) Then
                    catchIndependentScriptCase(khmerUni, khmerArray, str, i)
                Else
                    Dim ua As UnicodeWithType = catchSpecialCases(khmerUni, str, i)
                    k = getKhmerScript(ua)
                    khmerArray.Add(k)
                End If

                i = i + 1
            End While
            Return (khmerArray)
        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

    End Function

    '----------------------- write special script that can render as orginal in sactch -----------------------
    Private Sub writeSpecialScript(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long, ByRef khmerArray As Collection)

        Dim ua As UnicodeWithType

        Try
            ' Each composite code becomes two objects in a fixed order, base first and mark
            ' second; for example SRAK_AM becomes an EastVowel holding SRAK_AA followed by a
            ' NorthVowel holding NIKAHIT. i is not changed here, since a special code stands for
            ' one input character.
            Select Case khmerUni.code
                Case SpecialScriptSet.SRAK_I_TOANDAKHIAT
                    khmerArray.Add(New NorthVowel(DependentVowelSignSet.SRAK_I))
                    khmerArray.Add(New VariousSign(VariousSignSet.TOANDAKHIAT))
                Case SpecialScriptSet.SRAK_AM
                    khmerArray.Add(New EastVowel(DependentVowelSignSet.SRAK_AA))
                    khmerArray.Add(New NorthVowel(VariousSignSet.NIKAHIT))
                Case SpecialScriptSet.MO_MUSIKATOAN
                    khmerArray.Add(New Consonant(ConsonantSet.MO))
                    khmerArray.Add(New ConsonantShifter(ConsonantShifterSet.MUUSIKATOAN))
                Case SpecialScriptSet.NGO_MUSIKATOAN
                    khmerArray.Add(New Consonant(ConsonantSet.NGO))
                    khmerArray.Add(New ConsonantShifter(ConsonantShifterSet.MUUSIKATOAN))
                Case SpecialScriptSet.NYO_MUSIKATOAN
                    khmerArray.Add(New Consonant(ConsonantSet.NYO))
                    khmerArray.Add(New ConsonantShifter(ConsonantShifterSet.MUUSIKATOAN))
                Case SpecialScriptSet.YO_MUSIKATOAN
                    khmerArray.Add(New Consonant(ConsonantSet.YO))
                    khmerArray.Add(New ConsonantShifter(ConsonantShifterSet.MUUSIKATOAN))
                Case SpecialScriptSet.RO_MUSIKATOAN
                    khmerArray.Add(New Consonant(ConsonantSet.RO))
                    khmerArray.Add(New ConsonantShifter(ConsonantShifterSet.MUUSIKATOAN))
                Case SpecialScriptSet.BA_MUSIKATOAN
                    khmerArray.Add(New Consonant(ConsonantSet.BA))
                    khmerArray.Add(New ConsonantShifter(ConsonantShifterSet.MUUSIKATOAN))
                Case SpecialScriptSet.SRAK_OM
                    khmerArray.Add(New SouthVowel(DependentVowelSignSet.SRAK_U))
                    khmerArray.Add(New IndependentScript(VariousSignSet.NIKAHIT))
                ' ILLEGAL_LYY adds nothing, so that character is dropped; the ILLEGAL_NYO case is
                ' not reached from toCSS, whose test excludes that code before calling here.
                Case SpecialScriptSet.ILLEGAL_LYY
                Case SpecialScriptSet.ILLEGAL_NYO
                Case Else
                    khmerArray.Add(New SpecialScript(khmerUni.code))
            End Select
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Sub

    '--------------------- Convert the font which is genealy for saving correct rendering sentence in UNAICODE FOR END USER
    '--------------------- ONLY FOR KEEP KHMER CONVERSION --------------------
    Private Sub catchIndependentScriptCase(ByVal khmerUni As UnicodeWithType, ByRef khmerArray As Collection, ByVal str As String, ByRef i As Long)

        ' i is ByRef here, so catchSpecialCases can move the scan position.
        Try
            ' YUUKALEAPINTU becomes a CAMNU_PII_KUUK sign only when the preceding character is a
            ' space (by raw value or by mapped code 32) or a tab. After any other character, or at
            ' the start of the string, it is converted like any other independent script.
            If (khmerUni.code = VariousSignSet.YUUKALEAPINTU) Then
                If ((i - 1) >= 0) Then

                    Dim ua As UnicodeWithType = eng.getUnicode(AscW(str.Chars(i - 1)))


                    If ((ua.code = 32) OrElse (str.Chars(i - 1) = Chr(32))) Then
                        'Do nothing
                    ElseIf ((str.Chars(i - 1) <> vbTab)) Then
                        ' Exit Sub skips the CAMNU_PII_KUUK addition below, which the space and
                        ' tab cases share.
                        Dim ub As UnicodeWithType = catchSpecialCases(khmerUni, str, i)
                        Dim k As KhmerScript = getKhmerScript(ub)
                        khmerArray.Add(k)
                        Exit Sub
                    End If

                    khmerArray.Add(New VariousSign(VariousSignSet.CAMNU_PII_KUUK))


                Else
                    Dim ub As UnicodeWithType = catchSpecialCases(khmerUni, str, i)
                    Dim k As KhmerScript = getKhmerScript(ub)
                    khmerArray.Add(k)
                End If
            Else
                ' Other independent codes still pass through catchSpecialCases, so a lookahead
                ' rule keyed on such a code can still apply.
                Dim ub As UnicodeWithType = catchSpecialCases(khmerUni, str, i)
                Dim k As KhmerScript = getKhmerScript(ub)
                khmerArray.Add(k)
            End If
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Sub

    '----------------- catch special cases for adaptation fonts -----------------

    Private Function catchSpecialCases(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType

        Try
            ' Only four codes have lookahead rules. Each helper returns a replacement or the
            ' original code and leaves i on the last character it consumed, which is its starting
            ' position when it consumed nothing. Any other code is returned unchanged with i
            ' untouched.
            Select Case khmerUni.code
                Case IndependentVowelSet.QU
                    Return (catchQU6055(khmerUni, str, i))
                Case ConsonantSet.BA
                    Return (catchBA6036(khmerUni, str, i))
                Case ConsonantSet.PO
                    Return (catchPO6038(khmerUni, str, i))
                Case SpecialScriptSet.ILLEGAL_NYO
                    Return (catchIllegalNYO(khmerUni, str, i))
                Case Else
                    Return (khmerUni)
            End Select
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function

    '-----------------------------------------------------------------------------
    ' catch the case find TUS with NYO and treat to MUUSIKATOAN
    '-----------------------------------------------------------------------------
    Private Function catchIllegalNYO(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType

        Try

            ' Always returns NYO as CONSONANT_MUUSIKATOAN; the only choice is whether the next
            ' character is consumed too. That happens only when it maps to NYO with type
            ' SOUTH_SUBSCRIPT and is not the raw character 239. At the end of the string nothing
            ' more is consumed.
            If ((i < (str.Length - 1))) Then
                i = i + 1
                Dim ua As UnicodeWithType = eng.getUnicode(AscW(str.Chars(i)))
                If (str.Chars(i) = ChrW(239)) Then
                    i = i - 1
                    Return (New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN))
                Else
                    ' The empty branch keeps i on the following character, so that character is
                    ' absorbed into this result rather than converted on its own.
                    If ((ua.code = ConsonantSet.NYO) And (ua.type = KhmerScriptSet.SOUTH_SUBSCRIPT)) Then


                    Else
                        i = i - 1
                    End If
                    Return (New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN))
                End If
            Else
                Return (New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN))
            End If
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function


    Private Function catchQU6055(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType

        Try
            ' QU followed by a character mapped to TRIISAP folds into QUK and both are consumed;
            ' any other follower, or QU at the end, returns QU with i unchanged.
            If ((i < (str.Length - 1))) Then
                i = i + 1
                Dim ua As UnicodeWithType = eng.getUnicode(AscW(str.Chars(i)))
                If (ua.code = ConsonantShifterSet.TRIISAP) Then
                    Return (New UnicodeWithType(IndependentVowelSet.QUK, KhmerScriptSet.INDEPENDENT_SCRIPT))
                Else
                    i = i - 1
                    Return (khmerUni)
                End If
            Else
                Return (khmerUni)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Function catchBA6036(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType


        Try
            ' BA followed by NYO typed SOUTH_SUBSCRIPT folds into RY. NYO with another type, any
            ' other follower, or the end of the string all return BA with i back on it.
            If ((i < (str.Length - 1))) Then
                i = i + 1
                Dim ua As UnicodeWithType = eng.getUnicode(AscW(str.Chars(i)))
                Select Case ua.code
                    Case ConsonantSet.NYO
                        If (ua.type = KhmerScriptSet.SOUTH_SUBSCRIPT) Then
                            Return (New UnicodeWithType(IndependentVowelSet.RY, KhmerScriptSet.INDEPENDENT_SCRIPT))
                        Else
                            i = i - 1
                            Return (khmerUni)
                        End If
                    Case Else
                        ' Back a character
                        i = i - 1
                        Return (khmerUni)
                End Select
            Else
                Return (khmerUni)
            End If
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function

    '-----------------------------------------------------------------------------
    '   PO fonts is more complexe that need to use catch many keybords cases
    '
    '
    '-----------------------------------------------------------------------------
    Private Function catchPO6038(ByVal khmerUni As UnicodeWithType, ByVal str As String, ByRef i As Long) As UnicodeWithType
        Try
            ' Looks up to three characters past PO and returns with i on the last character kept.
            ' NYO typed SOUTH_SUBSCRIPT gives LY, THO typed SOUTH_SUBSCRIPT gives QAI, and SRAK_AA
            ' may turn the sequence into NYO with muusikatoan. Other followers return PO with i
            ' restored.
            If ((i < (str.Length - 1))) Then
                i = i + 1
                Dim ua As UnicodeWithType = eng.getUnicode(AscW(str.Chars(i)))

                Select Case ua.code
                    Case ConsonantSet.NYO
                        If (ua.type = KhmerScriptSet.SOUTH_SUBSCRIPT) Then
                            Return (New UnicodeWithType(IndependentVowelSet.LY, KhmerScriptSet.INDEPENDENT_SCRIPT))
                        Else
                            i = i - 1
                            Return (khmerUni)
                        End If
                    ' A follower mapped to code 12295 gives LYY and is consumed whatever its type.
                    Case 12295
                        Return (New UnicodeWithType(IndependentVowelSet.LYY, KhmerScriptSet.INDEPENDENT_SCRIPT))
                    Case ConsonantSet.THO
                        If (ua.type = KhmerScriptSet.SOUTH_SUBSCRIPT) Then
                            Return (New UnicodeWithType(IndependentVowelSet.QAI, KhmerScriptSet.INDEPENDENT_SCRIPT))
                        Else
                            i = i - 1
                            Return (khmerUni)
                        End If
                    ' PO then SRAK_AA is read as NYO with muusikatoan only when a subscript or
                    ' vowel follows, either directly or after a NIKAHIT. Otherwise i goes back to
                    ' PO, so SRAK_AA and the characters after it are converted on their own.
                    Case DependentVowelSignSet.SRAK_AA
                        If (i < (str.Length - 1)) Then
                            i = i + 1
                            Dim tus As UnicodeWithType = eng.getUnicode(AscW(str.Chars(i)))
                            Select Case tus.code
                                ' Trace with PO at p, SRAK_AA at p+1 and NIKAHIT at p+2. A vowel
                                ' or subscript at p+3 leaves i at p+1, so the loop resumes with
                                ' NIKAHIT. Any other character at p+3 sets i to p, and a NIKAHIT
                                ' at the end of the string also sets i to p; both of these return
                                ' PO.
                                Case VariousSignSet.NIKAHIT
                                    If ((i < (str.Length - 1))) Then
                                        i = i + 1
                                        Dim uc As UnicodeWithType = eng.getUnicode(AscW(str.Chars(i)))
                                        If (uc.type = KhmerScriptSet.EAST_SUBSCRIPT OrElse uc.type = KhmerScriptSet.SOUTH_SUBSCRIPT OrElse uc.type = KhmerScriptSet.EAST_VOWEL OrElse uc.type = KhmerScriptSet.SOUTH_VOWEL OrElse uc.type = KhmerScriptSet.NORTH_VOWEL) Then
                                            i = i - 2
                                            Return (New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN))
                                        Else
                                            i = i - 3
                                            Return (khmerUni)
                                        End If
                                    Else
                                        i = i - 2
                                        Return (khmerUni)
                                    End If
                                Case Else
                                    ' With PO at p and this character at p+2: a subscript or vowel
                                    ' other than NYO is left for the loop (i = p+1). NYO is
                                    ' absorbed too (i stays p+2) unless its raw character is 162,
                                    ' in which case it is also left. Anything else returns PO with
                                    ' i at p.
                                    If (tus.type = KhmerScriptSet.EAST_SUBSCRIPT OrElse tus.type = KhmerScriptSet.SOUTH_SUBSCRIPT OrElse tus.type = KhmerScriptSet.EAST_VOWEL OrElse tus.type = KhmerScriptSet.SOUTH_VOWEL OrElse tus.type = KhmerScriptSet.NORTH_VOWEL) Then
                                        If tus.code = ConsonantSet.NYO Then
                                            If str.Chars(i) = ChrW(162) Then i = i - 1

                                        Else
                                            i = i - 1
                                        End If
                                        Return (New UnicodeWithType(ConsonantSet.NYO, KhmerScriptSet.CONSONANT_MUUSIKATOAN))
                                    Else
                                        i = i - 2
                                        Return (khmerUni)
                                    End If
                            End Select
                        Else
                            ' SRAK_AA is the last character, so i returns to p and PO is kept,
                            ' leaving SRAK_AA for the next step.
                            i = i - 1
                            Return (khmerUni)
                        End If
                    Case Else
                        ' Back a character
                        i = i - 1
                        Return (khmerUni)
                End Select
            Else
                Return (khmerUni)
            End If
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function


    '---------------------------- return matched khmerscript -----------------------------------

    Private Function getKhmerScript(ByVal kCode As UnicodeWithType) As KhmerScript
        ' Picks the subclass from the type alone. CONSONANT_MUUSIKATOAN codes produced by the
        ' lookaheads become ConsonantMuusikatoan, and an unmatched type gives Nothing, which toCSS
        ' still adds to its collection.
        Try
            Select Case (kCode.type)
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
                Case KhmerScriptSet.CONSONANT_MUUSIKATOAN
                    Return (New ConsonantMuusikatoan(kCode.code))
                Case KhmerScriptSet.CONSONANT_TRIISAP
                    Return (New ConsonantTriisap(kCode.code))
                Case Else
                    Return (Nothing)
            End Select
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function

End Class
