' Loads a font rule file into a FontDictionary that maps each source character code to a code and
' type pair, and answers per-character lookups for the converters. The constructor first calls
' checkHeader, which reads the file separately looking for a fixed author line, and only then
' parses it. getUnicode passes codes below 32 through and maps codes with no rule to an asterisk.
Imports System.IO
Imports Microsoft.VisualBasic
Public Class Engine
    ''' <summary>
    ''' Keyed by source character code; filled only by the constructor.
    ''' </summary>
    Protected dico As FontDictionary
    Private Const asteriskCode As Integer = 42
    Private Const independentType As Byte = 3
    Public Sub New(ByVal fileName As String)
        Dim currentLine As String = ""
        Dim rule As Integer = 0
        Dim code As Integer = 0
        Dim type As Byte = 0
        Dim sr As StreamReader


        Try
            dico = New FontDictionary()
            If (checkHeader(fileName) = True) Then
                sr = File.OpenText(fileName)

                currentLine = ""

                Do
                    ' ReadLine returns Nothing at end of file. IsNullOrWhiteSpace treats that as
                    ' blank, and Continue Do jumps to the Loop While test, which then ends the
                    ' loop.
                    currentLine = sr.ReadLine()


                    ' Skip to the next line if this line
                    ' is empty or blank
                    If (String.IsNullOrWhiteSpace(currentLine)) Then

                        Continue Do
                    End If

                    ' Skip to the next line if this line
                    ' is a comment 
                    If (currentLine.Substring(0, 1) = "#") Then

                        Continue Do
                    End If
                    ' Comment lines are skipped only when # is the very first character, since
                    ' that test runs before this trim.
                    currentLine = Trim(currentLine)
                    ' Fixed columns after trimming: four hex digits, a separator, four hex digits,
                    ' a separator, one hex digit. For example "0041 0042 3" gives rule 65, code 66
                    ' and type 3. A duplicate rule makes Add throw, which aborts loading.
                    rule = CInt("&H" & currentLine.Substring(0, 4))
                    code = CInt("&H" & currentLine.Substring(5, 4))
                    type = CByte("&H" & currentLine.Substring(10, 1))
                    Dim mapping As New UnicodeWithType(code, type)
                    dico.Add(rule, mapping)

                Loop While currentLine IsNot Nothing

            Else
                Throw New Exception("NOT TALRITEC FILE : The file < " & fileName & "> might have been changed. Please check again!!!")
            End If

            sr.Close()

        Catch ex As Exception


            Throw (New Exception(ex.Message))
        End Try
    End Sub 'New()
    ''' <summary>
    ''' The engines pass the character itself; it is looked up by its code.
    ''' </summary>
    Public Function getUnicode(ByVal c As Char) As UnicodeWithType
        Return getUnicode(AscW(c))
    End Function

    Public Function getUnicode(ByVal index As Integer) As UnicodeWithType
        Try
            ' Codes below 32 come back as themselves with the pass-through type; codes from 32 up
            ' come from the dictionary, or become an asterisk when the file has no rule for them.
            If (index >= 32) Then
                If (dico.Contains(index)) Then
                    Return (CType(dico(index), UnicodeWithType))
                Else
                    Return (New UnicodeWithType(asteriskCode, independentType))
                End If
            Else
                Return New UnicodeWithType(index, independentType)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
    'Function: checkHeader
    'check the TALRITEC file header 
    '
    'Note: when you are compiling the TALRITEC file please be careful with the
    ' author header line
    '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
    Public Function checkHeader(ByVal fileName As String) As Boolean

        ' Scans the file for a line whose trimmed text equals the fixed author line, wherever it
        ' appears. If none is found, the loop ends with currentLine Nothing and the function falls
        ' off its end, returning False.
        Dim currentLine As String = ""

        Try
            Dim sr As StreamReader
            sr = File.OpenText(fileName)
            Do
                currentLine = sr.ReadLine()

                ' Skip to the next line if this line
                ' is empty
                If currentLine IsNot Nothing Then


                    If (currentLine <> "") Then


                        If currentLine.Trim() = "# Author : ElreRio" Then
                            Exit Do
                        End If
                    End If
                End If

            Loop While currentLine IsNot Nothing
            If currentLine IsNot Nothing Then


                If (currentLine <> "") Then


                    If currentLine.Trim() = "# Author : ElreRio" Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End If
        Catch e As Exception
            Throw (New Exception(e.Message))
        End Try
    End Function
End Class
