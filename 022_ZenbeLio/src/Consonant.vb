''' <summary>
''' A consonant: the base of a syllable. It opens a syllable, or joins the open one when the
''' graph lets a consonant follow its state (a west vowel or west subscript typed before it) and
''' the syllable has no consonant yet.
''' </summary>
Public Class Consonant
    Inherits KhmerScript

    Public Sub New(ByVal code As Integer)
        MyBase.New(code)
    End Sub

    Public Overrides Function render(ByRef coreBuffer() As KhmerScript, ByRef vowelBuffer() As KhmerScript, ByRef output As String, ByRef currentState As Integer, ByVal index As Long, ByVal terminatorGraph(,) As Boolean) As Long
        If currentState <> -1 AndAlso (Not terminatorGraph(currentState, TerminatorGraphInfo.C) OrElse Not coreBuffer(ConversionCoreBufferInfo.CONSONANT) Is Nothing) Then
            Return index
        End If
        coreBuffer(ConversionCoreBufferInfo.CONSONANT) = Me
        currentState = TerminatorGraphInfo.C
        Return index + 1
    End Function

    ''' <summary>
    ''' The core of the syllable in Unicode order: consonant, COEUNG and each subscript, shifter.
    ''' </summary>
    Public Function combineCore(ByVal coreBuffer() As KhmerScript) As String
        Dim core As String = ChrW(khmerUnicode)
        If Not coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT1) Is Nothing Then
            core &= ChrW(VariousSignSet.COEUNG) & ChrW(coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT1).khmerUnicode)
        End If
        If Not coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT2) Is Nothing Then
            core &= ChrW(VariousSignSet.COEUNG) & ChrW(coreBuffer(ConversionCoreBufferInfo.SUB_SCRIPT2).khmerUnicode)
        End If
        If Not coreBuffer(ConversionCoreBufferInfo.CONSONANT_SHIFTER) Is Nothing Then
            core &= ChrW(coreBuffer(ConversionCoreBufferInfo.CONSONANT_SHIFTER).khmerUnicode)
        End If
        Return core
    End Function

    ''' <summary>
    ''' The shifter a consonant of this group takes in place of SRAK_U; none for a plain consonant.
    ''' </summary>
    Public Overridable Function getShifter() As Integer
        Return 0
    End Function

    ''' <summary>
    ''' The zero-width non-joiner a consonant of this group needs before its vowels; none here.
    ''' </summary>
    Public Overridable Function getZeroNonJoiner(ByVal vowelBuffer() As KhmerScript, ByVal shifter As KhmerScript) As String
        Return ""
    End Function
End Class
