''' <summary>
''' Expands a special code into a fixed run of characters, and does so only while no syllable is
''' open (currentState is -1).
''' </summary>
Public Class SpecialScript
    Inherits KhmerScript
    Public Sub New(ByVal code As Integer)
        MyBase.New(code)
    End Sub

    Public Overrides Function render(ByRef coreBuffer() As KhmerScript, ByRef vowelBuffer() As KhmerScript, ByRef output As String, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
        Try
            If currentState = -1 Then
                ' Only three codes have an expansion here; any other code is still consumed, with
                ' nothing written.
                Select Case khmerUnicode
                    Case SpecialScriptSet.KHA_NYO_AM
                        output &= ChrW(ConsonantSet.KHA) & ChrW(VariousSignSet.COEUNG) & ChrW(ConsonantSet.NYO) & ChrW(DependentVowelSignSet.SRAK_U) & ChrW(VariousSignSet.NIKAHIT)
                    Case SpecialScriptSet.GIVE
                        output &= ChrW(IndependentVowelSet.QOO1) & ChrW(VariousSignSet.COEUNG) & ChrW(ConsonantSet.YO)
                    Case SpecialScriptSet.ILLEGAL_LYY
                        output &= ChrW(IndependentVowelSet.RYY)
                End Select
                Return index + 1
            Else
                ' Inside an open syllable the character is not consumed, so the index comes back
                ' unchanged.
                Return index
            End If
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function
End Class
