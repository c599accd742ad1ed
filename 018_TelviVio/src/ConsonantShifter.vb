''' <summary>
''' MUUSIKATOAN or TRIISAP: moves the consonant of the cluster to the other series.
''' </summary>
Public Class ConsonantShifter : Inherits KhmerScript
    Public Sub New(ByVal code As Char)
        MyBase.New(code)
    End Sub

    Public Overrides Function detectTerminator(ByRef buffer() As KhmerScript, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
        Return takeSlot(buffer, currentState, index, terminatorGraph, KCCBufferInfo.CONSONANT_SHIFTER, TerminatorGraphInfo.CONSONANT_SHIFTER)
    End Function
End Class
