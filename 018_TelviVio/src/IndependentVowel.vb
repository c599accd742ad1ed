''' <summary>
''' An independent vowel. It stands where a consonant stands; SimSound is how it sounds, written
''' with a consonant and a vowel.
''' </summary>
Public Class IndependentVowel : Inherits KhmerScript
    Public sound As Byte
    Public SimSound As String

    Public Sub New(ByVal code As Char, ByVal sound As Byte, ByVal simSound As String)
        MyBase.New(code)
        Me.sound = sound
        Me.SimSound = simSound
    End Sub

    Public Overrides Function detectTerminator(ByRef buffer() As KhmerScript, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
        Return takeSlot(buffer, currentState, index, terminatorGraph, KCCBufferInfo.INDEPENDENT_VOWEL, TerminatorGraphInfo.INDEPENDENT_VOWEL)
    End Function
End Class
