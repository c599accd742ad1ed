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
