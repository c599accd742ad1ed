Option Strict On
''' <summary>
''' Unicode code points of the Khmer consonants, U+1780 to U+17A2.
''' </summary>
Public Class ConsonantSet
    ''' <summary>
    ''' Shared fields rather than Const, so each value is read at the moment it is used and can be
    ''' reassigned at run time. They run consecutively, one code point apart, from KA at &amp;H1780
    ''' to QA at &amp;H17A2, 35 in all; for example, BA is &amp;H1794, which is 6036 in decimal.
    ''' </summary>
    Public Shared KA As Integer = &H1780
    Public Shared KHA As Integer = &H1781
    Public Shared KO As Integer = &H1782
    Public Shared KHO As Integer = &H1783
    Public Shared NGO As Integer = &H1784
    Public Shared CA As Integer = &H1785
    Public Shared CHA As Integer = &H1786
    Public Shared CO As Integer = &H1787
    Public Shared CHO As Integer = &H1788
    Public Shared NYO As Integer = &H1789
    Public Shared DA As Integer = &H178A
    Public Shared TTHA As Integer = &H178B
    Public Shared DO_ As Integer = &H178C
    Public Shared TTHO As Integer = &H178D
    Public Shared NNO As Integer = &H178E
    Public Shared TA As Integer = &H178F
    Public Shared THA As Integer = &H1790
    Public Shared TO_ As Integer = &H1791
    Public Shared THO As Integer = &H1792
    Public Shared NO As Integer = &H1793
    Public Shared BA As Integer = &H1794
    Public Shared PHA As Integer = &H1795
    Public Shared PO As Integer = &H1796
    Public Shared PHO As Integer = &H1797
    Public Shared MO As Integer = &H1798
    Public Shared YO As Integer = &H1799
    Public Shared RO As Integer = &H179A
    Public Shared LO As Integer = &H179B
    Public Shared VO_ As Integer = &H179C
    Public Shared SHA As Integer = &H179D
    Public Shared SSO As Integer = &H179E
    Public Shared SA As Integer = &H179F
    Public Shared HA As Integer = &H17A0
    Public Shared LA As Integer = &H17A1
    Public Shared QA As Integer = &H17A2
    ''' <summary>
    ''' Decides which register shifter a consonant takes. SA, HA and QA get TRIISAP; NGO, NYO, NO,
    ''' BA, MO, YO, RO, LO and VO get MUUSIKATOAN.
    ''' </summary>
    Public Shared Function identifyConsonantGroup(ByVal uni As Integer) As Byte
        ' Starting at 0 means any code point outside the listed cases, including non-Khmer input,
        ' leaves the result at 0.
        Dim typ As Byte = 0
        Try
            ' Since the cases are fields, not constants, they are compared in order and the first
            ' match wins. For example, uni = &H1793 passes SA, HA, QA, NGO and NYO, then matches
            ' NO and yields CONSONANT_MUUSIKATOAN.
            Select Case uni
                Case SA : typ = KhmerScriptSet.CONSONANT_TRIISAP
                Case HA : typ = KhmerScriptSet.CONSONANT_TRIISAP
                Case QA : typ = KhmerScriptSet.CONSONANT_TRIISAP
                ' Each consonant not named in these cases, such as KA or PO, falls through to Case
                ' Else.
                Case NGO : typ = KhmerScriptSet.CONSONANT_MUUSIKATOAN
                Case NYO : typ = KhmerScriptSet.CONSONANT_MUUSIKATOAN
                Case NO : typ = KhmerScriptSet.CONSONANT_MUUSIKATOAN
                Case BA : typ = KhmerScriptSet.CONSONANT_MUUSIKATOAN
                Case MO : typ = KhmerScriptSet.CONSONANT_MUUSIKATOAN
                Case YO : typ = KhmerScriptSet.CONSONANT_MUUSIKATOAN
                Case RO : typ = KhmerScriptSet.CONSONANT_MUUSIKATOAN
                Case LO : typ = KhmerScriptSet.CONSONANT_MUUSIKATOAN
                Case VO_ : typ = KhmerScriptSet.CONSONANT_MUUSIKATOAN
                ' 0 means neither group. Callers then add no implicit shifter and no non-joiner.
                Case Else : typ = 0
            End Select
            ' The returned Byte is whichever KhmerScriptSet group constant matched, or 0
            ' otherwise.
            Return typ
        Catch ex As Exception
            ' Only the message is carried over into a new plain Exception, so callers see neither
            ' the original exception type nor its stack trace.
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
