' Lists Unicode code points for Khmer dependent vowel signs, used as constants when the controller
' inspects buffered vowels. It also declares the abstract base for dependent vowel elements in the
' render chain.
Option Strict On
Public Class DependentVowelSignSet
    ''' <summary>
    ''' SRAK_AA and SRAK_U are the values the controller tests when choosing shifters and zero width
    ''' non-joiners.
    ''' </summary>
    Public Shared SRAK_AA As Integer = &H17B6
    Public Shared SRAK_I As Integer = &H17B7
    Public Shared SRAK_II As Integer = &H17B8
    Public Shared SRAK_Y As Integer = &H17B9
    Public Shared SRAK_YY As Integer = &H17BA
    Public Shared SRAK_U As Integer = &H17BB
    Public Shared SRAK_UU As Integer = &H17BC
    Public Shared SRAK_UA As Integer = &H17BD
    Public Shared SRAK_OE As Integer = &H17BE
    Public Shared SRAK_YA As Integer = &H17BF

    Public Shared SRAK_IE As Integer = &H17C0
    Public Shared SRAK_E As Integer = &H17C1
    Public Shared SRAK_AE As Integer = &H17C2
    Public Shared SRAK_AI As Integer = &H17C3
    Public Shared SRAK_OO As Integer = &H17C4
    Public Shared SRAK_AU As Integer = &H17C5
End Class
''' <summary>
''' Adds only the constructor and the render override required by KhmerScript.
''' </summary>
Public MustInherit Class DependentVowel
    Inherits KhmerScript
    Sub New(ByVal code As Integer)
        MyBase.New(code)
    End Sub
    Public Overrides Function render(ByRef coreBuffer() As KhmerScript, ByRef vowelBuffer() As KhmerScript, ByRef output As String, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long

    End Function
End Class
