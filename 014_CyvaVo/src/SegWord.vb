' Holds one word from a segmentation: its text, a Boolean state, ce, tag and kcc pieces, plus an
' automatic suggestion that is stored only when state is False.
Imports System

Public Class SegWord

    Public Word As String
    Public state As Boolean
    Public ce As String
    Public tag As String
    Public kccArray() As String
    Public autoSuggestWord As String

    ''' <summary>
    ''' The three constructors differ only in whether ce and tag are set; any that are not set stay
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal w As String, ByVal s As Boolean, ByVal kccArray() As String)

        Try

            Word = w
            state = s
            Me.kccArray = kccArray

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

    End Sub
    Public Sub New(ByVal w As String, ByVal s As Boolean, ByVal ce As String, ByVal kccArray() As String)

        Try

            Word = w
            state = s
            Me.ce = ce
            Me.kccArray = kccArray

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

    End Sub

    Public Sub New(ByVal w As String, ByVal s As Boolean, ByVal ce As String, ByVal tag As String, ByVal kccArray() As String)

        Try

            Word = w
            state = s
            Me.ce = ce
            Me.tag = tag
            Me.kccArray = kccArray

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' When state is True, the argument is ignored and the suggestion becomes an empty string.
    ''' </summary>
    Public Sub addSuggestedWord(ByVal autoSugWord As String)

        Try

            If state = False Then

                Me.autoSuggestWord = autoSugWord

            Else

                autoSuggestWord = ""

            End If

        Catch ex As Exception

            Throw New Exception(ex.Message)

        End Try

    End Sub

End Class
