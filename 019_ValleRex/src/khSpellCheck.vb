' Checks spelling in a Windows Forms dialog. It segments the rich text box contents into words
' with a bigram model, paints words whose state is False red, paints tagged words gray, and walks
' the user through the red words one at a time. Detect Error builds falsewords, an array of
' flagged words and their character offsets in the box, and resets index; the other buttons work
' on that array from index onward, mark entries handled and call viewSuggestions to select the
' next unhandled word and fill the suggestion list. Replacements of a different length shift the
' offsets of later entries through moveStartPosition, so stored offsets keep matching the text.
' The model is created in the Load handler, which must run before any detection or segmentView
' call.
Imports MeltaBex
Imports CyvaVo
Public Class khSpellCheck
    ''' <summary>
    ''' Created in khSpellCheck_Load; until then every segmentation or suggestion call has no model
    ''' to use.
    ''' </summary>
    Dim khmerworddetector As WordBigramModel
    Dim DELIMITER As String = "    " & vbNewLine
    ''' <summary>
    ''' One entry per flagged word, in text order, holding the word and its start offset in
    ''' rtbSentence; stays Nothing until Detect Error finds a flagged word.
    ''' </summary>
    Dim falsewords() As wordRange
    Dim result As Collection
    ''' <summary>
    ''' Position in falsewords of the word currently offered to the user; the buttons advance it,
    ''' and viewSuggestions moves it past entries already handled.
    ''' </summary>
    Dim index As Integer
    Dim finishedParagraph As Boolean = False
    Public Function segmentView(ByVal text As String) As Collection
        Try
            If result Is Nothing Then
                ' The result is cached. It is recomputed only after btnDetectError_Click clears
                ' it, and it uses MIX_DICTIONARY, not CHOUNNAT_DICTIONARY.
                result = khmerworddetector.getBestSegmentation(text, KhDictionary.MIX_DICTIONARY, SEG_METHOD.WITH_EDIT_DISTANCE)
            End If
            Return result
        Catch ex As Exception
            ' Rethrown as a plain Exception that keeps only the message.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread; the default form instance
    ''' becomes the main window.
    ''' </summary>
    <STAThread()> Shared Sub Main()
        Application.Run(My.Forms.khSpellCheck)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        System.Windows.Forms.Application.EnableVisualStyles()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Segments the box text, writes it back word by word with colors, records every word whose
    ''' state is False as a falsewords entry, and then offers suggestions for the first one.
    ''' </summary>
    Private Sub btnDetectError_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDetectError.Click
        Dim i As Integer
        Dim c As Integer
        Try
            ' Clearing the previous run here lets the other buttons report "Detect Error first"
            ' when this run finds no flagged word.
            falsewords = Nothing
            finishedParagraph = False
            suggestedList.Items.Clear()
            tbReplaceWith.Clear()
            result = Me.khmerworddetector.getBestSegmentation(rtbSentence.Text, KhDictionary.CHOUNNAT_DICTIONARY, SEG_METHOD.WITH_EDIT_DISTANCE)
            rtbSentence.Clear()
            For Each w As SegWord In result
                ' Collapses the selection to the end of the box, so each assignment to
                ' SelectedText appends the next word in the chosen color.
                rtbSentence.Select(rtbSentence.TextLength, 0)
                If w.state = False Then

                    ' The array grows by one slot for each flagged word, with c as the next free
                    ' index; with three flagged words it ends with indexes 0 to 2.
                    ReDim Preserve falsewords(c)

                    rtbSentence.SelectionColor = Color.Red
                    ' Read the caret before inserting. The loop puts it at the end of the box before
                    ' each word, so this value is the word's offset in the box.
                    falsewords(c).startRange = rtbSentence.SelectionStart
                    falsewords(c).word = w
                    c += 1

                    rtbSentence.SelectedText = w.Word
                Else
                    i += 1
                    If w.tag = Nothing Then

                        rtbSentence.SelectionColor = Color.Black

                    Else

                        rtbSentence.SelectionColor = Color.Gray
                    End If
                    rtbSentence.SelectedText = w.Word
                End If
            Next
            If Not result Is Nothing Then
                ' Shows the number of segmented words, flagged or not.
                lbl.Text = result.Count
            Else
                lbl.Text = "0"
            End If

            index = 0
            ' Cleared so the next segmentView call segments its text again instead of returning
            ' this run's words.
            result = Nothing
            ' The literal 0 is passed to the ByRef parameter, so the field index stays 0 here.
            Me.viewSuggestions(0, falsewords)

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Error Source: " & ex.Source, MsgBoxStyle.Critical, "Example Language Lab")
            End
        End Try
    End Sub
    Private Sub btnIgnoreOnce_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIgnoreOnce.Click
        Try
            ' Marks the current word handled without changing it. viewSuggestions receives the
            ' field ByRef and also skips any later entries already handled.
            If Not falsewords Is Nothing Then
                If index < falsewords.Length Then
                    falsewords(index).word.state = True
                    index = index + 1
                    viewSuggestions(index, falsewords)
                Else
                    MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "Example Language Lab")
                    finishedParagraph = True
                End If
            Else

                MsgBox("Please select Detect Error first", MsgBoxStyle.Information, "Example Language Lab")
            End If
        Catch ex As Exception

            MsgBox(ex.Message & vbNewLine & "Error Source: " & ex.Source, MsgBoxStyle.Critical, "Example Language Lab")
            End
        End Try
    End Sub

    Private Sub btnIgnoreAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIgnoreAll.Click
        Try
            Dim i As Integer
            If Not falsewords Is Nothing Then
                ' The current selection is the word viewSuggestions selected, so every later entry
                ' with the same text is handled with it.
                Dim selectedText As String = rtbSentence.SelectedText.Trim
                ' Makes the loop start at 0 when no word has been passed yet. Otherwise it starts
                ' one before index.
                If index = 0 Then
                    index = 1
                End If
                For i = index - 1 To falsewords.Length - 1
                    If falsewords(i).word.Word = selectedText Then
                        rtbSentence.SelectionStart = falsewords(i).startRange
                        rtbSentence.SelectionLength = falsewords(i).word.Word.Length
                        rtbSentence.Select()

                        falsewords(i).word.state = True
                        ' index moves only when a match lies exactly at it. For example, with
                        ' index 1 and matches at 1 and 2, index becomes 2 and then 3.
                        If index = i Then
                            index = index + 1
                        End If
                    End If
                Next
                If index < falsewords.Length Then
                    viewSuggestions(index, falsewords)
                Else
                    MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "Example Language Lab")
                    finishedParagraph = True
                End If
            Else

                MsgBox("Please select Detect Error first", MsgBoxStyle.Information, "Example Language Lab")
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Error Source: " & ex.Source, MsgBoxStyle.Critical, "Example Language Lab")
            End
        End Try
    End Sub

    Private Sub BtnAutoCorrect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAutoCorrect.Click
        Try
            Dim i As Integer
            ' Replaces every remaining entry that has an automatic suggestion, in one pass from
            ' index to the end, without stopping at each word.
            If Not falsewords Is Nothing Then
                For i = index To falsewords.Length - 1
                    If Not falsewords(i).word.autoSuggestWord = "" Then

                        rtbSentence.SelectionStart = falsewords(i).startRange
                        rtbSentence.SelectionLength = falsewords(i).word.Word.Length
                        rtbSentence.Select()
                        rtbSentence.SelectionColor = Color.Blue
                        ' The length difference must be taken while the selection still holds the
                        ' old word. Replacing a 4-character word with 6 characters shifts every
                        ' later start offset by +2.
                        If Not falsewords(i).word.autoSuggestWord.Length = rtbSentence.SelectedText.Length Then
                            moveStartPosition(i + 1, falsewords, falsewords(i).word.autoSuggestWord.Length - rtbSentence.SelectedText.Length)
                        End If
                        rtbSentence.SelectedText = falsewords(i).word.autoSuggestWord
                        ' The entry takes the new text and counts as handled.
                        falsewords(i).word.Word = falsewords(i).word.autoSuggestWord
                        falsewords(i).word.state = True
                    End If
                Next
                ' Reports completion and leaves index unchanged, whether or not any word was
                ' replaced.
                MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "Example Language Lab")
                finishedParagraph = True

            Else
                MsgBox("Please select Detect Error first", MsgBoxStyle.Information, "Example Language Lab")
            End If
        Catch ex As Exception

            MsgBox(ex.Message & vbNewLine & "Error Source: " & ex.Source, MsgBoxStyle.Critical, "Example Language Lab")
            End
        End Try
    End Sub

    Private Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub suggestedList_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles suggestedList.SelectedValueChanged
        Try
            ' Copies the clicked suggestion into the replacement box, so Change and Change All use
            ' it.
            tbReplaceWith.Text = suggestedList.SelectedItem
        Catch ex As Exception

            MsgBox(ex.Message & vbNewLine & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Example Language Lab")
            End
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the word that viewSuggestions selected with the replacement text. With an empty box
    ''' it only marks the word handled and moves on.
    ''' </summary>
    Private Sub btnChange_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChange.Click
        Try
            Dim moveCaret As Integer
            If Not falsewords Is Nothing Then
                If index < falsewords.Length Then
                    If Not tbReplaceWith.Text = "" Then
                        ' A highlighted list item takes precedence over text typed in the box.
                        If suggestedList.SelectedIndex <> -1 Then
                            tbReplaceWith.Text = suggestedList.SelectedItem
                        End If
                        ' Computed before the replacement, while SelectedText is still the flagged
                        ' word.
                        moveCaret = tbReplaceWith.TextLength - rtbSentence.SelectedText.Length

                        rtbSentence.SelectionColor = Color.Blue
                        rtbSentence.SelectedText = tbReplaceWith.Text
                        ' As in Change All, the entry takes the new text.
                        falsewords(index).word.Word = tbReplaceWith.Text
                    End If

                    falsewords(index).word.state = True
                    ' index is advanced before the shift, so only entries after the replaced word
                    ' move. The replaced word's own start offset stays where it is.
                    index += 1
                    If Not moveCaret = 0 Then
                        moveStartPosition(index, falsewords, moveCaret)
                    End If
                    tbReplaceWith.Text = ""
                    viewSuggestions(index, falsewords)

                Else
                    MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "Example Language Lab")
                    finishedParagraph = True
                End If
            Else

                MsgBox("Please select Detect Error first", MsgBoxStyle.Information, "Example Language Lab")
            End If
        Catch ex As Exception

            MsgBox(ex.Message & vbNewLine & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Example Language Lab")
            End
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the selected word and every later entry with the same text, shifting the offsets
    ''' that follow after each replacement.
    ''' </summary>
    Private Sub BtnChangeAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnChangeAll.Click
        Try
            Dim moveCaret As Integer
            Dim i As Integer
            If Not falsewords Is Nothing Then
                ' Captured before any replacement, because each replacement changes the selection.
                Dim selectedText As String = rtbSentence.SelectedText.Trim
                If Not tbReplaceWith.Text = "" Then
                    If suggestedList.SelectedIndex <> -1 Then
                        tbReplaceWith.Text = suggestedList.SelectedItem
                    End If
                    ' Computed once from the current selection and reused for every match, which
                    ' all have the selected word's text.
                    moveCaret = tbReplaceWith.TextLength - rtbSentence.SelectedText.Length

                    If index = 0 Then
                        index = 1
                    End If
                    For i = index - 1 To falsewords.Length - 1
                        If falsewords(i).word.Word = selectedText Then
                            rtbSentence.SelectionStart = falsewords(i).startRange
                            rtbSentence.SelectionLength = falsewords(i).word.Word.Length
                            rtbSentence.Select()
                            rtbSentence.SelectionColor = Color.Blue
                            rtbSentence.SelectedText = tbReplaceWith.Text
                            falsewords(i).word.Word = tbReplaceWith.Text
                            falsewords(i).word.state = True
                            If Not moveCaret = 0 Then
                                ' Shifts run after each replacement, so they add up: two matches
                                ' that each grow by 1 move entries after the second match by 2 in
                                ' all.
                                moveStartPosition(i + 1, falsewords, moveCaret)
                            End If
                            If index = i Then
                                index = index + 1
                            End If
                        End If
                    Next
                Else
                    ' With nothing to replace with, the current word is only skipped, and it is
                    ' not marked handled.
                    index += 1
                End If
                tbReplaceWith.Text = ""
                If index < falsewords.Length Then
                    viewSuggestions(index, falsewords)
                Else
                    MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "Example Language Lab")
                    finishedParagraph = True
                End If
            Else
                MsgBox("Please select Detect Error first", MsgBoxStyle.Information, "Example Language Lab")
            End If
        Catch ex As Exception

            MsgBox(ex.Message & vbNewLine & "Error Source: " & ex.Source, MsgBoxStyle.Critical, "Example Language Lab")
            End
        End Try
    End Sub

    ''' <summary>
    ''' index is ByRef, so callers that pass the field see it moved past handled entries. Returns
    ''' False only when falsewords is Nothing or index is outside the array, and True otherwise,
    ''' even when no unhandled entry remains and nothing is selected.
    ''' </summary>
    Private Function viewSuggestions(ByRef index As Integer, ByVal falsewords() As wordRange) As Boolean
        Try
            Dim i As Integer
            If Not falsewords Is Nothing AndAlso index < falsewords.Length AndAlso index >= 0 Then
                Do While index < falsewords.Length AndAlso falsewords(index).word.state = True
                    index += 1
                Loop

                If index < falsewords.Length Then
                    rtbSentence.SelectionStart = falsewords(index).startRange
                    rtbSentence.SelectionLength = falsewords(index).word.Word.Length
                    rtbSentence.Select()
                    suggestedList.Items.Clear()
                    ' Suggestions for the word at index always come from the Chounnat dictionary
                    ' here.
                    Dim suggestedArray() As String = getSuggestions(falsewords(index), KhDictionary.CHOUNNAT_DICTIONARY)
                    If Not suggestedArray Is Nothing Then
                        For i = 0 To suggestedArray.Length - 1
                            suggestedList.Items.Add(suggestedArray(i))

                        Next
                        ' The first suggestion is pre-filled; getSuggestions places the automatic
                        ' suggestion first when the list contains it.
                        tbReplaceWith.Text = suggestedArray(0)
                    Else
                        tbReplaceWith.Text = ""
                    End If
                End If
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Returns Nothing when the word or its ce value is empty, or when the Chounnat dictionary has
    ''' no entry for that ce.
    ''' </summary>
    Public Function getSuggestions(ByVal w As wordRange, Optional ByVal khDict As KhDictionary = KhDictionary.MIX_DICTIONARY) As String()
        Dim suggestedWords() As String = Nothing
        Try
            ' In Visual Basic an empty string compares equal to Nothing, so each pair of tests
            ' rejects both empty and Nothing values.
            If Not w.word.Word = "" AndAlso Not w.word.Word = Nothing AndAlso Not w.word.ce = "" AndAlso Not w.word.ce = Nothing Then
                If khDict = KhDictionary.CHOUNNAT_DICTIONARY Then
                    If khmerworddetector.wrdBigram.khmerDict.existCEInChounnatWithED(w.word.ce, w.word.Word) Then
                        suggestedWords = khmerworddetector.wrdBigram.khmerDict.getWordsFromChounnatWithED(w.word.ce, w.word.Word)
                    End If
                Else
                    suggestedWords = khmerworddetector.wrdBigram.khmerDict.getWordsFromAllDictsWithED(w.word.ce, w.word.Word)
                End If
            End If
            If Not suggestedWords Is Nothing Then
                Dim j As Integer = -1
                ' Stops at the first match or at the last index. For ["a","b","c"] with automatic
                ' suggestion "c", j ends at 2 and the swap gives ["c","b","a"]. With no match, j
                ' ends on the last item and the test below leaves the order unchanged.
                Do
                    j += 1
                Loop Until j >= suggestedWords.Length - 1 OrElse suggestedWords(j) = w.word.autoSuggestWord
                If suggestedWords(j) = w.word.autoSuggestWord Then
                    Dim temp As String = suggestedWords(0)
                    suggestedWords(0) = suggestedWords(j)
                    suggestedWords(j) = temp
                End If

            End If
            Return suggestedWords
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try


    End Function
    ''' <summary>
    ''' Adds d to the start offset of every entry from index to the end; d is negative when a
    ''' replacement is shorter than the word it replaced.
    ''' </summary>
    Private Sub moveStartPosition(ByVal index As Integer, ByRef falsewords() As wordRange, ByVal d As Integer)
        Try
            Dim i As Integer
            For i = index To falsewords.Length - 1
                falsewords(i).startRange = falsewords(i).startRange + d

            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub


    Private Sub khSpellCheck_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' If the model cannot be built, the message is shown and the application ends.
            khmerworddetector = New WordBigramModel()

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Example Language Lab")
            End
        End Try
    End Sub

    ''' <summary>
    ''' Each MouseEnter handler assigns the tooltip text for its own control when the pointer enters
    ''' it.
    ''' </summary>
    Private Sub btnDetectError_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDetectError.MouseEnter
        ToolTip1.SetToolTip(btnDetectError, "Detect Error")
    End Sub

    Private Sub btnCancel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.MouseEnter
        ToolTip1.SetToolTip(btnCancel, "Cancel")
    End Sub

    Private Sub BtnOk_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOk.MouseEnter
        ToolTip1.SetToolTip(BtnOk, "OK")
    End Sub

    Private Sub BtnAutoCorrect_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnAutoCorrect.MouseEnter
        ToolTip1.SetToolTip(BtnAutoCorrect, "Auto Correct")
    End Sub

    Private Sub BtnChangeAll_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnChangeAll.MouseEnter
        ToolTip1.SetToolTip(BtnChangeAll, "Change All")
    End Sub

    Private Sub btnIgnoreAll_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIgnoreAll.MouseEnter
        ToolTip1.SetToolTip(btnIgnoreAll, "Ignore All")
    End Sub

    Private Sub btnIgnoreOnce_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIgnoreOnce.MouseEnter
        ToolTip1.SetToolTip(btnIgnoreOnce, "Ignore Once")
    End Sub

    Private Sub btnChange_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChange.MouseEnter
        ToolTip1.SetToolTip(btnChange, "Change")

    End Sub

    Private Sub LblReplaceWith_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblReplaceWith.MouseEnter
        ToolTip1.SetToolTip(LblReplaceWith, "Replace With")

    End Sub

    Private Sub lblSuggest_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSuggest.MouseEnter
        ToolTip1.SetToolTip(lblSuggest, "Suggested Words")

    End Sub

    Private Sub lblOriginal_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOriginal.MouseEnter
        ToolTip1.SetToolTip(lblOriginal, "Text to check spelling")
    End Sub

    Private Sub Label2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseEnter
        ToolTip1.SetToolTip(Label2, "Number of words")
    End Sub
End Class
