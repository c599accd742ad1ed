' Reads a tab-separated table of pairwise rates from Dictionary\ComparesionRule.TALRITEC at
' construction. The rates go into a hashtable keyed by the first string, whose values are
' hashtables from the second string to its Single rate. FindDifferential then gives 0 for
' identical strings, the stored rate for a pair found in either order, and 1 for any pair with no
' rule.
Imports System.IO
Imports TALRITECComponents

Public Class KhmrCharComparer
    Implements IKhmrCharComparer

    Private ComparRule As Hashtable

    Public Sub New()
        Try
            ComparRule = New Hashtable
            InitComparesionRule(ComparRule)
        Catch ex As Exception
            Throw New Exception(Me.GetType.ToString & " -error- Public Sub New()" + vbCrLf + "-------------------------" + vbCrLf + ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Looks the pair up first as (Str1, Str2) and then reversed, so a rule stored once serves both
    ''' orders. Example: with only "a&lt;tab&gt;b&lt;tab&gt;0.3" loaded, FindDifferential("b", "a")
    ''' finds no entry under b, then finds a, whose table holds b, and returns 0.3.
    ''' </summary>
    Public Function FindDifferential(ByVal Str1 As String, ByVal Str2 As String) As Single Implements TALRITECComponents.IKhmrCharComparer.FindDifferential
        Try
            ' Equal strings return 0 straight away, even if the file holds a rate for that pair.
            If Str1 = Str2 Then
                Return 0
            ElseIf ComparRule.ContainsKey(Str1) Then
                Dim tempR As Hashtable = ComparRule(Str1)
                If tempR.ContainsKey(Str2) Then
                    Return tempR(Str2)
                ElseIf ComparRule.ContainsKey(Str2) Then
                    tempR = ComparRule(Str2)
                    If tempR.ContainsKey(Str1) Then
                        Return tempR(Str1)
                    Else
                        Return 1
                    End If
                Else
                    Return 1
                End If
            ElseIf ComparRule.ContainsKey(Str2) Then
                Dim tempR As Hashtable = ComparRule(Str2)
                If tempR.ContainsKey(Str1) Then
                    Return tempR(Str1)
                ElseIf ComparRule.ContainsKey(Str1) Then
                    tempR = ComparRule(Str1)
                    If tempR.ContainsKey(Str2) Then
                        Return tempR(Str2)
                    Else
                        Return 1
                    End If
                Else
                    Return 1
                End If
            Else
                Return 1
            End If
        Catch ex As Exception
            Throw New Exception(Me.GetType.ToString & " -error- Public Function FindDifferential(String, String)Single Implements IKhmrCharComparer.FindDifferential" + vbCrLf + "-------------------------" + vbCrLf + ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Each line holds a first string, a second string and a rate, tab-separated. Lines are
    ''' trimmed, and those that are empty or begin with character code 35 ('#') are skipped. A
    ''' repeated pair makes Hashtable.Add throw, which aborts construction.
    ''' </summary>
    Private Sub InitComparesionRule(ByVal pComparRule As Hashtable)
        Try
            Dim fs As New FileStream(Environment.CurrentDirectory + "\Dictionary\ComparesionRule.TALRITEC", FileMode.Open, FileAccess.Read)
            Dim sr As New StreamReader(fs)
            Do While sr.Peek >= 0
                Dim line As String = sr.ReadLine.Trim()
                If line <> "" AndAlso AscW(line) <> 35 Then
                    Dim temp() As String = line.Split(ControlChars.Tab)
                    Dim chr1 As String = temp(0).Trim
                    Dim chr2 As String = temp(1).Trim
                    ' The rate text converts implicitly to Single, using the current culture's
                    ' number format.
                    Dim rate As Single = temp(2).Trim

                    If pComparRule.ContainsKey(chr1) Then
                        Dim str As Hashtable = pComparRule(chr1)
                        str.Add(chr2, rate)
                    Else
                        Dim str As New Hashtable
                        str.Add(chr2, rate)
                        pComparRule.Add(chr1, str)
                    End If
                End If
            Loop
            sr.Close()
            fs.Close()
        Catch ex As Exception
            Throw New Exception(Me.GetType.ToString & " -error- Private Sub InitComparesionRule(Hashtable)" + vbCrLf + "-------------------------" + vbCrLf + ex.Message)
        End Try
    End Sub

End Class
