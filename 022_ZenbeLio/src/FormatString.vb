''' <summary>
''' Pairs a sentence with the name of the font it is encoded in; the parameterless constructor
''' starts both empty, and both properties can be reassigned. getCharacter copies the whole sentence
''' into a new array on each call, and an index outside the sentence throws.
''' </summary>
Public Class FormatString

    Private stence As String
    Private fN As String

    Sub New(ByVal sentence_ As String, ByVal fontName_ As String)
        stence = sentence_
        fN = fontName_
    End Sub
    Sub New()
        stence = ""
        fN = ""
    End Sub

    Public Function getCharacter(ByVal index As Integer) As Char

        Dim ch() As Char = stence.ToCharArray
        Return (ch(index))

    End Function

    Public Property sentence() As String

        Get
            Return stence
        End Get

        Set(ByVal Value As String)
            stence = Value
        End Set

    End Property

    Public Property fontName() As String

        Get
            Return fN
        End Get

        Set(ByVal Value As String)
            fN = Value
        End Set

    End Property

End Class
