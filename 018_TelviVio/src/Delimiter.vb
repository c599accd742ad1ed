''' <summary>
''' A character that is a cluster by itself: punctuation, space, or any character not in the
''' table. It ends the current cluster; opening one, it takes the OTHERS slot and the TERM state,
''' so the cluster closes right after it.
''' </summary>
Public Class Delimiter : Inherits KhmerScript
    Public Sub New(ByVal code As Char)
        MyBase.New(code)
    End Sub

    Public Overrides Function detectTerminator(ByRef buffer() As KhmerScript, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
        If currentState = -1 Then
            buffer(KCCBufferInfo.OTHERS) = Me
            currentState = TerminatorGraphInfo.TERM
        End If
        Return index
    End Function
End Class
