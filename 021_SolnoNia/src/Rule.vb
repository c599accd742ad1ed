''' <summary>
''' A rule line of CERule.dat, "pattern = mapping". Pattern and mapping hold one or more rows
''' separated by "|"; a row holds five cells separated by spaces, in the column order of
''' RuleConsInfo (consonant, subscript, consonant shifter, vowel, various sign).
''' Example: "ណ @ @ @ @ = ន @ @ @ @" keys the consonant NNO as NO.
''' </summary>
Public MustInherit Class Rule
    Public rule(,) As String
    Public mapping(,) As String

    Public Sub New(ByVal rules As String, ByVal mapp As String)
        rule = toCells(rules)
        mapping = toCells(mapp)
    End Sub

    Private Shared Function toCells(ByVal text As String) As String(,)
        Dim rows() As String = text.Split("|"c)
        Dim cells(rows.Length - 1, RuleConsInfo.RuleInfo.MAPP - 1) As String
        For r As Integer = 0 To rows.Length - 1
            Dim row() As String = rows(r).Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            For c As Integer = 0 To RuleConsInfo.RuleInfo.MAPP - 1
                cells(r, c) = row(c)
            Next
        Next
        Return cells
    End Function

    Public MustOverride Function matchRule(ByVal khScr() As KCCBuffer, ByRef index As Integer) As Boolean
End Class
