' Holds the Unicode code point of the Khmer riel sign, U+17DB.
Option Strict On
Public Class CurrencySymbolSet
    Public Shared RIEL As Integer = &H17DB
End Class
