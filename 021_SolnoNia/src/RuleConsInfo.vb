Public MustInherit Class RuleConsInfo
    ''' <summary>
    ''' Consonant-column markers. Note that "+" and "@" are the same characters as OTHER_EXIST and
    ''' OTHER_OPTIONAL below.
    ''' </summary>
    Public Const KCC_SOUND_O As String = "*"
    Public Const KCC_SOUND_A As String = "+"
    Public Const KCC_EITHER_SOUND As String = "@"

    Public Const OTHER_EXIST As Char = "+"
    Public Const OTHER_NOT_EXIST As Char = "0"
    Public Const OTHER_OPTIONAL As Char = "@"

    ''' <summary>
    ''' Columns of a rule row and of a mapping row.
    ''' </summary>
    Public Const CONSONANT As Integer = RuleInfo.CONSONANT
    Public Const SUBSCRIPT As Integer = RuleInfo.SUBSCRIPT
    Public Const CONSONANT_SHIFTER As Integer = RuleInfo.CONSONANT_SHIFTER
    Public Const VOWEL As Integer = RuleInfo.VOWEL
    Public Const VARIOUS_SIGN As Integer = RuleInfo.VARIOUS_SIGN

    ''' <summary>
    ''' Mapping cells: keep the matched part, drop it, or write the consonant's alternate sound;
    ''' any other text replaces the matched part.
    ''' </summary>
    Public Const RIGHT_SAME As String = "@"
    Public Const RIGHT_NOT_EXIST As String = "0"
    Public Const RIGHT_ALTERNATESOUND As String = "*"


    Public Enum RuleInfo
        CONSONANT = 0
        SUBSCRIPT = 1
        CONSONANT_SHIFTER = 2
        VOWEL = 3
        VARIOUS_SIGN = 4
        MAPP = 5
        MAX = MAPP + 1
    End Enum

End Class
