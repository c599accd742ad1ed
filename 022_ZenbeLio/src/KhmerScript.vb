''' <summary>
''' Holds the byte type codes that tag each UnicodeWithType, and the abstract base that every script
''' object derives from. getKhmerScript in both engines picks a KhmerScript subclass by these codes;
''' each object keeps its code point in khUnicode and renders through shared buffers, output text
''' and a state number.
''' </summary>
Public Class KhmerScriptSet
    Public Shared CONSONANT As Byte = 1
    Public Shared SPECIAL_SCRIPT As Byte = 2
    Public Shared INDEPENDENT_SCRIPT As Byte = 3
    Public Shared CONSONANT_SHIFTER As Byte = 4
    Public Shared WEST_SUBSCRIPT As Byte = 5
    Public Shared EAST_SUBSCRIPT As Byte = 6
    Public Shared SOUTH_SUBSCRIPT As Byte = 7
    Public Shared WEST_VOWEL As Byte = 8
    Public Shared EAST_VOWEL As Byte = 9
    Public Shared SOUTH_VOWEL As Byte = 10
    Public Shared NORTH_VOWEL As Byte = 11
    Public Shared VARIOUS_SIGN As Byte = 12
    ''' <summary>
    ''' Codes 13 and 14 are declared out of numeric order; only their values matter to the
    ''' comparisons.
    ''' </summary>
    Public Shared CONSONANT_MUUSIKATOAN As Byte = 14
    Public Shared CONSONANT_TRIISAP As Byte = 13
End Class

Public MustInherit Class KhmerScript
    Protected khUnicode As Integer

    Public Sub New(ByVal code As Integer)
        khUnicode = code
    End Sub

    ' this is an abstract method
    Public MustOverride Function render(ByRef coreBuffer As KhmerScript(), ByRef vowelBuffer As KhmerScript(), ByRef output As String, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph As Boolean(,)) As Long

    Public Property khmerUnicode() As Integer
        Get
            Return khUnicode
        End Get
        Set(ByVal Value As Integer)
            khUnicode = Value
        End Set
    End Property
End Class
