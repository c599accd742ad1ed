' Runs a Khmer spell-check dialog over a list of text items that come with slide and shape
' references. The load handler checks the first item. nextSlide writes each finished text back and
' loads the next item. detectError segments the current text with the bigram model, redraws the
' rich text box in colour and collects the unknown words, with their character offsets, into
' falsewords. viewSuggestions selects the word at the shared index and fills the suggestion list.
' The Change and Ignore Once handlers mark that word as handled, advance index, and call nextSlide
' once no word is left.
Imports CyvaVo
Public Class khSpellCheck
    Private DELIMITER As String = "    " & vbNewLine
    Private khmerworddetector As WordBigramModel
    ''' <summary>
    ''' One entry per unknown segment of the current text, in text order, each holding the segment
    ''' and its start offset in rtbSentence. It is Nothing when the text has no unknown segment.
    ''' </summary>
    Private falsewords() As wordRange
    Private result As Collection
    ''' <summary>
    ''' Position in falsewords of the word now selected. It is shared by the button handlers and by
    ''' viewSuggestions, which can move it forward through its ByRef parameter.
    ''' </summary>
    Private index As Integer
    Private finishedParagraph As Boolean = False

    ''' <summary>
    ''' Passed to getDataFromPP at load time and read by detectError to pick the dictionary set.
    ''' </summary>
    Private DictState As Boolean = False

    <STAThread()> _
    Public Shared Sub Main()
        ' Runs the default instance of this form, so the load handler starts the whole checking
        ' sequence.
        System.Windows.Forms.Application.Run(My.Forms.khSpellCheck)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        System.Windows.Forms.Application.EnableVisualStyles()
        InitializeComponent()
        Me.TopMost = True
        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub btnIgnoreOnce_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIgnoreOnce.Click
        Try
            If Not falsewords Is Nothing Then
                If index < falsewords.Length Then
                    ' Marking the word as handled leaves the text unchanged and stops
                    ' viewSuggestions from stopping on this word again.
                    falsewords(index).word.state = True
                    index += 1
                    ' A False result means the start position is already past the last word, so
                    ' the next item is loaded at once.
                    If (viewSuggestions(index, falsewords) = False) Then
                        nextSlide()
                    End If
                Else
                    nextSlide()
                End If

            Else
                ' No word of this text is unknown after all: go on to the next one.
                nextSlide()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Error Source: " & ex.Source, MsgBoxStyle.Critical, "Contoso Language Lab")
            End
        End Try
    End Sub
    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Me.Close()
    End Sub
    Private Sub suggestedList_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles suggestedList.SelectedValueChanged
        Try
            tbReplaceWith.Text = CType(suggestedList.SelectedItem, String)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Contoso Language Lab")
            End
        End Try
    End Sub

    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click
        Dim deltaLength As Integer
        Try
            If Not falsewords Is Nothing Then
                If index < falsewords.Length Then
                    If tbReplaceWith.Text <> "" Then
                        ' When a list item is selected, its text overrides anything typed into the
                        ' replace box.
                        If suggestedList.SelectedIndex <> -1 Then ' Click on the list,Not type 
                            tbReplaceWith.Text = CType(suggestedList.SelectedItem, String)
                        End If
                        ' replace the word in the sentence with the text in the replace text box
                        deltaLength = tbReplaceWith.TextLength - rtbSentence.SelectedText.Length
                        rtbSentence.SelectionColor = Color.Blue
                        rtbSentence.SelectedText = tbReplaceWith.Text
                    End If
                    ' An empty replace box leaves deltaLength at 0 and the text untouched, so the
                    ' word is only marked as handled, as with Ignore Once.
                    falsewords(index).word.state = True
                    index += 1
                    If Not deltaLength = 0 Then
                        ' index is already advanced here, so only the words after the replaced one
                        ' are shifted; the replaced word keeps its own start.
                        moveStartPosition(index, falsewords, deltaLength)
                    End If
                    tbReplaceWith.Text = ""
                    If (viewSuggestions(index, falsewords) = False) Then
                        nextSlide()
                    End If
                Else
                    nextSlide()
                End If
            Else : nextSlide()
            End If
        Catch ex As Exception

            MsgBox(ex.Message & vbNewLine & "Error Source: " & ex.Source, MsgBoxStyle.Critical, "Contoso Language Lab")
            End
        End Try
    End Sub
    Private Sub btnNextPhrase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Function viewSuggestions(ByRef index As Integer, ByVal falsewords() As wordRange) As Boolean
        Try
            ' Returns True whenever the starting index is in range, even if the skip loop then
            ' runs off the end. In that case nothing is selected, and the next button click
            ' reaches the index >= Length branch and calls nextSlide.
            If (Not falsewords Is Nothing) AndAlso index < falsewords.Length AndAlso index >= 0 Then   ' there is a false word to correct
                ' Skips words already marked as handled. Because index is ByRef, passing the field
                ' moves the caller's position as well.
                Do While index < falsewords.Length AndAlso falsewords(index).word.state = True
                    index += 1 ' after ignoring once - still have error words, but no clicking ignored once
                Loop

                If index < falsewords.Length Then ' there is a false word to correct

                    ' fill the sentence text box with information from the false word list
                    rtbSentence.SelectionStart = falsewords(index).startRange
                    rtbSentence.SelectionLength = falsewords(index).word.Word.Length
                    rtbSentence.Select()
                    Dim suggest() As String
                    suggestedList.Items.Clear()
                    ' getSuggestions is called with its default dictionary, so suggestions come
                    ' from all dictionaries whatever DictState is.
                    suggest = getSuggestions(falsewords(index)) ' the rest of the list of suggestions
                    If Not suggest Is Nothing Then
                        For i As Integer = 0 To suggest.Length - 1
                            suggestedList.Items.Add(suggest(i))
                        Next
                        ' The first suggestion is the auto-suggested word when getSuggestions
                        ' found it, so it is proposed by default.
                        tbReplaceWith.Text = suggest(0)
                    Else
                        tbReplaceWith.Text = ""
                    End If
                End If
                Return True
            Else ' end of sentence
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    Public Function getSuggestions(ByVal w As wordRange, Optional ByVal khDict As KhDictionary = KhDictionary.MIX_DICTIONARY) As String()
        Dim suggestedWords(), tmpSuggest As String
        suggestedWords = Nothing
        Try
            ' Suggestions are looked up only when both the word and its ce value are non-empty;
            ' otherwise the result is Nothing.
            If Not w.word.Word = "" AndAlso Not w.word.Word = Nothing AndAlso Not w.word.ce = "" AndAlso Not w.word.ce = Nothing Then
                If khDict = KhDictionary.CHOUNNAT_DICTIONARY Then
                    ' For the single-dictionary case, the word list is fetched only after the
                    ' existence check succeeds.
                    If khmerworddetector.wrdBigram.khmerDict.existCEInChounnatWithED(w.word.ce, w.word.Word) Then
                        suggestedWords = khmerworddetector.wrdBigram.khmerDict.getWordsFromChounnatWithED(w.word.ce, w.word.Word)
                    End If
                Else
                    suggestedWords = khmerworddetector.wrdBigram.khmerDict.getWordsFromAllDictsWithED(w.word.ce, w.word.Word)
                End If
            End If

            If Not suggestedWords Is Nothing Then
                Dim i As Integer = -1
                ' Linear search for autoSuggestWord that stops on the last element when there is
                ' no match. For {"a","b","c"} with "c", i stops at 2.
                Do
                    i += 1
                Loop While (i < suggestedWords.Length - 1 AndAlso Not (suggestedWords(i) = w.word.autoSuggestWord))
                ' On a match, the word is swapped to the front. The example gives {"c","b","a"};
                ' with no match the order is unchanged.
                If suggestedWords(i) = w.word.autoSuggestWord Then
                    tmpSuggest = suggestedWords(0)
                    suggestedWords(0) = suggestedWords(i)
                    suggestedWords(i) = tmpSuggest
                End If
            End If

            Return suggestedWords
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Sub moveStartPosition(ByVal index As Integer, ByRef falsewords() As wordRange, ByVal d As Integer)
        Try
            ' Adds d to every start offset from index to the end. Earlier words come before the
            ' edit, so their offsets stay valid.
            For i As Integer = index To falsewords.Length - 1
                falsewords(i).startRange += d
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Sub nextSlide()  ' new Khmer PP
        ' current slide - form the list of slides start from index 1
        Static entryIndex As Integer = 1
        Try
            ' The list is fetched again on every call, and entryIndex is a 1-based position into
            ' it.
            list = getWordList()
            If Not list Is Nothing Then
                If entryIndex <= list.Count Then
                    ' for write the result of Old Khmer
                    Dim wd As WordAdd = CType(list(entryIndex), WordAdd)

                    ' Shapes read as text frames (these prefixes) are written back with False as
                    ' the last argument; WordArt gets True.
                    If wd.pAdd.Substring(0, 4) = "Diag" Or wd.pAdd.Substring(0, 4) = "Grou" Or wd.pAdd.Substring(0, 4) = "Tabl" Or wd.pAdd.Substring(0, 4) = "Text" Or wd.pAdd.Substring(0, 4) = "Rect" Or wd.pAdd.Substring(0, 4) = "Oval" Or wd.pAdd.Substring(0, 4) = "Auto" Or wd.pAdd.Substring(0, 4) = "Titl" Or wd.pAdd.Substring(0, 4) = "Subt" Then
                        ' The current text is written back to item entryIndex before item entryIndex + 1 is loaded.
                        writeToPP(rtbSentence.Text, wd.pAdd, False)
                    Else
                        writeToPP(rtbSentence.Text, wd.pAdd, True)
                    End If
                End If
                ' write result end
                ' for read text in next slide Old Khmer
                If entryIndex < list.Count Then
                    ' Loads item entryIndex + 1 as the new text and runs the check on it before
                    ' entryIndex is advanced below.
                    Dim wd As WordAdd = CType(list(entryIndex + 1), WordAdd)
                    rtbSentence.Text = wd.pWord
                    ' detect error
                    detectError()
                    ' Selects the slide and then the shape, so the host shows where the text being
                    ' checked comes from.
                    wd.pSlide.Select()
                    wd.pShape.Select()
                Else
                    ' Once the last item has been written back, the program ends instead of just
                    ' closing the form.
                    MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "Contoso Language Lab")
                    End
                End If

                entryIndex = entryIndex + 1
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Sub detectError()
        Try
            Dim correctCount As Integer = 0
            Dim c As Integer = 0
            ' Clears the previous text's state so that a text with no unknown segment leaves
            ' falsewords as Nothing.
            falsewords = Nothing
            finishedParagraph = False

            'clear any suggestions
            suggestedList.Items.Clear()
            tbReplaceWith.Clear()

            Dim t As SegWord
            ' DictState True segments against all dictionaries; False uses only CHOUNNAT_DICTIONARY.
            If DictState Then
                result = khmerworddetector.getBestSegmentation(rtbSentence.Text, KhDictionary.MIX_DICTIONARY, SEG_METHOD.WITH_EDIT_DISTANCE)
            Else
                result = khmerworddetector.getBestSegmentation(rtbSentence.Text, KhDictionary.CHOUNNAT_DICTIONARY, SEG_METHOD.WITH_EDIT_DISTANCE)
            End If

            ' The box is rebuilt from the segments. Each insert goes in at the caret, which sits
            ' at the end of the text, so SelectionStart before an insert is that segment's offset.
            rtbSentence.Clear()

            For Each t In result
                If Not t.state Then
                    ' The array grows by one entry for each unknown segment.
                    ReDim Preserve falsewords(c)

                    ' Unknown segments are shown in red. Known ones are black, or gray when they
                    ' carry a tag.
                    rtbSentence.SelectionColor = Color.Red
                    falsewords(c).startRange = rtbSentence.SelectionStart
                    falsewords(c).word = t
                    c += 1
                    rtbSentence.SelectedText = t.Word
                Else
                    correctCount += 1
                    If t.tag = Nothing Then
                        rtbSentence.SelectionColor = Color.Black
                    Else
                        rtbSentence.SelectionColor = Color.Gray
                    End If
                    rtbSentence.SelectedText = t.Word
                End If
            Next

            If Not result Is Nothing Then
                ' Shows the total number of segments, known and unknown alike.
                lbl.Text = result.Count
            Else : lbl.Text = "0"
            End If

            ' The new falsewords is checked from its first entry.
            index = 0

            result = Nothing
            ' Its return value is ignored. With no unknown word nothing is selected, and a later
            ' button click moves on through nextSlide.
            viewSuggestions(0, falsewords)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    Private Sub khSpellCheck_Load(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False

        If Me Is Nothing Or Me.IsDisposed Then Exit Sub

        Try
            khmerworddetector = New WordBigramModel
            ' Builds the list of items to check, using the freshly created model and the current
            ' DictState.
            Dim wordlist As Collection = getDataFromPP(khmerworddetector, Me.DictState)
            Dim wd As WordAdd


            ' Only item 1 is checked here; nextSlide later walks through the rest of the list by
            ' position.
            If wordlist.Count > 0 Then
                wd = CType(wordlist(1), WordAdd)
                rtbSentence.Text = wd.pWord
                detectError()

                wd.pSlide.Select()
                wd.pShape.Select()
                wordlist = Nothing
            Else
                MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "Contoso Language Lab")
                ' With nothing to check, the form simply closes.
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Contoso Language Lab")
            End
        End Try

    End Sub

    Private Sub btnChange_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChange.MouseEnter
        ToolTip1.SetToolTip(btnChange, "Change")
    End Sub

    Private Sub btnIgnoreOnce_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIgnoreOnce.MouseEnter
        ToolTip1.SetToolTip(btnIgnoreOnce, "Ignore Once")
    End Sub

    Private Sub BtnOk_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOk.MouseEnter
        ToolTip1.SetToolTip(BtnOk, "OK")
    End Sub

    Private Sub lblErrorWord_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles lblErrorWord.MouseEnter
        ToolTip1.SetToolTip(lblErrorWord, "Error Words")
    End Sub

    Private Sub LblReplaceWith_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles LblReplaceWith.MouseEnter
        ToolTip1.SetToolTip(LblReplaceWith, "Replace With")
    End Sub

    Private Sub lblSuggested_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles lblSuggested.MouseEnter
        ToolTip1.SetToolTip(lblSuggested, "Suggested Words")
    End Sub

    ''' <summary>
    ''' Holds the list fetched by nextSlide on each of its calls.
    ''' </summary>
    Dim list As Collection
End Class
