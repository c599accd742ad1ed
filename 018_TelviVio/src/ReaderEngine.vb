' Builds a lookup table from a character data file, mapping each Khmer character to a KhmerScript
' object of the matching subclass. The constructor first has checkHeader confirm the header line,
' then reads the file again line by line. It skips blank lines and lines starting with #, and
' passes each remaining trimmed line to initializeDictionary. That method splits the line on
' whitespace and reads the second field as a hexadecimal KhmerTypeset code to choose which
' constructor the other fields feed.
Imports System.IO

Public Class ReaderEngine
    ''' <summary>
    ''' Keys are Char and values are KhmerScript subclasses; a character listed twice makes
    ''' Hashtable.Add throw, which ends loading.
    ''' </summary>
    Public dico As Hashtable

    Public Sub New(ByVal fileName As String)
        Dim str As String = ""
        dico = New Hashtable()
        Try
            If checkHeader(fileName) Then
                Dim fs As StreamReader
                fs = File.OpenText(fileName)
                str = ""
                Do
                    str = fs.ReadLine
                    If Not String.IsNullOrWhiteSpace(str) Then
                        If str.Substring(0, 1) <> "#" Then
                            Call initializeDictionary(str.Trim)
                        End If
                    End If
                Loop Until str Is Nothing
                fs.Close()
            Else
                Throw New Exception("NOT TALRITEC FILE : The file < " & fileName & "> might have been changed. Please check again!!!")
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The same header scan as in KCCDetector: the loop stops on the header line or at end of file,
    ''' and the check after it tells the two apart.
    ''' </summary>
    Public Function checkHeader(ByVal fileName As String) As Boolean
        Dim str As String = ""
        Try
            Dim reader As StreamReader = File.OpenText(fileName)
            Do
                str = reader.ReadLine
                ' A VB string compared with Nothing is compared as empty, so this test and the
                ' next both reject empty lines and end of file.
                If str <> Nothing Then
                    If str <> "" Then
                        If str.Trim = "# Author : PAN Localization Cambodia" Then
                            Exit Do
                        End If
                    End If
                End If
            Loop Until str Is Nothing
            'Check whether the header line has been found
            If str <> Nothing Then
                If str <> "" Then
                    If str.Trim = "# Author : PAN Localization Cambodia" Then
                        Return True
                    End If
                End If
            End If
            Return False
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Sub initializeDictionary(ByVal buffer As String)
        Try
            Dim dataArray() As String
            dataArray = buffer.Split()
            ' The second field is read as hex, so "b" gives &HB (11) and selects
            ' INDENPENDENT_SCRIPT, while "C" gives ROBAT. Field 0 is the character itself, and a
            ' line with fewer fields than its branch reads raises an index error.
            Select Case CType("&H" & dataArray(1), Byte)
                Case KhmerTypeset.C_EAST_SUBSCRIPT
                    ' A seventh field starting with N uses the shorter Consonant constructor; any
                    ' other value is passed as an extra Char. The three subscript branches differ
                    ' only in the typeset code they pass.
                    If CType(dataArray(6)(0), String) = "N" Then
                        dico.Add(CType(dataArray(0), Char), New Consonant(CType(dataArray(0), Char), CType(dataArray(2), Byte), CType(dataArray(3), Byte), CType(dataArray(4), Boolean), CType(dataArray(5), Boolean), KhmerTypeset.C_EAST_SUBSCRIPT))
                    Else
                        dico.Add(CType(dataArray(0), Char), New Consonant(CType(dataArray(0), Char), CType(dataArray(2), Byte), CType(dataArray(3), Byte), CType(dataArray(4), Boolean), CType(dataArray(5), Boolean), KhmerTypeset.C_EAST_SUBSCRIPT, CType(dataArray(6), Char)))
                    End If
                Case KhmerTypeset.C_SOUTH_SUBSCRIPT
                    If CType(dataArray(6)(0), String) = "N" Then
                        dico.Add(CType(dataArray(0), Char), New Consonant(CType(dataArray(0), Char), CType(dataArray(2), Byte), CType(dataArray(3), Byte), CType(dataArray(4), Boolean), CType(dataArray(5), Boolean), KhmerTypeset.C_SOUTH_SUBSCRIPT))
                    Else
                        dico.Add(CType(dataArray(0), Char), New Consonant(CType(dataArray(0), Char), CType(dataArray(2), Byte), CType(dataArray(3), Byte), CType(dataArray(4), Boolean), CType(dataArray(5), Boolean), KhmerTypeset.C_SOUTH_SUBSCRIPT, CType(dataArray(6), Char)))
                    End If
                Case KhmerTypeset.C_WEST_SUBSCRIPT
                    If CType(dataArray(6)(0), String) = "N" Then
                        dico.Add(CType(dataArray(0), Char), New Consonant(CType(dataArray(0), Char), CType(dataArray(2), Byte), CType(dataArray(3), Byte), CType(dataArray(4), Boolean), CType(dataArray(5), Boolean), KhmerTypeset.C_WEST_SUBSCRIPT))
                    Else
                        dico.Add(CType(dataArray(0), Char), New Consonant(CType(dataArray(0), Char), CType(dataArray(2), Byte), CType(dataArray(3), Byte), CType(dataArray(4), Boolean), CType(dataArray(5), Boolean), KhmerTypeset.C_WEST_SUBSCRIPT, CType(dataArray(6), Char)))
                    End If
                Case KhmerTypeset.EAST_VOWEL
                    dico.Add(CType(dataArray(0), Char), New EastVowel(CType(dataArray(0), Char), CType(dataArray(2), Boolean)))
                Case KhmerTypeset.NORTH_VOWEL
                    dico.Add(CType(dataArray(0), Char), New NorthVowel(CType(dataArray(0), Char), CType(dataArray(2), Boolean)))
                Case KhmerTypeset.SOUTH_VOWEL
                    dico.Add(CType(dataArray(0), Char), New SouthVowel(CType(dataArray(0), Char), CType(dataArray(2), Boolean)))
                Case KhmerTypeset.WEST_VOWEL
                    dico.Add(CType(dataArray(0), Char), New WestVowel(CType(dataArray(0), Char), CType(dataArray(2), Boolean)))
                Case KhmerTypeset.INDEPENDENT_VOWEL
                    dico.Add(CType(dataArray(0), Char), New IndependentVowel(CType(dataArray(0), Char), CType(dataArray(2), Byte), dataArray(3).Trim))
                Case KhmerTypeset.VARIOUS_SIGN
                    dico.Add(CType(dataArray(0), Char), New VariousSign(CType(dataArray(0), Char), CType(dataArray(2), Boolean)))
                Case KhmerTypeset.INDENPENDENT_SCRIPT
                    dico.Add(CType(dataArray(0), Char), New IndependentScript(CType(dataArray(0), Char)))
                Case KhmerTypeset.CONSONANT_SHIFTER
                    dico.Add(CType(dataArray(0), Char), New ConsonantShifter(CType(dataArray(0), Char)))
                Case KhmerTypeset.ROBAT
                    dico.Add(CType(dataArray(0), Char), New ROBAT(CType(dataArray(0), Char)))
                ' Field 0 is ignored for the two joiners, whose keys are fixed at U+200D and
                ' U+200C.
                Case KhmerTypeset.ZWJ
                    dico.Add(ChrW(8205), New ZWJ(ChrW(8205)))
                Case KhmerTypeset.ZWNJ
                    dico.Add(ChrW(8204), New ZWNJ(ChrW(8204)))
                Case KhmerTypeset.DELIMITER
                    dico.Add(CType(dataArray(0), Char), New Delimiter(CType(dataArray(0), Char)))
                ' An unknown code shows a message box and skips the line instead of stopping the
                ' load.
                Case Else
                    MsgBox("Unknown character has been read")
            End Select
        Catch ex As ArgumentException
            Throw New Exception(ex.Message)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
