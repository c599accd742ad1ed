''' <summary>
''' A vowel written after (east of) the consonant, such as AA.
''' </summary>
Public Class EastVowel : Inherits Vowel
    Public Sub New(ByVal code As Char, ByVal openVowel As Boolean)
        MyBase.New(code, openVowel)
    End Sub

    Public Overrides Function detectTerminator(ByRef buffer() As KhmerScript, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
        Return takeSlot(buffer, currentState, index, terminatorGraph, KCCBufferInfo.VOWEL, TerminatorGraphInfo.EAST_VOWEL)
    End Function
End Class
