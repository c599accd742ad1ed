Imports System.IO

''' <summary>
''' The collation table: each line is "key&lt;TAB&gt;elements". The key is one or two characters
''' written as hex code points joined by "+" (17D2+1780 is COENG KA); the elements are
''' "level1.level2" pairs separated by spaces. A character that is not in the table sorts after
''' every listed one, by its code point.
''' </summary>
Public Class CollationElementDictionary
    Private Const UNLISTED As Integer = 100000
    Private table As Hashtable

    Public Sub New(ByVal filename As String)
        Try
            table = New Hashtable
            Dim lines() As String = File.ReadAllLines(filename)
            If Array.IndexOf(lines, "# Author : PAN Localization Cambodia") < 0 Then
                Throw New Exception("NOT TALRITEC FILE : The file < " & filename & "> might have been changed. Please check again!!!")
            End If
            For Each line As String In lines
                If line <> "" AndAlso line.Substring(0, 1) <> "#" Then
                    Dim fields() As String = line.Trim.Split(ControlChars.Tab)
                    Dim key As String = ""
                    For Each code As String In fields(0).Split("+"c)
                        key &= ChrW(CInt("&H" & code))
                    Next
                    Dim pairs() As String = fields(1).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim elements(pairs.Length - 1) As CollationElement
                    For i As Integer = 0 To pairs.Length - 1
                        Dim levels() As String = pairs(i).Split("."c)
                        elements(i) = New CollationElement(CInt(levels(0)), CInt(levels(1)))
                    Next
                    table.Add(key, elements)
                End If
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Function exist(ByVal key As String) As Boolean
        Return table.ContainsKey(key)
    End Function

    Public Function getCollationSequences(ByVal key As String) As CollationElement()
        If table.ContainsKey(key) Then Return CType(table(key), CollationElement())
        Dim elements(key.Length - 1) As CollationElement
        For i As Integer = 0 To key.Length - 1
            elements(i) = New CollationElement(UNLISTED + AscW(key.Chars(i)), 0)
        Next
        Return elements
    End Function
End Class
