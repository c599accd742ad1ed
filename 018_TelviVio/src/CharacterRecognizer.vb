Imports System.IO

''' <summary>
''' Turns a string into KhmerScript objects using the character table of ReaderEngine: COENG and
''' a consonant become one subscript, QU + TRIISAP becomes QUK and KHAN + LO + KHAN becomes LAK.
''' A character that is not in the table (space, Latin letters) is a Delimiter.
''' </summary>
Public Class CharacterRecognizer
    Private reader As ReaderEngine
    ''' <summary>
    ''' Shared like KCCDetector's terminator file: fixed from the directory seen by the first instance.
    ''' </summary>
    Private Shared characterFile As String = ""

    Public Sub New()
        Try
            If characterFile = "" Then
                characterFile = Directory.GetCurrentDirectory & "\KCC data\dataFile.dat"
            End If
            reader = New ReaderEngine(characterFile)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    'This function returns the script object of a character, or Nothing when it is not in the table
    Public Function getCharacter(ByVal code As Object) As KhmerScript
        Return CType(reader.dico(CChar(code)), KhmerScript)
    End Function

    'This function converts a string into a collection of KhmerScript objects
    Public Function convertStrToKhmerscripts(ByVal str As String) As Collection
        Try
            Dim scripts As New Collection()
            Dim i As Integer = 0
            Dim nextChar As Object
            Do While i < str.Length
                If i + 1 < str.Length Then nextChar = getCharacter(str.Chars(i + 1)) Else nextChar = Nothing
                If str.Chars(i) = KhmerCharacterSet.COEUNG AndAlso TypeOf nextChar Is Consonant Then
                    If CType(nextChar, Consonant).subscriptType = KhmerTypeset.C_WEST_SUBSCRIPT Then
                        scripts.Add(New WestSubscript(str.Chars(i + 1)))
                    Else
                        scripts.Add(New SouthSubscript(str.Chars(i + 1)))
                    End If
                    i += 2
                ElseIf str.Chars(i) = KhmerCharacterSet.QU AndAlso i + 1 < str.Length AndAlso str.Chars(i + 1) = KhmerCharacterSet.TRIISAP Then
                    scripts.Add(getCharacter(KhmerCharacterSet.QUK))
                    i += 2
                ElseIf str.Chars(i) = KhmerCharacterSet.SIGN_KHAN AndAlso i + 2 < str.Length AndAlso str.Chars(i + 1) = KhmerCharacterSet.LO AndAlso str.Chars(i + 2) = KhmerCharacterSet.SIGN_KHAN Then
                    scripts.Add(getCharacter(KhmerCharacterSet.LAK))
                    i += 3
                Else
                    If getCharacter(str.Chars(i)) Is Nothing Then
                        scripts.Add(New Delimiter(str.Chars(i)))
                    Else
                        scripts.Add(getCharacter(str.Chars(i)))
                    End If
                    i += 1
                End If
            Loop
            Return scripts
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
