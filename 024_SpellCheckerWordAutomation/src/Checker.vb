Option Explicit On

Imports BrivoNor
Imports CyvaVo

''' <summary>
''' Form that attaches to the running Word instance, checks the document on load and then ends the
''' process.
''' </summary>
Public Class Checker

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private wapp As Word.Application
    Private wdoc As Word.Document

    ''' <summary>
    ''' One entry per false word, linking it to its segment and to its character offset in
    ''' currentPhrase.
    ''' </summary>
    Public Structure wordRange
        Public indexSegment As Integer  'segment index is stored in a phrase segment
        Public startRange As Integer    'start range of the wordRange related to the whole phrase
        Public ReplacedWord As String   'replaced word is used for storing output from khSpellCheck dialog
    End Structure

    Public range As Word.Range

    Public WithEvents khPhrase As KhmerPhrase

    Private khmerworddetector As WordBigramModel

    Public dictChuonnat As Boolean = False

    Public currentPhrase As String    'original phrase did segmentation

    Public phraseSegment As Collection  'segment information was stored here

    Public falsewords() As wordRange    'falsewords container stored all falsewords information

    Public ReplacedPhrase As String     'replaced phrase is used for getting output phrase after replacement

    Function getSuggestions(ByVal indexFalseWord As Integer, Optional ByVal khDict As KhDictionary = KhDictionary.MIX_DICTIONARY) As String()
        Try
            Dim arrSuggestions(), aword As String
            arrSuggestions = Nothing
            ' indexSegment is the 1-based position in phraseSegment, as stored by
            ' initializeAttributes.
            Dim sWord As SegWord = phraseSegment.Item(falsewords(indexFalseWord).indexSegment)
            aword = sWord.Word

            If aword <> "" AndAlso aword <> Nothing Then
                If Not (sWord.ce = "" OrElse sWord.ce = Nothing) Then
                    If khDict = KhDictionary.CHOUNNAT_DICTIONARY Then
                        If khmerworddetector.wrdBigram.khmerDict.existCEInChounnatWithED(sWord.ce, sWord.Word) Then
                            arrSuggestions = khmerworddetector.wrdBigram.khmerDict.getWordsFromChounnatWithED(sWord.ce, sWord.Word)
                        End If
                    Else
                        arrSuggestions = khmerworddetector.wrdBigram.khmerDict.getWordsFromAllDictsWithED(sWord.ce, sWord.Word)
                    End If
                End If
            End If

            'then consider auto suggestion word, if this word is contained in Arraysuggestions, swap it to the first element of suggestions

            If Not arrSuggestions Is Nothing Then
                ' The search stops on a match or on the last element, so the test below is still
                ' needed to tell which.
                Dim i As Integer = -1
                Do
                    i += 1
                Loop While i < arrSuggestions.Length - 1 AndAlso arrSuggestions(i) <> sWord.autoSuggestWord
                If arrSuggestions(i) = sWord.autoSuggestWord Then

                    ' This is a swap, not a shift. With suggestions a, b, c and the auto
                    ' suggestion c, the result is c, b, a.
                    Dim tmp As String = arrSuggestions(0)
                    arrSuggestions(0) = arrSuggestions(i)
                    arrSuggestions(i) = tmp

                End If
            End If

            getSuggestions = arrSuggestions

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    Private Sub startChecking()
        Try

            If wapp.Selection.Range.End - wapp.Selection.Range.Start > 0 Then
                range = wapp.Selection.Range    'Return Word's selection range
                'For Word 10, if you lost focus in current document and
                '    focus it  again, selection range will be lost :(

                khPhrase.GetKhmerPhrase(wapp.Selection.Range, KhmerPhrase.PhraseType.KhmerUnicode, "")
            Else
                Dim i As Integer
                For i = 1 To wdoc.Paragraphs.Count
                    'Copy a single paragraph

                    range = wdoc.Paragraphs.Item(i).Range
                    'For Word 10, if you lost focus in current document and
                    '    focus it  again, selection range will be lost :(
                    khPhrase.GetKhmerPhrase(wdoc.Paragraphs.Item(i).Range, KhmerPhrase.PhraseType.KhmerUnicode, "")
                Next
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the number of false words found in khPhrase.PhraseText and fills falsewords with
    ''' them.
    ''' </summary>
    Private Function initializeAttributes() As Integer
        'Note : This fucntion is designed for getting all false words from analyzing text.

        'Before calling initializeAttributes() function, you had to update phrase segments by calling
        '                                   getBestSegmentation() function

        Dim startIndex As Integer = 0   'get start index of a false word
        Dim falseCount As Integer = 0 'count of false words

        Dim aword As SegWord

        Try

            phraseSegment = khmerworddetector.getBestSegmentation(khPhrase.PhraseText, KhDictionary.CHOUNNAT_DICTIONARY, SEG_METHOD.WITH_EDIT_DISTANCE)
            currentPhrase = khPhrase.PhraseText

            ' When phraseSegment is Nothing, neither branch assigns a result, so the function
            ' returns 0 and no dialog is shown.
            If Not IsNothing(phraseSegment) Then

                Dim i As Integer

                ' The first pass only counts false words, so falsewords can be sized exactly in
                ' the second pass.
                For i = 1 To phraseSegment.Count
                    aword = phraseSegment.Item(i)
                    If Not aword.state Then
                        falseCount += 1
                    End If
                Next

                If falseCount > 0 Then
                    ReDim falsewords(0 To falseCount - 1)
                    falseCount = 0
                    For i = 1 To phraseSegment.Count
                        aword = phraseSegment.Item(i)

                        If Not aword.state Then
                            falsewords(falseCount).startRange = startIndex 'word.state = false,store position of false word
                            falsewords(falseCount).indexSegment = i
                            falseCount += 1
                        End If

                        ' Every word's length is added, true or false, so startRange is a
                        ' character offset into currentPhrase. With words of length 2, 1 and 2 and
                        ' only the third false, its startRange is 3.
                        startIndex += aword.Word.Length
                    Next

                    initializeAttributes = falseCount
                Else
                    initializeAttributes = 0
                End If

            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    Private Sub khPhrase_PhraseChange() Handles khPhrase.PhraseChange
        Try
            'each time phrase change or word change, detect the new phrase

            ReplacedPhrase = ""
            If initializeAttributes() > 0 Then
                ' Selects the phrase's span in Word so it stays visible while the modal dialog is
                ' open.
                range.SetRange(khPhrase.StartRng, khPhrase.EndRng)
                range.Select()

                khSpellCheck.ShowDialog()

                ' ShowDialog blocks, so ReplacedPhrase is read only after the dialog has closed.
                khPhrase.ReplaceText = ReplacedPhrase
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Adds distance to startRange for every entry from indexFalseword through the last one. A
    ''' distance of 2 moves an offset of 10 to 12.
    ''' </summary>
    Sub RefreshFalsewords(ByVal indexFalseword As Integer, ByVal distance As Integer)

        Dim i As Integer
        Try
            For i = indexFalseword To falsewords.Length - 1

                falsewords(i).startRange = falsewords(i).startRange + distance

            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub
    Private Sub Checker_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Khmer error word detector initialized
        Try
            ' GetObject with no path attaches to an already running Word and throws when none is
            ' running.
            wapp = GetObject(, "Word.Application")
        Catch ex As Exception
            MsgBox("Microsoft Word Application not found!", MsgBoxStyle.Critical, "Contoso Language Lab")
            wapp = Nothing
            End
        End Try

        Try
            wdoc = wapp.ActiveDocument
            wapp.Visible() = True

            khPhrase = New KhmerPhrase(wdoc)
            khmerworddetector = New WordBigramModel

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Contoso Language Lab of Fabrikam Fund")
            wdoc = Nothing
            End
        End Try

        Try
            ' Lets pending messages be processed before the long check blocks the UI thread.
            Application.DoEvents()
            startChecking()

            MsgBox("Khmer Spell Checker Completed...", MsgBoxStyle.Information, "Contoso Language Lab")

            End
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Contoso Language Lab")
            End
        End Try

    End Sub
End Class
