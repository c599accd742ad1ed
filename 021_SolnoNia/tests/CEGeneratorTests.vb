Imports SolnoNia

Public Class CEGeneratorTests
    ''' <summary>
    ''' One generator is shared by every test in the class.
    ''' </summary>
    Private Shared gen As New CEGenerator()

    <Fact>
    Public Sub KeyDropsCoengAndKeepsTheLetters()
        Assert.Equal("បរពនធ", gen.generateCE("ប្រពន្ធ"))
    End Sub

    <Fact>
    Public Sub SpellingsThatSoundAlikeShareOneKey()
        Assert.Equal(gen.generateCE("ស្តាប់"), gen.generateCE("ស្ដាប់"))
        Assert.Equal(gen.generateCE("ការន"), gen.generateCE("ការណ៍"))
        Assert.Equal(gen.generateCE("ឥឡូវ"), gen.generateCE("អិលុវ"))
        Assert.NotEqual(gen.generateCE("ផ្ទះ"), gen.generateCE("ផ្លូវ"))
        ' The NotEqual checks keep the key from merging too much: a different consonant, or a
        ' different consonant of the same shape, must still change the key.
        Assert.NotEqual(gen.generateCE("កុំ"), gen.generateCE("គុំ"))
    End Sub

    <Fact>
    Public Sub AFinalRoIsSilent()
        Assert.Equal("ទវា", gen.generateCE("ទ្វារ"))
        Assert.Equal(gen.generateCE("អង្គ"), gen.generateCE("អង្គរ"))
        ' A lone ro is kept. Only a final ro after other letters is dropped.
        Assert.Equal("រ", gen.generateCE("រ"))
    End Sub
End Class
