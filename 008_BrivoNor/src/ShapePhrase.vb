Partial Public Class KhmerPhrase
    ''' <summary>
    ''' A floating shape's WordArt text is one phrase, handled as GetInLShapeINRange handles an
    ''' inline shape's (the hyperlink scan hands a shape on the same way).
    ''' </summary>
    Public Sub GetShapeINRange(ByVal Shape As Word.Shape, ByVal PType As PhraseType)
        Call GetInLShapeINRange(Shape, PType)
    End Sub
End Class
