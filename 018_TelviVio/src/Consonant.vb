''' <summary>
''' A consonant: the base of a cluster. Its table line gives the series (VOWELSOUND_A or _O), the
''' series it gives as a subscript, whether it can end a syllable and take a subscript, the form
''' of its subscript (KhmerTypeset C_SOUTH/C_EAST/C_WEST_SUBSCRIPT) and an optional companion
''' character (CoChar holds its code, 0 when there is none).
''' </summary>
Public Class Consonant : Inherits KhmerScript
    Public sound As Byte
    Public subscriptSound As Byte
    Public finalConsonant As Boolean
    Public takesSubscript As Boolean
    Public subscriptType As Byte
    Public CoChar As Integer

    Public Sub New(ByVal code As Char, ByVal sound As Byte, ByVal subscriptSound As Byte, ByVal finalConsonant As Boolean, ByVal takesSubscript As Boolean, ByVal subscriptType As Byte, Optional ByVal coChar As Char = Nothing)
        MyBase.New(code)
        Me.sound = sound
        Me.subscriptSound = subscriptSound
        Me.finalConsonant = finalConsonant
        Me.takesSubscript = takesSubscript
        Me.subscriptType = subscriptType
        If coChar <> Nothing Then Me.CoChar = AscW(coChar)
    End Sub

    Public Overrides Function detectTerminator(ByRef buffer() As KhmerScript, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
        Return takeSlot(buffer, currentState, index, terminatorGraph, KCCBufferInfo.CONSONANT, TerminatorGraphInfo.CONSONANT)
    End Function
End Class
