''' <summary>
''' A KhmerScript whose render writes output only while no consonant system is initialized (state
''' -1). In that state it appends its code as one character and returns index plus one. In any other
''' state it returns index unchanged without touching the buffers, output or state.
''' </summary>
Public Class IndependentScript
    Inherits KhmerScript
    Public Sub New(ByVal code As Integer)
        MyBase.New(code)
    End Sub

    Overrides Function render(ByRef coreBuffer() As KhmerScript, ByRef vowelBuffer() As KhmerScript, ByRef output As String, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
        Try
            '------------- if the consonant system has not been initialzed ----------------
            If currentState = -1 Then
                output &= ChrW(khmerUnicode)
                Return (index + 1)
            Else
                Return (index)
            End If
        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try
    End Function


End Class
