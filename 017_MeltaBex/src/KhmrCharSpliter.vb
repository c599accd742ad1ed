' Splits Khmer text into an ordered list of units. Each character found in the consonant table
' becomes its own item, and a few specially handled codes are joined with the character after them
' into a two-character string. The constructor builds the table once. Split walks the text left to
' right and asks IsKhmerConsonant about each character, so the table must exist before Split runs.
' Items in the returned ArrayList are a mix of Char and String values, and some zero-width and
' listed codes are dropped. Failures are rethrown as a plain Exception whose message names the
' class and method and keeps only the inner message.
Imports TALRITECComponents

Public Class KhmrCharSpliter
    Implements TALRITECComponents.IKhmrCharSpliter

    ''' <summary>
    ''' Characters Split treats as standalone items. Keys are Char, the stored value 1 is never
    ''' read, and only key presence counts.
    ''' </summary>
    Dim KhmerConsonants As Hashtable

    Public Sub New()
        Try
            KhmerConsonants = New Hashtable
            ' Built here, before any call to Split or IsKhmerConsonant, because both read the
            ' table without checking it for Nothing.
            InitKhmerConsonants(KhmerConsonants)
        Catch ex As Exception
            ' Any failure while building the table surfaces as this wrapped Exception, for example
            ' a repeated key, which Hashtable.Add rejects; the original exception type is not
            ' kept.
            Throw New System.Exception(Me.GetType().ToString + " -error- Public Sub New()" + ChrW(13) + ChrW(10) + "-------------------------" + ChrW(13) + ChrW(10) + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns one item per unit in Text, in input order. Empty text gives an empty list, and a
    ''' Nothing Text fails on Text.Length and is rethrown wrapped.
    ''' </summary>
    Public Function Split(ByVal Text As String) As ArrayList Implements IKhmrCharSpliter.Split
        Dim ALBase As ArrayList
        Dim SingleBase As Char
        Dim CurrentCharCode As Integer
        Dim IndexInText As Integer
        Dim TempNextCharCode As Integer
        Try
            ALBase = New ArrayList
            ' The body moves IndexInText itself. Adding 1 consumes the following character so the
            ' loop's own step passes over it, and subtracting 1 again undoes that so the following
            ' character is handled normally on the next pass.
            For IndexInText = 0 To Text.Length - 1
                SingleBase = CChar(Text.Substring(IndexInText, 1))
                CurrentCharCode = AscW(SingleBase)
                ' Table characters are emitted alone and are never joined to what follows; joining
                ' starts only from the special codes below.
                If IsKhmerConsonant(SingleBase) Then
                    ALBase.Add((SingleBase))
                Else
                    ' Example: for table character A, then code 6098, then table character B, the
                    ' list gets A and then the string made of this branch's literal plus B. If the
                    ' character after code 6098 is not in the table, the literal is added alone as
                    ' a Char, and the index steps back so that character is processed normally.
                    If CurrentCharCode = 6098 Then
                        '-------------------------------------------
                        'SPECIAL CASE : SOUNG ROPUT
                        '-------------------------------------------
                        IndexInText += 1
                        If IndexInText < Text.Length Then
                            SingleBase = CChar(Text.Substring(IndexInText, 1))
                            If IsKhmerConsonant(SingleBase) Then
                                ALBase.Add(("្" & SingleBase))
                            Else
                                ALBase.Add(CChar("្"))
                                IndexInText -= 1
                            End If
                        End If
                    ElseIf CurrentCharCode = 6075 Then
                        '-------------------------------------------
                        'SPECIAL CASE : SRAU U
                        '-------------------------------------------
                        IndexInText += 1
                        ' Code 6075 is joined only with a following 6086 or 6087. Any other
                        ' follower is stepped back over so it is handled on its own.
                        If IndexInText < Text.Length Then
                            SingleBase = CChar(Text.Substring(IndexInText, 1))
                            TempNextCharCode = AscW(SingleBase)
                            Select Case TempNextCharCode
                                Case 6086, 6087 'Advanced, Coeng
                                    ALBase.Add(("ុ" & SingleBase))
                                Case Else
                                    IndexInText -= 1
                                    ALBase.Add(CChar("ុ"))
                            End Select
                        Else
                            ' At the end of the text SingleBase still holds the 6075 character
                            ' itself, so it is added alone.
                            ALBase.Add((SingleBase))
                        End If
                    ElseIf CurrentCharCode = 6070 Then
                        '-------------------------------------------
                        'SPECIAL CASE : SRAU AA
                        '-------------------------------------------
                        IndexInText += 1
                        ' Same pattern as code 6075, but code 6070 joins only with a following
                        ' 6086.
                        If IndexInText < Text.Length Then
                            SingleBase = CChar(Text.Substring(IndexInText, 1))
                            TempNextCharCode = AscW(SingleBase)
                            Select Case TempNextCharCode
                                Case 6086 'Advanced
                                    ALBase.Add(("ា" & SingleBase))
                                Case Else
                                    IndexInText -= 1
                                    ALBase.Add(CChar("ា"))
                            End Select
                        Else
                            ALBase.Add((SingleBase))
                        End If
                    ElseIf CurrentCharCode = 6081 Then
                        '-------------------------------------------
                        'SPECIAL CASE : SRAU E
                        '-------------------------------------------
                        IndexInText += 1
                        ' Code 6081 joins only with a following 6087; otherwise its literal goes
                        ' in alone, and at the end of the text the character itself is added.
                        If IndexInText < Text.Length Then
                            SingleBase = CChar(Text.Substring(IndexInText, 1))
                            TempNextCharCode = AscW(SingleBase)
                            Select Case TempNextCharCode
                                Case 6087 'Coeng
                                    ALBase.Add(("េ" & SingleBase))
                                Case Else
                                    IndexInText -= 1
                                    ALBase.Add(CChar("េ"))
                            End Select
                        Else
                            ALBase.Add((SingleBase))
                        End If
                    ElseIf CurrentCharCode = 6084 Then
                        '-------------------------------------------
                        'SPECIAL CASE : SRAU OE
                        '-------------------------------------------
                        IndexInText += 1
                        ' Code 6084 follows the same rule as code 6081 and joins only with a
                        ' following 6087.
                        If IndexInText < Text.Length Then
                            SingleBase = CChar(Text.Substring(IndexInText, 1))
                            TempNextCharCode = AscW(SingleBase)
                            Select Case TempNextCharCode
                                Case 6087 'Coeng
                                    ALBase.Add(("ោ" & SingleBase))
                                Case Else
                                    IndexInText -= 1
                                    ALBase.Add(CChar("ោ"))
                            End Select
                        Else
                            ALBase.Add((SingleBase))
                        End If
                    ElseIf CurrentCharCode = &H200B Or CurrentCharCode = &H200C Or CurrentCharCode = &H200D Then
                        '<zeroWidth></zeroWidth>
                    ElseIf CurrentCharCode = 6088 Or CurrentCharCode = 6092 Or CurrentCharCode = 6093 Or CurrentCharCode = 6094 Or CurrentCharCode = 6095 Or CurrentCharCode = 6096 Or CurrentCharCode = 6097 Then
                        '<Unrequired CODE>
                    Else
                        ' Characters matching no case above, including ones outside the Khmer
                        ' block such as spaces or Latin letters, pass through as single Char
                        ' items. The zero-width codes &H200B to &H200D, code 6088 and codes 6092
                        ' to 6097 reach the empty branches above and are dropped.
                        ALBase.Add(SingleBase)
                    End If
                End If
            Next
            Return ALBase
        Catch ex As Exception
            Throw New System.Exception(Me.GetType().ToString + " -error- Public Function Split(String)ArrayList Implements IKhmrCharSpliter.Split" + ChrW(13) + ChrW(10) + "-------------------------" + ChrW(13) + ChrW(10) + ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' A plain membership test against the constructor-built table. Split uses it to decide which
    ''' characters stand alone and which may follow code 6098.
    ''' </summary>
    Public Function IsKhmerConsonant(ByVal Character As Char) As Boolean
        Try
            If KhmerConsonants.ContainsKey(Character) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New System.Exception(Me.GetType().ToString + " -error- Public Function IsKhmerConsonant(Char) Boolean" + ChrW(13) + ChrW(10) + "-------------------------" + ChrW(13) + ChrW(10) + ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Fills the passed table in place with 52 keys, each the first Char of its literal taken by
    ''' CChar. Hashtable.Add throws on a repeated key, so listing a character twice would make the
    ''' constructor fail.
    ''' </summary>
    Private Sub InitKhmerConsonants(ByVal ALKhmerConsonant As Hashtable)
        Try
            ALKhmerConsonant.Add(CChar("ក"), 1)
            ALKhmerConsonant.Add(CChar("ខ"), 1)
            ALKhmerConsonant.Add(CChar("គ"), 1)
            ALKhmerConsonant.Add(CChar("ឃ"), 1)
            ALKhmerConsonant.Add(CChar("ង"), 1)
            ALKhmerConsonant.Add(CChar("ច"), 1)
            ALKhmerConsonant.Add(CChar("ឆ"), 1)
            ALKhmerConsonant.Add(CChar("ជ"), 1)
            ALKhmerConsonant.Add(CChar("ឈ"), 1)
            ALKhmerConsonant.Add(CChar("ញ"), 1)
            ALKhmerConsonant.Add(CChar("ដ"), 1)
            ALKhmerConsonant.Add(CChar("ឋ"), 1)
            ALKhmerConsonant.Add(CChar("ឌ"), 1)
            ALKhmerConsonant.Add(CChar("ឍ"), 1)
            ALKhmerConsonant.Add(CChar("ណ"), 1)
            ALKhmerConsonant.Add(CChar("ត"), 1)
            ALKhmerConsonant.Add(CChar("ថ"), 1)
            ALKhmerConsonant.Add(CChar("ទ"), 1)
            ALKhmerConsonant.Add(CChar("ធ"), 1)
            ALKhmerConsonant.Add(CChar("ន"), 1)
            ALKhmerConsonant.Add(CChar("ប"), 1)
            ALKhmerConsonant.Add(CChar("ផ"), 1)
            ALKhmerConsonant.Add(CChar("ព"), 1)
            ALKhmerConsonant.Add(CChar("ភ"), 1)
            ALKhmerConsonant.Add(CChar("ម"), 1)
            ALKhmerConsonant.Add(CChar("យ"), 1)
            ALKhmerConsonant.Add(CChar("រ"), 1)
            ALKhmerConsonant.Add(CChar("ល"), 1)
            ALKhmerConsonant.Add(CChar("វ"), 1)
            ALKhmerConsonant.Add(CChar("ឝ"), 1)
            ALKhmerConsonant.Add(CChar("ឞ"), 1)
            ALKhmerConsonant.Add(CChar("ស"), 1)
            ALKhmerConsonant.Add(CChar("ហ"), 1)
            ALKhmerConsonant.Add(CChar("ឡ"), 1)
            ALKhmerConsonant.Add(CChar("អ"), 1)
            ALKhmerConsonant.Add(CChar("ឣ"), 1)
            ALKhmerConsonant.Add(CChar("ឤ"), 1)
            ALKhmerConsonant.Add(CChar("ឥ"), 1)
            ALKhmerConsonant.Add(CChar("ឦ"), 1)
            ALKhmerConsonant.Add(CChar("ឧ"), 1)
            ALKhmerConsonant.Add(CChar("ឨ"), 1)
            ALKhmerConsonant.Add(CChar("ឩ"), 1)
            ALKhmerConsonant.Add(CChar("ឪ"), 1)
            ALKhmerConsonant.Add(CChar("ឫ"), 1)
            ALKhmerConsonant.Add(CChar("ឬ"), 1)
            ALKhmerConsonant.Add(CChar("ឭ"), 1)
            ALKhmerConsonant.Add(CChar("ឮ"), 1)
            ALKhmerConsonant.Add(CChar("ឯ"), 1)
            ALKhmerConsonant.Add(CChar("ឰ"), 1)
            ALKhmerConsonant.Add(CChar("ឱ"), 1)
            ALKhmerConsonant.Add(CChar("ឲ"), 1)
            ALKhmerConsonant.Add(CChar("ឳ"), 1)
        Catch ex As Exception
            Throw New System.Exception(Me.GetType().ToString + " -error- Private Sub InitKhmerConsonants(Hashtable)" + ChrW(13) + ChrW(10) + "-------------------------" + ChrW(13) + ChrW(10) + ex.Message)
        End Try
    End Sub

End Class
