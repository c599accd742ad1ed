''' <summary>
''' Converts a string into a Collection of UnicodeWithType entries, each pairing a character code
''' with a type byte. convertStrToUniWithType walks the string with one index and passes special
''' characters to the detectCase helpers. Each helper takes that index ByRef, appends one entry and
''' moves the index past every character it consumed. Type bytes come from the ReaderEngine that the
''' constructor builds from a data file, so construction must succeed before any conversion. Every
''' failure is rethrown as a plain Exception that carries only the original message.
''' </summary>
Public Class Engine
    Dim reader As ReaderEngine
    ''' <summary>
    ''' Shared by all instances and filled on first construction with the data folder under the
    ''' working directory at that moment.
    ''' </summary>
    Private Shared DEFAULT_FILENAME As String = ""

    Sub New()
        Try
            If DEFAULT_FILENAME = "" Then
                DEFAULT_FILENAME = System.Environment.CurrentDirectory + "\data\dataFile.dat"
            End If
            reader = New ReaderEngine(DEFAULT_FILENAME)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the given file rather than the default, but still resets the shared default path to
    ''' the current working directory.
    ''' </summary>
    Sub New(ByVal filename As String)
        Try
            If DEFAULT_FILENAME = "" Then
                DEFAULT_FILENAME = System.Environment.CurrentDirectory + "\data\dataFile.dat"
            End If
            DEFAULT_FILENAME = System.Environment.CurrentDirectory + "\data\dataFile.dat"
            reader = New ReaderEngine(filename)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The result is a VB Collection, so entries start at index 1. Every branch advances index by
    ''' at least one, which is what ends the loop.
    ''' </summary>
    Public Function convertStrToUniWithType(ByVal str As String) As Collection
        Dim index As Integer = 0
        Dim UniWithTypeArray As Collection = New Collection

        Dim uniType As Byte
        Try
            While index < str.Length
                Select Case AscW(str.Chars(index))
                    Case KhmerCharacterSet.QU
                        detectCaseQu(str, index, UniWithTypeArray)

                    Case KhmerCharacterSet.COEUNG
                        detectCaseCOEUNG(str, index, UniWithTypeArray)

                    Case KhmerCharacterSet.SIGN_KHAN
                        detectCaseLAK(str, index, UniWithTypeArray)

                    Case Else
                        uniType = reader.getUnicodeType(AscW(str.Chars(index)))
                        ' A subscript-capable consonant with no COEUNG before it is an ordinary
                        ' consonant, so its C_ type is folded to CONSONANT.
                        If uniType = KhmerTypeset.C_EAST_SUBSCRIPT OrElse uniType = KhmerTypeset.C_SOUTH_SUBSCRIPT OrElse _
                            uniType = KhmerTypeset.C_WEST_SUBSCRIPT Then
                            uniType = KhmerTypeset.CONSONANT
                        End If
                        UniWithTypeArray.Add(New UnicodeWithType(AscW(str.Chars(index)), uniType))
                        index = index + 1
                End Select
            End While
            Return UniWithTypeArray
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Merges QU followed by TRIISAP into a single QUK entry. For a two-character string at index
    ''' 0, the guard 0 &lt; 1 passes, QUK is added and index becomes 2.
    ''' </summary>
    Private Sub detectCaseQu(ByVal str As String, ByRef index As Integer, ByRef UniWithTypeArray As Collection)
        Try
            If index < str.Length - 1 Then
                If AscW(str.Chars(index + 1)) = KhmerCharacterSet.TRIISAP Then
                    UniWithTypeArray.Add(New UnicodeWithType(KhmerCharacterSet.QUK, KhmerTypeset.INDEPENDENT_SCRIPT))
                    index = index + 2
                Else
                    UniWithTypeArray.Add(New UnicodeWithType(KhmerCharacterSet.QU, KhmerTypeset.INDEPENDENT_SCRIPT))
                    index = index + 1
                End If
            Else
                UniWithTypeArray.Add(New UnicodeWithType(KhmerCharacterSet.QU, KhmerTypeset.INDEPENDENT_SCRIPT))
                index = index + 1
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the run SIGN_KHAN, LO, SIGN_KHAN into one LAK entry. AndAlso stops before reading past
    ''' the end when fewer than two characters follow.
    ''' </summary>
    Private Sub detectCaseLAK(ByVal str As String, ByRef index As Integer, ByRef UniWithTypeArray As Collection)
        Try
            If index < str.Length - 2 AndAlso _
                (AscW(str.Chars(index + 1)) = KhmerCharacterSet.LO) AndAlso _
                (AscW(str.Chars(index + 2)) = KhmerCharacterSet.SIGN_KHAN) Then
                UniWithTypeArray.Add(New UnicodeWithType(KhmerCharacterSet.LAK, KhmerTypeset.INDEPENDENT_SCRIPT))
                index = index + 3
            Else
                UniWithTypeArray.Add(New UnicodeWithType(KhmerCharacterSet.SIGN_KHAN, KhmerTypeset.INDEPENDENT_SCRIPT))
                index = index + 1
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns PO, COEUNG, THO into one QAI entry and otherwise emits PO as a consonant. The outer
    ''' length check guarantees that index + 1 and index + 2 exist before And evaluates both sides.
    ''' </summary>
    Private Sub detectCasePO(ByVal str As String, ByRef index As Integer, ByRef UniWithTypeArray As Collection)
        Try
            If index < str.Length - 2 Then
                If (AscW(str.Chars(index + 1)) = KhmerCharacterSet.COEUNG) And (AscW(str.Chars(index + 2)) = KhmerCharacterSet.THO) Then
                    UniWithTypeArray.Add(New UnicodeWithType(KhmerCharacterSet.QAI, KhmerTypeset.INDEPENDENT_SCRIPT))
                    index = index + 3
                Else
                    UniWithTypeArray.Add(New UnicodeWithType(KhmerCharacterSet.PO, KhmerTypeset.CONSONANT))
                    index = index + 1
                End If
            Else
                UniWithTypeArray.Add(New UnicodeWithType(KhmerCharacterSet.PO, KhmerTypeset.CONSONANT))
                index = index + 1
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' When COEUNG forms a subscript, COEUNG itself is not stored; the next character is stored
    ''' with its positional subscript type and both characters are consumed. For example, a next
    ''' character typed 11 gives an entry with that character's code and type 7, and index advances
    ''' by 2. Otherwise, or at the end of the string, COEUNG stands alone with the reader's type.
    ''' </summary>
    Private Sub detectCaseCOEUNG(ByVal str As String, ByRef index As Integer, ByRef UniWithTypeArray As Collection)
        Try
            If index < str.Length - 1 Then
                Dim uniType As Byte = reader.getUnicodeType(AscW(str.Chars(index + 1)))
                If uniType = KhmerTypeset.C_EAST_SUBSCRIPT Then
                    UniWithTypeArray.Add(New UnicodeWithType(AscW(str.Chars(index + 1)), KhmerTypeset.EAST_SUBSCRIPT))
                    index = index + 2
                ElseIf uniType = KhmerTypeset.C_SOUTH_SUBSCRIPT Then
                    UniWithTypeArray.Add(New UnicodeWithType(AscW(str.Chars(index + 1)), KhmerTypeset.SOUTH_SUBSCRIPT))
                    index = index + 2
                ElseIf uniType = KhmerTypeset.C_WEST_SUBSCRIPT Then
                    UniWithTypeArray.Add(New UnicodeWithType(AscW(str.Chars(index + 1)), KhmerTypeset.WEST_SUBSCRIPT))
                    index = index + 2
                Else
                    UniWithTypeArray.Add(New UnicodeWithType(KhmerCharacterSet.COEUNG, _
                        reader.getUnicodeType(KhmerCharacterSet.COEUNG)))
                    index = index + 1
                End If
            Else
                UniWithTypeArray.Add(New UnicodeWithType(KhmerCharacterSet.COEUNG, reader.getUnicodeType(KhmerCharacterSet.COEUNG)))
                index = index + 1
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
