' Scans ranges of a Word document for runs of text that qualify as a phrase of the chosen
' PhraseType. Each phrase found is published through the PhraseChange event, and any reply the
' handler supplies is written back, switching the font when the phrase's font appears in a mapping
' loaded from data\FontType.dat. GetKhmerPhrase walks text ranges, and the check* and Access*
' methods feed it footnote, endnote, comment and header/footer ranges. Shapes, inline shapes and
' hyperlinks go to their own handlers, which follow the same steps: fill the phrase fields, raise
' the event, apply ReplaceText, clear it. detectFootnote pads footnote reference marks with spaces
' and remove_footnote_space strips such padding again.
Partial Public Class KhmerPhrase

    ''' <summary>
    ''' Start and end character offsets in the Word story; inside this class the name Range means
    ''' this structure, so Word's range type is written as Word.Range.
    ''' </summary>
    Private Structure Range
        Dim StartRange As Integer
        Dim Endrange As Integer
    End Structure
    ''' <summary>
    ''' A phrase being built up: accumulated text, its offsets, and the font name and size of the
    ''' word that started it; Text equal to Nothing or empty means no phrase is in progress.
    ''' </summary>
    Private Structure StStringRange
        Dim Text As String
        Dim Range As Range
        Dim FontName As String
        Dim FontSize As Integer
    End Structure
    ''' <summary>
    ''' Chooses how a phrase start is recognised: KhmerUnicode by the code point of the first
    ''' character, KhmerASCII by whether the word's font name is a key of the font list.
    ''' </summary>
    Public Enum PhraseType
        KhmerUnicode = 1
        KhmerASCII = 2
    End Enum

    ''' <summary>
    ''' Raised synchronously; a handler reads PhraseText, PhraseFontName and the offsets and may set
    ''' ReplaceText before returning, and the raising method then applies that reply.
    ''' </summary>
    Public Event PhraseChange()
    ''' <summary>
    ''' Reply from the event handler; Nothing or empty means leave the phrase as it is. Scanners
    ''' reset it after each phrase so one reply is not reused for the next.
    ''' </summary>
    Private varReplaceText As String
    ''' <summary>
    ''' Offsets of the last text phrase published by GetKhmerPhrase; the shape and hyperlink
    ''' handlers do not update them.
    ''' </summary>
    Private varStartRng As Integer
    Private varEndRng As Integer
    Private varPhraseText As String
    Private varPhraseFontName As String
    Private varwdoc As Word.Document
    ''' <summary>
    ''' Maps a font name to a two-element String array: the replacement font name and a size factor
    ''' read with CDbl.
    ''' </summary>
    Private HSFontList As Hashtable

    ''' <summary>
    ''' Only stores the reply; the scanners apply it after PhraseChange returns, so it is meant to
    ''' be set from inside the handler.
    ''' </summary>
    Public WriteOnly Property ReplaceText() As String
        Set(ByVal Value As String)
            varReplaceText = Value
        End Set
    End Property
    ''' <summary>
    ''' Late-bound overload: calls Range(start, end) on Obj with the stored phrase offsets and, if
    ''' that span has text, selects it and overwrites it at once. Obj must expose such a Range
    ''' method, as a Word.Document does.
    ''' </summary>
    Public WriteOnly Property ReplaceText(ByVal Obj As Object) As String
       Set(ByVal Value As String)
            If Obj.Range(varStartRng, varEndRng).Text <> Nothing Then
                varReplaceText = Value
                Obj.Range(varStartRng, varEndRng).Select()
                Obj.Range(varStartRng, varEndRng).Text = varReplaceText
            End If
        End Set
    End Property
    
    Public WriteOnly Property ReplaceText(ByVal MyRange As Word.Range) As String
        Set(ByVal Value As String)
            ' SetRange moves the caller's own range object onto the stored phrase offsets before
            ' the text test and the write.
            MyRange.SetRange(varStartRng, varEndRng)
            If MyRange.Text <> Nothing Then
                varReplaceText = Value
                MyRange.Select()
                MyRange.Text = varReplaceText
            End If
        End Set
    End Property
    Public ReadOnly Property StartRng() As Integer
        Get
            Return varStartRng
        End Get
    End Property
    Public ReadOnly Property EndRng() As Integer
        Get
            Return varEndRng
        End Get
    End Property
    Public ReadOnly Property PhraseText() As String
        Get
            Return varPhraseText
        End Get
    End Property
    Public ReadOnly Property PhraseFontName() As String
        Get
            Return varPhraseFontName
        End Get
    End Property

    'Detect Khmer Phrase in Specific Range of Word Document
    Public Sub GetKhmerPhrase(ByVal Rng As Word.Range, ByVal PType As PhraseType, Optional ByVal OrgType As String = "")
        ' Each step takes the word under BaseRange.StartRange, starts a phrase when a word
        ' qualifies for PType, and appends following words until CheckPhrase reports an end. The
        ' phrase is then published, PhraseChange is raised and any reply is written back.
        ' BaseRange is shifted by every length change a replacement causes, so the walk stays
        ' aligned with the edited text.
        Dim BaseRange As Range
        Dim MyRange As StStringRange
        Dim strRng As StStringRange
        Dim myWrange, MyWrange1 As Word.Range
        Dim myhyper As Word.Hyperlink
        Dim myshape As Word.Shape
        Dim hyperlen As Integer
        Dim i As Integer
        Dim firstChar As Char
        Dim Myfontlist As Hashtable
        Dim phraseStatus As Boolean
        Dim retstring As String

        strRng = Nothing
        myWrange = Nothing
        hyperlen = 0
        i = 0
        Myfontlist = Nothing
        myshape = Nothing

        Static InPhrase As Boolean = False

        Try
            ' Runs on the whole document on every call, trimming hyperlink display text and
            ' spacing hyperlinks apart from their neighbours.
            Call DocumentNormalization()
            ' myWrange, MyWrange1 and Rng all refer to one Range object, so each SetRange below
            ' moves all of them; that is why the original bounds are copied into BaseRange first.
            myWrange = Rng

            BaseRange.StartRange = Rng.Start
            BaseRange.Endrange = Rng.End
            strRng = Nothing

            Do While (BaseRange.StartRange < BaseRange.Endrange)
                ' Pumps the Windows message queue so the UI stays responsive during long walks;
                ' other event handlers can run at this point.
                System.Windows.Forms.Application.DoEvents()
                ' A one-character range; its Words collection then yields the word containing that
                ' character.
                myWrange.SetRange(BaseRange.StartRange, BaseRange.StartRange + 1)
                If myWrange.Words.Count > 0 Then
                    MyRange.Text = ""
                    ' to get words' start of Word range
                    MyRange.Range.StartRange = myWrange.Words.Item(1).Start
                    ' If the word begins at or after the current position, its full text and end
                    ' are taken; otherwise the position is inside a word and only that single
                    ' character is taken.
                    If myWrange.Words.Item(1).Start >= BaseRange.StartRange Then
                        For i = 1 To myWrange.Words.Count
                            MyRange.Text = MyRange.Text & myWrange.Words.Item(i).Text
                            If i > 1 And MyRange.Range.Endrange = myWrange.Words.Item(myWrange.Words.Count).End Then
                                MyRange.Range.Endrange = MyRange.Range.Endrange + 1
                            Else
                                MyRange.Range.Endrange = myWrange.Words.Item(myWrange.Words.Count).End
                            End If
                        Next
                    Else
                        MyRange.Text = myWrange.Text
                        MyRange.Range.StartRange = BaseRange.StartRange
                        MyRange.Range.Endrange = MyRange.Range.StartRange + 1
                    End If
                    MyRange.FontName = myWrange.Font.Name
                    MyRange.FontSize = myWrange.Font.Size

                    ' The span is selected visibly in Word for every caller except one passing
                    ' OrgType exactly "COMMENT".
                    If OrgType <> "COMMENT" Then
                        MyWrange1 = Rng
                        MyWrange1.SetRange(MyRange.Range.StartRange, MyRange.Range.Endrange)
                        MyWrange1.Select()
                        MyWrange1 = Nothing
                    End If

                    ' Only the first character of the word decides; a word starting with a control
                    ' character such as a tab or paragraph mark is treated as a separator.
                    firstChar = myWrange.Words.Item(1).Text(0)
                    If Not Char.IsControl(firstChar) Then
                        ' With no phrase in progress, a non-blank word starts one only if it
                        ' qualifies for PType; a phrase in progress absorbs the word and extends
                        ' its end without any test.
                        If strRng.Text = Nothing Then
                            If MyRange.Text.Trim.Length > 0 Then
                                Select Case PType
                                    Case PhraseType.KhmerUnicode
                                        ' AscW reads the first character of the string, so the
                                        ' word must begin with a code point from &H1780 through
                                        ' &H17F9, which is 6016 to 6137 in decimal.
                                        If AscW(MyRange.Text) >= &H1780 And AscW(MyRange.Text) <= &H17F9 Then
                                            strRng.Text = MyRange.Text
                                            strRng.FontName = MyRange.FontName
                                            strRng.FontSize = MyRange.FontSize
                                            strRng.Range.StartRange = MyRange.Range.StartRange
                                            strRng.Range.Endrange = MyRange.Range.Endrange
                                        End If

                                    Case PhraseType.KhmerASCII
                                        ' The characters are not examined here; a word starts a
                                        ' phrase whenever its font name is a key of the font list.
                                        If HSFontList.ContainsKey(MyRange.FontName) Then
                                            strRng.Text = MyRange.Text
                                            strRng.FontName = MyRange.FontName
                                            strRng.FontSize = MyRange.FontSize
                                            strRng.Range.StartRange = MyRange.Range.StartRange
                                            strRng.Range.Endrange = MyRange.Range.Endrange
                                        End If
                                End Select
                            End If
                        Else
                            strRng.Text = strRng.Text & MyRange.Text
                            strRng.Range.Endrange = MyRange.Range.Endrange
                        End If

                    Else
                        ' to reset control character to space
                        strRng.Text = strRng.Text & IIf((strRng.Text <> Nothing), " ", Nothing)
                        ' The end still moves past the control character, so a phrase can span it
                        ' while its text shows a space; with no phrase in progress the text stays
                        ' empty, which still counts as no phrase.
                        strRng.Range.Endrange = MyRange.Range.Endrange
                    End If


                    myWrange.SetRange(MyRange.Range.StartRange, MyRange.Range.Endrange)
                    ' Hyperlinks inside the current word are handled on their own and interrupt
                    ' any phrase being gathered.
                    If myWrange.Hyperlinks.Count > 0 Then
                        For Each myhyper In myWrange.Hyperlinks
                            If myhyper.TextToDisplay.Length > 0 Then
                                ' The link's text length before its replacement.
                                hyperlen = myhyper.TextToDisplay.Length
                                Call GetHyperlinkINRange(myhyper, PType)
                                myWrange.SetRange(myhyper.Range.Start, myhyper.Range.End)
                                ' Resume right after the hyperlink, whose end already reflects any
                                ' replacement of its display text.
                                BaseRange.StartRange = myhyper.Range.End
                                ' Example: a display text of 5 characters replaced by one of 8
                                ' moves the scan end by +3.
                                BaseRange.Endrange = BaseRange.Endrange + (myhyper.TextToDisplay.Length - hyperlen)
                                ' The phrase in progress is dropped and the reply cleared, because
                                ' GetHyperlinkINRange does not clear it itself.
                                strRng = Nothing
                                varReplaceText = Nothing
                            End If
                        Next myhyper
                    End If

                    ' A phrase is in progress: CheckPhrase decides whether it ends at this word.
                    If strRng.Text <> Nothing Then
                        ' Check PhraseAbbreviation Or EndPhrase
                        If (CheckPhrase(strRng, BaseRange, PType)) Then

                            phraseStatus = False
                            ' The first character is checked again by the number of decimal digits
                            ' in its code: fewer than 4 for KhmerASCII (e.g. 65 for "A"), exactly
                            ' 4 for KhmerUnicode (e.g. 6016).
                            Select Case PType
                                Case PhraseType.KhmerASCII
                                    phraseStatus = IIf(AscW(strRng.Text).ToString.Length < 4, True, False)

                                Case PhraseType.KhmerUnicode
                                    phraseStatus = IIf(AscW(strRng.Text).ToString.Length = 4, True, False)
                            End Select
                            If phraseStatus Then

                                varPhraseText = strRng.Text.Trim 'string phrase
                                varStartRng = strRng.Range.StartRange                                   'starting phrase
                                ' Trailing whitespace gathered with the last word is left out of
                                ' EndRng; "abc " starting at 10 gives offsets 10 to 13.
                                strRng.Range.Endrange = strRng.Range.StartRange + strRng.Text.Trim.Length
                                varEndRng = strRng.Range.Endrange   'Ending phrase
                                varPhraseFontName = strRng.FontName 'Font name of phrase

                                ' The handler runs here and may set ReplaceText.
                                RaiseEvent PhraseChange()

                                If varReplaceText <> Nothing Then
                                    myWrange.SetRange(varStartRng, varEndRng)
                                    If myWrange.Text <> Nothing Then
                                        If OrgType <> "COMMENT" Then
                                            myWrange.Select()
                                        End If
                                        myWrange.Text = varReplaceText
                                        ' Fonts in the list are switched to their mapped font,
                                        ' with the size multiplied by the stored factor and
                                        ' rounded by CInt; both the regular and the complex-script
                                        ' (Bi) properties are set. Size 12 with factor 1.5 becomes
                                        ' 18.
                                        If HSFontList.ContainsKey(strRng.FontName) Then
                                            myWrange.Font.Size = CInt(strRng.FontSize * CDbl(HSFontList.Item(strRng.FontName)(1)))
                                            myWrange.Font.Name = HSFontList.Item(strRng.FontName)(0)
                                            myWrange.Font.SizeBi = CInt(strRng.FontSize * CDbl(HSFontList.Item(strRng.FontName)(1)))
                                            myWrange.Font.NameBi = HSFontList.Item(strRng.FontName)(0)
                                        End If
                                        ' Holding the reply here lets the shift below measure the
                                        ' length change.
                                        strRng.Text = varReplaceText

                                    End If
                                End If
                                ' Example: a 4-character phrase ending at 14, replaced by 6
                                ' characters, gives a shift of +2, so the walk resumes at 16 and
                                ' the scan end grows by 2; with no reply the shift is 0.
                                BaseRange.StartRange = strRng.Range.Endrange + (strRng.Text.Trim.Length - varPhraseText.Length)
                                BaseRange.Endrange = BaseRange.Endrange + (strRng.Text.Trim.Length - varPhraseText.Length)
                            Else
                                ' The first-character check failed: skip past the gathered text
                                ' without publishing it.
                                BaseRange.StartRange = strRng.Range.Endrange
                            End If
                            strRng = Nothing
                            varReplaceText = Nothing
                        Else
                            ' Phrase not finished: continue at its end so the next word is
                            ' appended.
                            BaseRange.StartRange = strRng.Range.Endrange
                        End If
                    Else
                        ' No phrase: jump to the end of the current word, guarded so the walk
                        ' never moves backwards.
                        If BaseRange.StartRange < myWrange.End Then
                            BaseRange.StartRange = myWrange.End
                        End If
                    End If
                End If
            Loop
        Catch ex As Exception
            ' Logs the partial phrase (or NOTHING) together with the caller's OrgType, then
            ' rethrows so the caller still sees the failure.
            If strRng.Text <> Nothing Then
                retstring = strRng.Text & vbTab & " IN:" & OrgType
            Else
                retstring = "NOTHING" & vbTab & " IN:" & OrgType
            End If

            Call SaveError(ex.Message, retstring)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Walks each footnote range of the constructor's document with the default OrgType, so each
    ''' span is selected as it is read.
    ''' </summary>
    Public Sub checkFootnote(ByRef Doc As Word.Document, ByVal Ptype As PhraseType)
        Dim myFn As Word.Footnote 'Word.Footnote

        If varwdoc.Footnotes.Count > 0 Then
            If varwdoc.Footnotes.Count > 0 Then
                For Each myFn In varwdoc.Footnotes
                    Call GetKhmerPhrase(myFn.Range, Ptype)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same walk as for footnotes, applied to each endnote range of the constructor's document.
    ''' </summary>
    Public Sub checkEndnotes(ByRef Doc As Word.Document, ByVal Ptype As PhraseType)
        Dim myEN As Word.Endnote
        If varwdoc.Endnotes.Count > 0 Then
            If varwdoc.Endnotes.Count > 0 Then
                For Each myEN In varwdoc.Endnotes
                    Call GetKhmerPhrase(myEN.Range, Ptype)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes each floating shape of the document, canvases included, to GetShapeINRange.
    ''' </summary>
    Public Sub checkShapes(ByRef Doc As Word.Document, ByVal Ptype As PhraseType)
        Dim myShape As Word.Shape
        If varwdoc.Shapes.Count > 0 Then
            For Each myShape In varwdoc.Shapes
                Call GetShapeINRange(myShape, Ptype)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Comment ranges are walked with the default OrgType, so they are selected too; only the exact
    ''' text "COMMENT" turns selection off.
    ''' </summary>
    Public Sub checkComment(ByRef Doc As Word.Document, ByVal Ptype As PhraseType)
        Dim Pcomment As Word.Comment
        If varwdoc.Comments.Count > 0 Then
            If varwdoc.Comments.Count > 0 Then
                For Each Pcomment In varwdoc.Comments
                    Call GetKhmerPhrase(Pcomment.Range, Ptype)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each inline shape goes to GetInLShapeINRange, where errors are suppressed, so a shape whose
    ''' TextEffect cannot be read is passed over.
    ''' </summary>
    Public Sub checkInlineShape(ByRef Doc As Word.Document, ByVal Ptype As PhraseType)
        Dim myIls As Word.InlineShape
        If varwdoc.Range.InlineShapes.Count > 0 Then
            For Each myIls In varwdoc.InlineShapes
                Call GetInLShapeINRange(myIls, Ptype)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Puts two spaces on each side of every footnote reference mark unless a space is already
    ''' there, keeping the mark apart from neighbouring words; remove_footnote_space strips such
    ''' runs.
    ''' </summary>
    Public Sub detectFootnote()
        Dim myFn As Word.Footnote
        If varwdoc.Footnotes.Count > 0 Then
            For Each myFn In varwdoc.Footnotes
                If myFn.Range.Start > 0 Then
                    If varwdoc.Range(myFn.Reference.Start - 1, myFn.Reference.Start).Text <> " " Then
                        ' An empty range at the mark's start makes the assignment an insertion
                        ' rather than a replacement.
                        varwdoc.Range(myFn.Reference.Start, myFn.Reference.Start).Text = "  "
                    End If
                    ' Reference.End is read after the first insertion, so it already includes that
                    ' shift.
                    If varwdoc.Range(myFn.Reference.End, myFn.Reference.End + 1).Text <> " " Then
                        varwdoc.Range(myFn.Reference.End, myFn.Reference.End).Text = "  "
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Deletes any two-space run directly before or after each reference mark; this removes
    ''' detectFootnote's padding but also any double space already in that place.
    ''' </summary>
    Public Sub remove_footnote_space()
        Dim myFn As Word.Footnote
        For Each myFn In varwdoc.Footnotes
            If myFn.Range.Start > 0 Then
                If varwdoc.Range(myFn.Reference.Start - 2, myFn.Reference.Start).Text = "  " Then
                    varwdoc.Range(myFn.Reference.Start - 2, myFn.Reference.Start).Text = ""

                End If

                ' Reference.End is read again after the deletion before the mark, so the offsets
                ' here are current.
                If varwdoc.Range(myFn.Reference.End, myFn.Reference.End + 2).Text = "  " Then
                    varwdoc.Range(myFn.Reference.End, myFn.Reference.End + 2).Text = ""
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Handles a WordArt-style inline shape by its TextEffect text, following the same publish,
    ''' raise, replace and clear steps as the text walk.
    ''' </summary>
    Public Sub GetInLShapeINRange(ByVal Shape As Word.InlineShape, ByVal PType As PhraseType)
        ' Any failing statement is skipped; if evaluating an If condition fails, execution resumes
        ' inside its block. With empty text AscW fails, firstCharCode stays 0 and so passes the
        ' KhmerASCII digit test.
        On Error Resume Next
        Dim firstCharCode As Integer

        Select Case PType
            Case PhraseType.KhmerASCII
                firstCharCode = AscW(Shape.TextEffect.Text)
                If firstCharCode.ToString.Length < 4 Then
                    If HSFontList.ContainsKey(Shape.TextEffect.FontName) Then
                        varPhraseText = Shape.TextEffect.Text
                        varPhraseFontName = Shape.TextEffect.FontName
                        RaiseEvent PhraseChange()
                        ' Trim treats Nothing as empty, so only a non-blank reply is applied.
                        If Trim(varReplaceText) <> "" Then
                            Shape.TextEffect.Text = varReplaceText
                            ' The size is scaled while FontName still holds the original key;
                            ' after the rename the lookup would use the new name.
                            Shape.TextEffect.FontSize = Shape.TextEffect.FontSize * CDbl(HSFontList.Item(Shape.TextEffect.FontName)(1))
                            Shape.TextEffect.FontName = HSFontList.Item(Shape.TextEffect.FontName)(0)
                        End If
                    End If
                End If

            Case PhraseType.KhmerUnicode
                firstCharCode = AscW(Shape.TextEffect.Text)
                If firstCharCode.ToString.Length = 4 Then
                    ' Offsets are not set for shapes; StartRng and EndRng keep the values of the
                    ' last text phrase.
                    varPhraseText = Shape.TextEffect.Text 'KhmerChar
                    varPhraseFontName = Shape.TextEffect.FontName 'Font Name
                    RaiseEvent PhraseChange()
                    If Trim(varReplaceText) <> "" Then
                        Shape.TextEffect.Text = varReplaceText
                    End If
                End If
        End Select
        ' Cleared so a later shape is not given this shape's reply.
        varReplaceText = Nothing

    End Sub

    ''' <summary>
    ''' Trims each hyperlink's display text and puts a space before and after it unless one is
    ''' already there or the hyperlink sits at the document's start or end; this separates
    ''' hyperlinks from surrounding text when GetKhmerPhrase splits words.
    ''' </summary>
    Private Sub DocumentNormalization()
        Dim myhyper As Word.Hyperlink
        Try
            'Check Hyperlink in Word
            If varwdoc.Hyperlinks.Count > 0 Then
                For Each myhyper In varwdoc.Hyperlinks
                    ' Hyperlinks with blank display text are left untouched.
                    If myhyper.TextToDisplay.Trim.Length > 0 Then
                        myhyper.TextToDisplay = myhyper.TextToDisplay.Trim
                        If myhyper.Range.Start > 0 Then
                            If varwdoc.Range(myhyper.Range.Start - 1, myhyper.Range.Start).Text <> " " Then
                                varwdoc.Range(myhyper.Range.Start, myhyper.Range.Start).Text = " "
                            End If
                        End If
                        If myhyper.Range.End < varwdoc.Range.End Then
                            If varwdoc.Range(myhyper.Range.End, myhyper.Range.End + 1).Text <> " " Then
                                varwdoc.Range(myhyper.Range.End, myhyper.Range.End).Text = " "
                            End If
                        End If
                    End If
                Next myhyper
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Dispatches by hyperlink kind: inline-shape and shape hyperlinks go to the shape handlers,
    ''' while text hyperlinks are tested by the first character of their display text and, for
    ''' KhmerASCII, by the font of the hyperlink range.
    ''' </summary>
    Private Sub GetHyperlinkINRange(ByVal Hyper As Word.Hyperlink, ByVal PType As PhraseType)

        Dim hytext As String
        Dim fltsize As Single
        Dim MyRange As Word.Range
        Dim firstCharCode As Integer
        Try
            Select Case Hyper.Type
                Case Microsoft.Office.Core.MsoHyperlinkType.msoHyperlinkInlineShape
                    Call GetInLShapeINRange(Hyper.Shape, PType)
                Case Microsoft.Office.Core.MsoHyperlinkType.msoHyperlinkRange
                    If Hyper.TextToDisplay.Length > 0 Then
                        Select Case PType
                            Case PhraseType.KhmerASCII
                                firstCharCode = AscW(Hyper.TextToDisplay)
                                If firstCharCode.ToString.Length < 4 Then
                                    If HSFontList.ContainsKey(Hyper.Range.Font.Name) Then
                                        varPhraseText = Hyper.TextToDisplay       'Khmerchar
                                        varPhraseFontName = Hyper.Range.Font.Name       'Font Name
                                        RaiseEvent PhraseChange()
                                        If varReplaceText <> Nothing Then
                                            ' Font size and name are read from the first character
                                            ' before the display text is replaced, and that name
                                            ' is the key for the size factor and the mapped font.
                                            MyRange = Hyper.Range
                                            MyRange.SetRange(Hyper.Range.Start, Hyper.Range.Start + 1)
                                            fltsize = MyRange.Font.Size
                                            hytext = MyRange.Font.Name
                                            Hyper.TextToDisplay = varReplaceText
                                            Hyper.Range.Font.Size = fltsize * CDbl(HSFontList.Item(hytext)(1))
                                            Hyper.Range.Font.SizeBi = fltsize * CDbl(HSFontList.Item(hytext)(1))

                                            ' Latin (Name, NameAscii) and complex-script (NameBi)
                                            ' font names are all set to the mapped font.
                                            Hyper.Range.Font.Name = HSFontList.Item(hytext)(0)
                                            Hyper.Range.Font.NameAscii = HSFontList.Item(hytext)(0)

                                            Hyper.Range.Font.NameBi = HSFontList.Item(hytext)(0)
                                        End If

                                    End If
                                End If
                            Case PhraseType.KhmerUnicode
                                firstCharCode = AscW(Hyper.TextToDisplay)
                                If firstCharCode.ToString.Length = 4 Then
                                    varPhraseText = Hyper.TextToDisplay
                                    varPhraseFontName = Hyper.Range.Font.Name
                                    RaiseEvent PhraseChange()
                                    If varReplaceText <> Nothing Then
                                        Hyper.TextToDisplay = varReplaceText
                                    End If

                                End If
                        End Select
                    End If

                Case Microsoft.Office.Core.MsoHyperlinkType.msoHyperlinkShape
                    Call GetShapeINRange(Hyper.Shape, PType)

            End Select
        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Same as checkShapes except that drawing canvases are left out.
    ''' </summary>
    Public Sub AccessShape(ByVal PType As PhraseType)
        Dim myshape As Word.Shape
        For Each myshape In varwdoc.Shapes
            If myshape.Type <> Microsoft.Office.Core.MsoShapeType.msoCanvas Then
                Call GetShapeINRange(myshape, PType)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only the first section's primary header and footer are walked; "HEADERFOOTER" is not
    ''' "COMMENT", so their spans are still selected.
    ''' </summary>
    Public Sub AccessHeaderFooter(ByVal PType As PhraseType)
        Call GetKhmerPhrase(varwdoc.Sections.Item(1).Headers.Item(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range, PType, "HEADERFOOTER")
        Call GetKhmerPhrase(varwdoc.Sections.Item(1).Footers.Item(Word.WdHeaderFooterIndex.wdHeaderFooterPrimary).Range, PType, "HEADERFOOTER")
    End Sub

    ''' <summary>
    ''' The font list is loaded here; if data\FontType.dat is not found relative to the current
    ''' working directory, the StreamReader throws and no instance is created.
    ''' </summary>
    Public Sub New(ByVal Wdoc As Word.Document)
        varwdoc = Wdoc
        Call LoadFontList()
    End Sub

    ''' <summary>
    ''' VB's And binds tighter than Or, so each test reads: the last character ends the phrase, or
    ''' the phrase has reached the scan end and is non-blank. The first character must then still
    ''' pass the type's digit-count rule.
    ''' </summary>
    Private Function CheckPhrase(ByVal strRange As StStringRange, ByVal BaseRange As Range, ByVal PType As PhraseType) As Boolean
        Select Case PType
            Case PhraseType.KhmerASCII
                If strRange.Text.Trim <> "" Then
                    ' For KhmerASCII the phrase ends when its last character falls outside
                    ' CheckChar's set, e.g. a trailing space (32).
                    If Not CheckChar(strRange.Text.Substring(strRange.Text.Length - 1)) Or strRange.Range.Endrange = BaseRange.Endrange And strRange.Text.Trim <> "" Then
                        '--- Check PhraseAbbreviation State----
                        If AscW(strRange.Text).ToString.Length < 4 Then
                            Return True
                        End If
                    End If
                End If

            Case PhraseType.KhmerUnicode
                If strRange.Text.Trim <> "" Then
                    ' For KhmerUnicode it ends when the last character's code has fewer than 4
                    ' digits, e.g. a trailing space (32) or a Latin letter.
                    If CheckUnicodeChar(strRange.Text.Substring(strRange.Text.Length - 1)) Or strRange.Range.Endrange = BaseRange.Endrange And strRange.Text.Trim <> "" Then
                        If AscW(strRange.Text).ToString.Length = 4 Then
                            Return True
                        End If
                    End If
                End If
        End Select
        Return False
    End Function

    ''' <summary>
    ''' True for codes 33 to 126, 161 to 254 and 8216 to 8217; space (32) is excluded, which lets a
    ''' trailing space end a KhmerASCII phrase.
    ''' </summary>
    Private Function CheckChar(ByVal KhChar As String) As Boolean
        Dim charCode As Integer
        charCode = IIf(KhChar <> Nothing, AscW(KhChar), -1)
        If (charCode >= 33 And charCode <= 126) Or (charCode >= 161 And charCode <= 254) Or (charCode >= 8216 And charCode <= 8217) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' True when the code is below 1000, measured by its decimal text having fewer than 4
    ''' characters.
    ''' </summary>
    Private Function CheckUnicodeChar(ByVal KhChar As String) As Boolean
        Dim charCode As Integer
        charCode = IIf(KhChar <> Nothing, AscW(KhChar), -1)
        If charCode.ToString.Length < 4 Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Uses Asc rather than AscW, so the code comes from the system's default code page. It also
    ''' accepts space (32) and requires FontName to be a key of the font list.
    ''' </summary>
    Private Function CheckChar(ByVal FontName As String, ByVal KhChar As String) As Boolean
        Dim charCode As Integer
        charCode = IIf(KhChar <> Nothing, Asc(KhChar), -1)
        If (HSFontList.ContainsKey(FontName) And ((charCode >= 32 And charCode <= 126) Or (charCode >= 161 And charCode <= 254) Or (charCode >= 8216 And charCode <= 8217))) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Each non-blank line not starting with #, ; or ' is split on "=" into key, mapped font name
    ''' and size factor; only the key is trimmed. A line "FontA=FontB=1.2" maps FontA to {"FontB",
    ''' "1.2"}. A repeated key keeps its first entry, and each such line needs at least two "="
    ''' signs or reading strArr(2) throws.
    ''' </summary>
    Private Sub LoadFontList()
        Dim sr As System.IO.StreamReader
        Dim strArr(2), fArr() As String
        Dim i As Integer
        sr = New System.IO.StreamReader("data\FontType.dat")
        HSFontList = New Hashtable
        i = 0
        Do While sr.Peek >= 0
            strArr = sr.ReadLine.Split("=")
            If Not IsNothing(strArr) Then
                If strArr(0).Trim.Length > 0 Then
                    If Not ((strArr(0).Trim.Chars(0) = "#") Or (strArr(0).Trim.Chars(0) = ";") Or (strArr(0).Trim.Chars(0) = "'")) Then
                        If Not HSFontList.ContainsKey(strArr(0).Trim) Then
                            fArr = New String() {strArr(1), strArr(2)}
                            HSFontList.Add(strArr(0).Trim, fArr)
                            fArr = Nothing
                        End If

                    End If
                End If
            End If
        Loop
        sr.Close()
    End Sub

    ''' <summary>
    ''' Appends a timestamped block with the document name, context and message to
    ''' data/PANERROR.txt; On Error Resume Next means a failure to write the log is ignored, so the
    ''' caller's rethrow still happens.
    ''' </summary>
    Private Sub SaveError(ByVal exStr As String, Optional ByVal OrgString As String = "")
        On Error Resume Next
        Dim objFileWriter As New System.IO.StreamWriter("data/PANERROR.txt", True)
        objFileWriter.WriteLine("=============================================")
        objFileWriter.WriteLine("DATE: " & Date.Now)
        objFileWriter.WriteLine("Document Name: " & varwdoc.Name)
        objFileWriter.WriteLine("Error String: " & OrgString)
        objFileWriter.WriteLine("Error message: " & exStr)
        objFileWriter.WriteLine("=============================================")
        objFileWriter.Close()
    End Sub
End Class
