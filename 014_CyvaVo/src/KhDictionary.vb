''' <summary>
''' Selects the dictionary that EditDistanceMatching passes on to getSegmentsWithED.
''' </summary>
Public Enum KhDictionary As Int32
    CHOUNNAT_DICTIONARY = 0
    MIX_DICTIONARY = 1
End Enum
