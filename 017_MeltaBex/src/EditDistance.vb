''' <summary>
''' Computes a weighted edit distance between a misspelt word and a candidate, scaled by the
''' misspelt word's length. Both words are first cut into units by the splitter, and the comparer
''' prices each substitution. The classic dynamic-programming table is then filled, with Minimum
''' choosing the cheapest step. The constructor installs the default splitter and comparer, and the
''' properties let callers replace them before scoring.
''' </summary>
Public Class EditDistance

    Private objKhmrCharSpliter As KhmrCharSpliter
    Private objKhmrCharComparer As KhmrCharComparer


    Public Sub New()
        Try

            objKhmrCharComparer = New KhmrCharComparer
            objKhmrCharSpliter = New KhmrCharSpliter

        Catch ex As Exception
            Throw New Exception(Me.GetType.ToString & " -error- Public Sub New()" & vbCrLf & _
                "-------------------------" & vbCrLf & _
                ex.Message)
        End Try
    End Sub



    Public Property KhmrCharSpliter() As TALRITECComponents.IKhmrCharSpliter
        Get
            Return objKhmrCharSpliter
        End Get
        Set(ByVal Value As TALRITECComponents.IKhmrCharSpliter)
            objKhmrCharSpliter = Value
        End Set
    End Property


    Public Property KhmrCharComparer() As TALRITECComponents.IKhmrCharComparer
        Get
            Return objKhmrCharComparer
        End Get
        Set(ByVal Value As TALRITECComponents.IKhmrCharComparer)
            objKhmrCharComparer = Value
        End Set
    End Property


    ''' <summary>
    ''' Result is the table's final cost divided by ErrorWord's unit count. For example, with three
    ''' units each, one differing pair priced 1 by the comparer gives 1 / 3 ≈ 0.333.
    ''' </summary>
    Public Function FindDifferentialPercent(ByVal ErrorWord As String, ByVal RealWord As String, ByVal Threshold As Single) As Single
        Try

            Dim Sa As Integer = ErrorWord.Length
            Dim Sb As Integer = RealWord.Length

            ' Empty input returns the other word's raw character length, not a ratio.
            If Sa = 0 Then
                Return Sb
            End If
            If Sb = 0 Then
                Return Sa
            End If


            ' The distance is measured in the splitter's units, so the table size comes from the
            ' unit counts, not from String.Length.
            Dim ArrListErrorWord As ArrayList = objKhmrCharSpliter.Split(ErrorWord)
            Dim ArrListRealWord As ArrayList = objKhmrCharSpliter.Split(RealWord)

            Dim errorWordlength As Integer = ArrListErrorWord.Count
            Dim realWordlength As Integer = ArrListRealWord.Count

            ' 1
            Dim i, j As Integer
            ' 2
            Dim R(errorWordlength, realWordlength) As Single

            ' 3
            For i = 0 To errorWordlength
                ' Row 0 and column 0 hold the cost of building a prefix from nothing, which is i
                ' deletions or j insertions.
                R(i, 0) = i
            Next i

            For j = 0 To realWordlength
                R(0, j) = j
            Next j
            ' 4
            Dim char1 As String
            Dim char2 As String

            Dim cost As Single
            ' 5
            For i = 1 To errorWordlength
                ' Table index i maps to unit i - 1, because row 0 stands for the empty prefix.
                char1 = ArrListErrorWord(i - 1)

                ' 6
                For j = 1 To realWordlength

                    char2 = ArrListRealWord(j - 1)

                    ' 7
                    cost = objKhmrCharComparer.FindDifferential(char1, char2)

                    ' 8
                    R(i, j) = Minimum(R(i - 1, j) + 1, R(i, j - 1) + 1, R(i - 1, j - 1) + cost)

                    '----- T
                    If System.Math.Abs(i - j) = 0 Then
                        ' On diagonal cells only, once the cost so far reaches Threshold, scoring
                        ' stops early and returns that partial ratio. At threshold 0.5 with three
                        ' units, this happens once the cost there reaches 1.5.
                        If R(i, j) / errorWordlength >= Threshold Then
                            Return (R(i, j) / errorWordlength)
                        End If
                    End If

                Next j
            Next i

            ' 9
            Return (R(errorWordlength, realWordlength) / errorWordlength)

        Catch ex As Exception
            Throw New Exception(Me.GetType.ToString & " -error- Public Function FindDifferentialPercent(String, String) Single" & vbCrLf & _
                "-------------------------" & vbCrLf & _
                ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the smallest of the deletion, insertion and substitution costs. On a tie, the
    ''' earlier argument is kept.
    ''' </summary>
    Private Function Minimum(ByVal a As Single, ByVal b As Single, ByVal c As Single) As Single
        Try

            Dim min1 As Single = a
            If b < min1 Then
                min1 = b
            End If
            If c < min1 Then
                min1 = c
            End If

            Return min1

        Catch ex As Exception
            Throw New Exception(Me.GetType.ToString & " -error- Private Function Minimum(Single, Single, Single) Single" & vbCrLf & _
                "-------------------------" & vbCrLf & _
                ex.Message)
        End Try
    End Function

End Class
