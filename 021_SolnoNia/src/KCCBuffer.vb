Imports TelviVio

''' <summary>
''' One cluster for the rules: its scripts by KCCBufferInfo slot and its consonant series. An
''' O-series consonant over an A-series subscript reads as A-series; MUUSIKATOAN then makes the
''' cluster A-series and TRIISAP O-series. A cluster without a consonant has NO_SOUND.
''' </summary>
Public Class KCCBuffer
    Public kh() As KhmerScript
    Public kccSound As KCCSOUND

    Public Sub New(ByVal cluster() As KhmerScript, ByVal det As KCCDetector)
        kh = cluster
        kccSound = findSound(det)
    End Sub

    Public Sub New(ByVal all(,) As KhmerScript, ByVal row As Integer, ByVal det As KCCDetector)
        ReDim kh(KCCBufferInfo.SIZE - 1)
        For slot As Integer = 0 To KCCBufferInfo.SIZE - 1
            kh(slot) = all(row, slot)
        Next
        kccSound = findSound(det)
    End Sub

    Private Function findSound(ByVal det As KCCDetector) As KCCSOUND
        Dim sound As KCCSOUND
        If TypeOf kh(KCCBufferInfo.CONSONANT) Is Consonant Then
            sound = DirectCast(kh(KCCBufferInfo.CONSONANT), Consonant).sound
            If sound = KCCSOUND.SOUND_O AndAlso Not kh(KCCBufferInfo.SUB_SCRIPT1) Is Nothing Then
                sound = DirectCast(det.chrRecognizer.getCharacter(kh(KCCBufferInfo.SUB_SCRIPT1).code), Consonant).subscriptSound
            End If
        ElseIf TypeOf kh(KCCBufferInfo.CONSONANT) Is IndependentVowel Then
            sound = DirectCast(kh(KCCBufferInfo.CONSONANT), IndependentVowel).sound
        Else
            Return KCCSOUND.NO_SOUND
        End If
        If Not kh(KCCBufferInfo.CONSONANT_SHIFTER) Is Nothing Then
            If kh(KCCBufferInfo.CONSONANT_SHIFTER).code = KhmerCharacterSet.TRIISAP Then sound = KCCSOUND.SOUND_O Else sound = KCCSOUND.SOUND_A
        End If
        Return sound
    End Function
End Class
