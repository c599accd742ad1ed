' Bundles a SegWord with an integer start value as one structure, whose Dim fields are public.
Imports CyvaVo

Public Structure wordRange
    Dim word As SegWord
    Dim startRange As Integer
End Structure
