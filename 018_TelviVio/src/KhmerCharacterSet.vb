''' <summary>
''' Shared single-character Khmer constants referred to by name; reformKCC puts COEUNG before each
''' stored subscript when it rebuilds a cluster. The empty constructor is all there is, since every
''' member is Shared.
''' </summary>
Public Class KhmerCharacterSet

    Public Shared COEUNG As Char = CType("្", Char)

    Public Shared THO As Char = CType("ធ", Char)

    Public Shared PO As Char = CType("ព", Char)

    Public Shared QU As Char = CType("ឧ", Char)

    Public Shared QUK As Char = CType("ឨ", Char)

    Public Shared QAI As Char = CType("ឰ", Char)

    Public Shared TRIISAP As Char = CType("៊", Char)

    Public Shared SIGN_KHAN As Char = CType("។", Char)

    Public Shared LO As Char = CType("ល", Char)

    Public Shared LAK As Char = CType("៘", Char)

    Public Sub New()
    End Sub
End Class
