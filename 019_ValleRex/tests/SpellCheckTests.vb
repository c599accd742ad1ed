<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class SpellCheckTests
    ''' <summary>
    ''' Shows a fresh form, puts the text in the sentence box, clears Messages and only then clicks
    ''' Detect. Assertions on Messages therefore see only what detection and later clicks produced.
    ''' Each caller closes the form itself.
    ''' </summary>
    Private Shared Function detect(ByVal text As String) As Global.ValleRex.khSpellCheck
        Dim f As New Global.ValleRex.khSpellCheck()
        ShowForm(f)
        f.rtbSentence.Text = text
        Messages.Clear()
        Click(f.btnDetectError)
        Return f
    End Function

    <Fact>
    Public Sub DetectShowsTheMisspeltWordWithItsSuggestionAndChangeFixesIt()
        Dim f = detect("ខ្ញុំស្រឡាញ់ភាសាខ្មេរ")
        Assert.Equal("ខ្មេរ", f.rtbSentence.SelectedText)
        Assert.Equal("ខ្មែរ", f.suggestedList.Items(0))
        Assert.Equal("4", f.lbl.Text)
        Click(f.btnChange)
        Assert.Equal("ខ្ញុំស្រឡាញ់ភាសាខ្មែរ", f.rtbSentence.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub DetectKeepsTheWordsInTheirOrder()
        ' The text holds several misspelt words with no spaces. Detection alone must leave it
        ' exactly as typed, with no word moved or lost.
        Dim f = detect("គ្រុទៅសាលាខ្មេរខ្ញុំញ៉ាំទឺកខ្មេរ")
        Assert.Equal("គ្រុទៅសាលាខ្មេរខ្ញុំញ៉ាំទឺកខ្មេរ", f.rtbSentence.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub ChangeAllReplacesEveryCopy()
        Dim f = detect("ខ្មេរ ស្រឡាញ់ ខ្មេរ")
        Assert.Equal("ខ្មេរ", f.rtbSentence.SelectedText)
        Click(f.BtnChangeAll)
        Assert.Equal("ខ្មែរ ស្រឡាញ់ ខ្មែរ", f.rtbSentence.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub AutoCorrectFixesTheWordsThatHaveASuggestion()
        Dim f = detect("ភាសាខ្មេរ ប្រពនធ")
        Click(f.BtnAutoCorrect)
        Assert.Equal("ភាសាខ្មែរ ប្រពន្ធ", f.rtbSentence.Text)
        ' Because detect cleared Messages, this must be the only message from the whole detect and
        ' AutoCorrect sequence.
        Assert.Equal({"The process has been successfully completed."}, Messages.ToArray())
        f.Close()
    End Sub

    <Fact>
    Public Sub AReplacedWordIsNotReplacedAgain()
        Dim f = detect("ប្រពនធ ស្រឡាញ់ ប្រពនធ")
        Click(f.btnChange)
        Click(f.BtnChangeAll)
        Assert.Equal("ប្រពន្ធ ស្រឡាញ់ ប្រពន្ធ", f.rtbSentence.Text)
        f.Close()
        ' A second fresh form on the same text. After AutoCorrect has fixed both copies, Ignore
        ' Once and Change must not touch the already corrected words again.
        f = detect("ប្រពនធ ស្រឡាញ់ ប្រពនធ")
        Click(f.BtnAutoCorrect)
        Click(f.btnIgnoreOnce)
        Click(f.btnChange)
        Assert.Equal("ប្រពន្ធ ស្រឡាញ់ ប្រពន្ធ", f.rtbSentence.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub DetectOnAnEmptyBoxFindsNothing()
        ' An empty box must give a count of "0" and no message at all.
        Dim f = detect("")
        Assert.Equal("", f.rtbSentence.Text)
        Assert.Equal("0", f.lbl.Text)
        Assert.Empty(Messages)
        f.Close()
    End Sub
End Class
