' Stand-in for the shared Office library (Microsoft.Office.Core): the enums the parts use.
Namespace Microsoft.Office.Core
    Public Enum MsoTriState
        msoTrue = -1
        msoFalse = 0
    End Enum

    Public Enum MsoHyperlinkType
        msoHyperlinkRange = 0
        msoHyperlinkShape = 1
        msoHyperlinkInlineShape = 2
    End Enum

    Public Enum MsoShapeType
        msoGroup = 6
        msoTextEffect = 15
        msoTextBox = 17
        msoTable = 19
        msoCanvas = 20
        msoDiagram = 21
    End Enum
End Namespace
