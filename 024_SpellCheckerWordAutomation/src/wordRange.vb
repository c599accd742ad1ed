Imports MeltaBex
'These structures are pieces of information about misspelled word and its location, used to be indicated on the sentence for selecting
Public Structure wordRange
    Public word As CyvaVo.Segword
    ''' <summary>
    ''' Character offset where the word starts, kept alongside its segment word.
    ''' </summary>
    Public startRange As Integer
End Structure
