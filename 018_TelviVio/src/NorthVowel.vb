''' <summary>
''' A vowel script that joins a cluster in the VOWEL slot with state NORTH_VOWEL. detectTerminator
''' accepts it, returning index + 1, when the cluster is empty (state -1) or when no vowel is stored
''' yet and the graph allows a step from the current state to NORTH_VOWEL. Otherwise it returns
''' index unchanged, which detectKCC reads as the cluster ending before this script. isTerminator is
''' the negated graph entry for that step.
''' </summary>
Public Class NorthVowel
    Inherits Vowel

    Public Sub New(ByVal code As Char, ByVal openVowel As Boolean)
        MyBase.New(code, openVowel)
    End Sub

    Public Overrides Function detectTerminator(ByRef buffer() As KhmerScript, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
        Try
            Dim charValue As Object
            If currentState = CType(-1, Integer) Then
                buffer(KCCBufferInfo.VOWEL) = Me
                currentState = TerminatorGraphInfo.NORTH_VOWEL
                Return index + 1
            ElseIf Me.isTerminator(terminatorGraph, currentState) Then
                Return index
            Else
                If buffer(KCCBufferInfo.VOWEL) Is Nothing Then
                    buffer(KCCBufferInfo.VOWEL) = Me
                    currentState = TerminatorGraphInfo.NORTH_VOWEL
                    Return index + 1
                Else
                    Return index
                End If
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Protected Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean
        Try
            If terminatorGraph(currentState, TerminatorGraphInfo.NORTH_VOWEL) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
