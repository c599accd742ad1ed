''' <summary>
''' Compares two strings as numbers: each character is normalised into an invariant-culture numeric
''' string, which is parsed as Double and compared. Digits must be code points between
''' KeyConstant.ZERO and KeyConstant.NINE and are mapped to ASCII digits; FORMAT decides whether
''' point and comma are swapped first, so METRICSYSTEM input "1.234,5" becomes "1,234.5" and parses
''' as 1234.5.
''' </summary>
Public Enum FORMAT As Byte
    METRICSYSTEM = 0
    USSYSTEM = 1
End Enum

Public Class NumberCollation

    ''' <summary>
    ''' Indexed by the offset from KeyConstant.ZERO to give the ASCII digit.
    ''' </summary>
    Private numberSet() As Char = New Char() {"0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c}
    Private Const POINT As Char = "."c
    Private Const VIRGULE As Char = ","c
    Private Const SUBSTRACT As Char = "-"c
    Private Const ADDITION As Char = "+"c

    Private Function getNumberString(ByVal str As String, ByVal numberFormat As FORMAT) As String
        Dim i, num As Integer, result As String = ""
        Try
            For i = 0 To str.Length - 1
                Select Case str.Chars(i)
                    Case POINT
                        If numberFormat = FORMAT.METRICSYSTEM Then
                            result &= VIRGULE
                        Else
                            result &= POINT
                        End If
                    Case VIRGULE
                        If numberFormat = FORMAT.METRICSYSTEM Then
                            result &= POINT
                        Else
                            result &= VIRGULE
                        End If
                    ' Signs are copied wherever they stand, and Double.Parse later decides whether the
                    ' result parses.
                    Case SUBSTRACT
                        result &= SUBSTRACT
                    Case ADDITION
                        result &= ADDITION
                    Case Else
                        ' Any other character, ASCII digits included, falls outside the range and
                        ' empties the whole result, which collate treats as non-numeric.
                        num = AscW(str.Chars(i)) - KeyConstant.ZERO
                        If num >= 0 AndAlso num <= KeyConstant.NINE - KeyConstant.ZERO Then
                            result &= numberSet(num)
                        Else
                            getNumberString = ""
                            Exit Function
                        End If
                End Select
            Next
            getNumberString = result
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function collate(ByVal str1 As String, ByVal str2 As String, ByVal numberFormat As FORMAT) As Byte
        Dim num1, num2 As Double
        Try
            Dim s1, s2 As String
            s1 = getNumberString(str1, numberFormat)
            ' An empty input also normalises to an empty string and counts as non-numeric; str2 is
            ' not examined once str1 fails.
            If s1 = "" Then
                collate = NumberCompareResult.NONOMERIC
                Exit Function
            End If
            s2 = getNumberString(str2, numberFormat)
            If s2 = "" Then
                collate = NumberCompareResult.NONOMERIC
                Exit Function
            End If
            ' The normalised strings use a point for decimals whatever the machine's culture.
            num1 = Double.Parse(s1, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture)
            num2 = Double.Parse(s2, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture)
            ' Each outcome is reported from the side of str1 as one NumberCompareResult value.
            If num1 = num2 Then
                collate = NumberCompareResult.EQUAL
                Exit Function
            ElseIf num1 > num2 Then
                collate = NumberCompareResult.GREATERTHAN
                Exit Function
            ElseIf num1 < num2 Then
                collate = NumberCompareResult.LESSTHAN
                Exit Function
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
