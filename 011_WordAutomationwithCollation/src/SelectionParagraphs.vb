''' <summary>
''' The paragraphs of a Word selection, for the forms that sort them.
''' </summary>
Module SelectionParagraphs
    Private Const COLUMN_BREAK As String = vbCr & Chr(7)
    Private Const ROW_BREAK As String = COLUMN_BREAK & vbCr & Chr(7)
    Private Const ENTER_BREAK As String = vbCr

    ''' <summary>
    ''' The selected text (into str) split at paragraph marks; cell and row marks count as
    ''' paragraph marks. A selection ending with a paragraph mark gives a last, empty entry.
    ''' </summary>
    Function getParagraphs(ByVal sel As Word.Selection, ByRef str As String) As String()
        str = sel.Text
        Return str.Replace(ROW_BREAK, ENTER_BREAK).Replace(COLUMN_BREAK, ENTER_BREAK).Split(ENTER_BREAK)
    End Function

    ''' <summary>
    ''' Writes the sorted paragraphs over the selection, in reverse for descending order; the
    ''' empty entry of a closing paragraph mark stays at the end.
    ''' </summary>
    Sub writeParagraphs(ByVal sel As Word.Selection, ByVal arr As String(), ByVal str As String, ByVal descending As Boolean)
        Dim paragraphs As New List(Of String)(arr)
        If str.EndsWith(ENTER_BREAK) Then paragraphs.Remove("")
        If descending Then paragraphs.Reverse()
        sel.Text = String.Join(ENTER_BREAK, paragraphs) & If(str.EndsWith(ENTER_BREAK), ENTER_BREAK, "")
    End Sub

    ''' <summary>
    ''' A table row or column selection, or a selection of text; otherwise the user is told.
    ''' </summary>
    Function canSort(ByVal sel As Word.Selection) As Boolean
        If sel.Type = Word.WdSelectionType.wdSelectionColumn OrElse sel.Type = Word.WdSelectionType.wdSelectionRow Then
            If sel.Tables.Count > 0 Then Return True
        ElseIf sel.End > sel.Start Then
            Return True
        End If
        MsgBox("Please select the paragraphs, or a row or column of a table, to sort.", MsgBoxStyle.Exclamation, "ElreRio")
        Return False
    End Function
End Module
