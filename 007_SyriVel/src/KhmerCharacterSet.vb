''' <summary>
''' Holds decimal UTF-16 character codes that Engine compares against AscW results, so each value
''' must match the exact input character code.
''' </summary>
Public Class KhmerCharacterSet
    Public Shared COEUNG As Integer = 6098
    Public Shared THO As Integer = 6034
    Public Shared PO As Integer = 6038
    Public Shared QU As Integer = 6055
    Public Shared QUK As Integer = 6056
    Public Shared QAI As Integer = 6064
    Public Shared TRIISAP As Integer = 6090
    Public Shared SIGN_KHAN As Integer = 6100
    Public Shared LO As Integer = 6043
    Public Shared LAK As Integer = 6104
End Class
