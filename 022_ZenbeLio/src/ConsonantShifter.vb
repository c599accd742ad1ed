' Declares the two Khmer shifter code points and the element that renders one. Outside a cluster
' the shifter is written straight to output. Inside a cluster it is parked in the core buffer's
' shifter slot, unless the terminator graph or an already filled slot ends the cluster.
Option Strict On
Public Class ConsonantShifterSet
    Public Shared MUUSIKATOAN As Integer = &H17C9
    Public Shared TRIISAP As Integer = &H17CA
End Class
Public Class ConsonantShifter
    Inherits KhmerScript
    Sub New(ByVal code As Integer)
        MyBase.New(code)
    End Sub

    Public Overrides Function render(ByRef coreBuffer() As KhmerScript, ByRef vowelBuffer() As KhmerScript, ByRef output As String, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
        Try
            ' State -1 means no cluster is open, so the shifter stands alone and the caller moves
            ' on to the next element.
            If currentState = -1 Then
                output &= ChrW(Me.khmerUnicode)
                Return index + 1
            Else
                If isTerminator(terminatorGraph, currentState) Then
                    ' Returning the unchanged index tells reformKhmerSentence to flush the open
                    ' cluster and render this element again with state -1.
                    Return index
                Else
                    If coreBuffer(ConversionCoreBufferInfo.CONSONANT_SHIFTER) Is Nothing Then
                        coreBuffer(ConversionCoreBufferInfo.CONSONANT_SHIFTER) = Me
                        Return index + 1
                    Else
                        Return index
                    End If
                End If
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    Private Function isTerminator(ByVal terminatorGraph(,) As Boolean, ByVal currentState As Integer) As Boolean
        Try
            ' A True cell means a shifter may follow the current state, so it is not a terminator.
            If terminatorGraph(currentState, TerminatorGraphInfo.CS) = True Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
