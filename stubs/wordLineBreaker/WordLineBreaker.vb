' Stand-in for the Word line breaker (wordLineBreaker.exe) that the add-in 020 starts from its
' "Khmer Unicode Line Breaking" folder. That program is not part of this source and is not rebuilt:
' this one breaks no lines. It shows one message box saying so and ends when the box is closed.
Module WordLineBreaker
    Sub Main()
        MsgBox("This stands in for the Word line breaker, which is not part of this source.", MsgBoxStyle.Information, "wordLineBreaker (stand-in)")
    End Sub
End Module
