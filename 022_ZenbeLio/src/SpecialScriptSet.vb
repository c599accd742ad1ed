''' <summary>
''' Internal codes for special scripts, kept in their own range from LOW_BOUND upward so that toCSS
''' can tell them apart from ordinary codes.
''' </summary>
Public Class SpecialScriptSet
    ''' <summary>
    ''' toCSS sends only codes strictly greater than this to writeSpecialScript.
    ''' </summary>
    Public Shared LOW_BOUND As Integer = &H3000
    Public Shared KHA_NYO_AM As Integer = &H3000 '12288
    Public Shared SRAK_I_TOANDAKHIAT As Integer = &H3001 '12289
    Public Shared GIVE As Integer = &H3002 '12290
    Public Shared BA_AU As Integer = &H3003 '12291
    Public Shared BA_AA As Integer = &H3004 '12292
    Public Shared SRAK_AM As Integer = &H3005 '12293
    Public Shared SRAK_AA_REAHMUK As Integer = &H3006 '12294
    ''' <summary>
    ''' SpecialScript expands ILLEGAL_LYY into the independent vowel RYY.
    ''' </summary>
    Public Shared ILLEGAL_LYY As Integer = &H3007 '12295
    Public Shared ILLEGAL_NYO As Integer = &H3008 '12296

    Public Shared MO_MUSIKATOAN As Integer = &H3011 '12305
    Public Shared NGO_MUSIKATOAN As Integer = &H3012 '12306
    Public Shared NYO_MUSIKATOAN As Integer = &H3013 '12307
    Public Shared YO_MUSIKATOAN As Integer = &H3014 '12308
    Public Shared RO_MUSIKATOAN As Integer = &H3015 '12309
    Public Shared BA_MUSIKATOAN As Integer = &H3016 '12310
    Public Shared SRAK_OM As Integer = &H3017 '12311
    Public Shared BA_MUSIKATOAN_AU As Integer = &H3018 '12312
    Public Shared RO_KER As Integer = &H3019 '12313
End Class
