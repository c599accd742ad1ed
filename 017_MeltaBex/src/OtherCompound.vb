' Loads a word list from a text file into a Hashtable keyed by trimmed line. Before loading,
' checkHeader confirms that the author marker line appears somewhere in the file, and a file
' without it is rejected with an exception. The file is opened twice, once for the check and once
' to read the entries.
Imports System.IO
Imports TALRITECComponents

Public Class OtherCompound
    Public list As Hashtable
    Public Sub New(ByVal filename As String)
        Dim line As String = ""
        list = New Hashtable
        Try
            If checkHeader(filename) Then
                Dim objReader As System.IO.StreamReader = System.IO.File.OpenText(filename)
                line = ""
                Do
                    line = objReader.ReadLine()
                    ' A Nothing line at end of file compares equal to "" in VB, so Substring is
                    ' never called on it. The marker line starts with # and is skipped like any
                    ' other comment. A repeated entry makes Hashtable.Add throw, which fails the
                    ' whole load.
                    If line <> "" AndAlso line.Substring(0, 1) <> "#" Then
                        list.Add(line.Trim, True)
                    End If
                Loop Until line Is Nothing
                objReader.Close()

            Else
                Throw New System.Exception("NOT TALRITEC FILE : The file < " & filename & "> might have been changed. Please check again!!!")
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message)

        End Try
    End Sub
    Public Function checkHeader(ByVal fileName As String) As Boolean
        Dim line As String = ""
        Try
            Dim objReader As System.IO.StreamReader = System.IO.File.OpenText(fileName)
            Do
                line = objReader.ReadLine()
                If line <> Nothing AndAlso line <> "" AndAlso line.Trim = "# Author : PAN Localization Cambodia" Then
                    Exit Do
                End If
            Loop Until line Is Nothing

            If line <> Nothing AndAlso line <> "" AndAlso line.Trim = "# Author : PAN Localization Cambodia" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
