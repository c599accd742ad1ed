' Steps through the misspelled words that Checker found in one phrase. Each word is highlighted in
' rtbSentence, and suggestions for it fill suggestedList. indexFalseword points into
' Checker.falsewords. Load starts it at 0, viewSuggestions shows that entry, and Change and Ignore
' Once move it forward. When it passes the last entry, or Next Phrase is pressed, the edited text
' goes into Checker.ReplacedPhrase and the form closes. Each handler rethrows any error as a new
' Exception that carries only the original message.
Imports MeltaBex

Partial Public Class khSpellCheck
    ''' <summary>
    ''' Position in Checker.falsewords of the word on screen. A value equal to falsewords.Length
    ''' means every word has been handled.
    ''' </summary>
    Public indexFalseword As Integer
    Sub New()
        MyBase.New()
        Windows.Forms.Application.EnableVisualStyles()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.TopMost = True
    End Sub

    Private Sub bntNextPhrase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntNextPhrase.Click
        Try
            ' Keeps the text as edited so far and leaves any remaining misspelled words unvisited.
            Checker.ReplacedPhrase = rtbSentence.Text
            Me.Close()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub
    Private Sub btnIgnoreOnce_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIgnoreOnce.Click
        Try
            ' Leaves the text unchanged and moves on. Past the last word, the form finishes the
            ' same way Next Phrase does.
            indexFalseword = indexFalseword + 1
            If indexFalseword < Checker.falsewords.Length Then
                viewSuggestions(indexFalseword)
            Else
                Checker.ReplacedPhrase = rtbSentence.Text
                Me.Close()
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        Try
            Checker.ReplacedPhrase = rtbSentence.Text
            ' Answering Yes writes the text into the phrase's range in Word first, because End
            ' stops the program at once and no code runs after it.
            If MsgBox("Do you wish to quit Khmer Spell Checker ?", MsgBoxStyle.YesNo, "Example Language Group") = MsgBoxResult.Yes Then
                Checker.khPhrase.ReplaceText(Checker.range) = rtbSentence.Text
                End
            Else
                ' On No the index is not advanced, so the same word is highlighted again and its
                ' suggestions are reloaded.
                If indexFalseword < Checker.falsewords.Length Then
                    viewSuggestions(indexFalseword)
                Else
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Private Sub suggestedList_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles suggestedList.SelectedValueChanged
        Try
            tbReplaceWith.Text = suggestedList.SelectedItem
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click
        Dim deltaLength As Integer
        Try
            If indexFalseword < Checker.falsewords.Length Then
                If Not tbReplaceWith.Text = "" Then
                    ' Only runs when the replacement box is not empty. In that case a highlighted
                    ' list entry overrides whatever was typed.
                    If suggestedList.SelectedIndex <> -1 Then
                        tbReplaceWith.Text = suggestedList.SelectedItem
                    End If
                    ' How much the sentence grows from this replacement. For example, a
                    ' 5-character selection replaced by 7 characters gives 2. If the box was
                    ' empty, nothing is replaced and deltaLength stays 0.
                    deltaLength = tbReplaceWith.TextLength - rtbSentence.SelectedText.Length
                    ' The colour is set before SelectedText is assigned, so the inserted word
                    ' shows in blue. The assignment overwrites the highlighted misspelled word.
                    rtbSentence.SelectionColor = Color.Blue
                    rtbSentence.SelectedText = tbReplaceWith.Text
                    Checker.falsewords(indexFalseword).ReplacedWord = tbReplaceWith.Text
                End If

                indexFalseword = indexFalseword + 1
                ' A nonzero Integer counts as True here. RefreshFalsewords is therefore called
                ' only when the length changed and a later word remains. It receives that later
                ' word's index together with the difference.
                If deltaLength Then
                    If indexFalseword < Checker.falsewords.Length Then
                        Checker.RefreshFalsewords(indexFalseword, deltaLength)
                    End If

                End If
                If indexFalseword < Checker.falsewords.Length Then
                    viewSuggestions(indexFalseword)
                Else
                    Checker.ReplacedPhrase = rtbSentence.Text
                    Me.Close()
                End If
            Else
                Checker.ReplacedPhrase = rtbSentence.Text
                Me.Close()
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Selects the word at index using its startRange and the length of the segment word it refers
    ''' to. It then asks Checker for suggestions from one of two dictionaries, chosen by
    ''' Checker.dictChuonnat.
    ''' </summary>
    Private Function viewSuggestions(ByRef index As Integer) As Boolean
        Try
            rtbSentence.SelectionStart = Checker.falsewords(index).startRange
            Dim sword As CyvaVo.SegWord = Checker.phraseSegment(Checker.falsewords(index).indexSegment)
            ' startRange must be an offset into rtbSentence's current text. Otherwise the
            ' selection lands on the wrong characters after earlier changes, which is why
            ' btnChange reports deltaLength.
            rtbSentence.SelectionLength = sword.Word.Length
            rtbSentence.Select()

            Dim vSuggs() As String
            Dim i As Integer

            suggestedList.Items.Clear()
            If Checker.dictChuonnat Then
                vSuggs = Checker.getSuggestions(index, CyvaVo.KhDictionary.CHOUNNAT_DICTIONARY)
            Else
                vSuggs = Checker.getSuggestions(index, CyvaVo.KhDictionary.MIX_DICTIONARY)
            End If

            If Not vSuggs Is Nothing Then
                For i = 0 To vSuggs.Length - 1
                    suggestedList.Items.Add(vSuggs(i))
                Next
                ' The first suggestion is prefilled as the replacement. When there are no
                ' suggestions the box is cleared, so Change advances without editing.
                tbReplaceWith.Text = vSuggs(0)
            Else
                tbReplaceWith.Text = ""
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    Private Sub khSpellCheck_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The constructor sets TopMost to True and Load turns it back off.
        Me.TopMost = False

        Try
            rtbSentence.Text = Checker.currentPhrase
            indexFalseword = 0 'Initialize the index of misspelled word
            ' Shows entry 0 without checking the count, so the form expects at least one
            ' misspelled word when it opens.
            viewSuggestions(indexFalseword)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Private Sub bntNextPhrase_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles bntNextPhrase.MouseEnter
        ToolTip1.SetToolTip(Me.bntNextPhrase, "Next Phrase")
    End Sub

    Private Sub btnChange_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChange.MouseEnter
        ToolTip1.SetToolTip(Me.btnChange, "Change")
    End Sub

    Private Sub btnIgnoreOnce_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnIgnoreOnce.MouseEnter
        ToolTip1.SetToolTip(Me.btnIgnoreOnce, "Ignore Once")
    End Sub

    Private Sub Label6_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label6.MouseEnter
        ToolTip1.SetToolTip(Me.Label6, "Error Word")
    End Sub

    Private Sub Label5_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label5.MouseEnter
        ToolTip1.SetToolTip(Me.Label5, "Replace With")
    End Sub

    Private Sub Label2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseEnter
        ToolTip1.SetToolTip(Me.Label2, "Suggested Word")
    End Sub

    ''' <summary>
    ''' Labelled Quit because answering Yes in BtnOk_Click writes the text to Word and ends the
    ''' program.
    ''' </summary>
    Private Sub BtnOk_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOk.MouseEnter
        ToolTip1.SetToolTip(Me.BtnOk, "Quit")
    End Sub


End Class
