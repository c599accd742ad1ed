Imports PLCKhmerSorting

Public Class SortingEngineTests
    Private Shared engine As New SortingEngine()

    <Fact>
    Public Sub WordsSortIntoDictionaryOrder()
        Dim words() As String = {"ខ្មែរ", "កា", "ក", "ក្រុម", "ខៀវ", "", "កក", "កុំ", "ខ"}
        engine.sort(words, RULE.CHOUNNAT)
        Assert.Equal({"", "ក", "កក", "កា", "កុំ", "ក្រុម", "ខ", "ខៀវ", "ខ្មែរ"}, words)
        Dim general() As String = {"ក្រុម", "កុំ", "ខ", "ក"}
        engine.sort(general, RULE.STANDARD)
        Assert.Equal({"ក", "កុំ", "ក្រុម", "ខ"}, general)
    End Sub

    <Fact>
    Public Sub KhmerNumbersSortByValueBeforeOtherLines()
        Dim numbers() As String = {"១០", "", "២", "១០០", "៣,៥", "ក"}
        engine.sortNumber(numbers, PLCKhmerSorting.FORMAT.KHMER)
        Assert.Equal({"២", "៣,៥", "១០", "១០០", "", "ក"}, numbers)
    End Sub

    <Fact>
    Public Sub NormalisedOutputReordersEachWord()
        Dim words() As String = {"កំា", "កុ្រ"}
        engine.sortWithNormalisedOutput(words, RULE.CHOUNNAT)
        Assert.Equal({"កាំ", "ក្រុ"}, words)
    End Sub

    <Fact>
    Public Sub TableRowsSortByTheChosenColumnInPlace()
        Dim table(,) As String = {{"៣", "ខ"}, {"១", "ក"}, {"២", "កា"}}
        engine.sortMultiDimensionArray(table, 1, 2, 3, RULE.CHOUNNAT)
        Assert.Equal(New String(,) {{"១", "ក"}, {"២", "កា"}, {"៣", "ខ"}}, table)
    End Sub

    <Fact>
    Public Sub CollateIsAntisymmetricWithAnIgnorableSign()
        Dim collation As New CalmeLor.CollationEngine()
        Assert.Equal(1, collation.collateChounnatRule("ប៉ា", "បា"))
        Assert.Equal(2, collation.collateChounnatRule("បា", "ប៉ា"))
        Assert.Equal(0, collation.collateChounnatRule("បា", "បា"))
        Assert.Equal(2, collation.collateNumber("៩", "១០", CalmeLor.FORMAT.METRICSYSTEM))
    End Sub

    <Fact>
    Public Sub MetricDecimalsCompareAlikeUnderAnyCulture()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.Equal(2, New CalmeLor.CollationEngine().collateNumber("១,៥", "១២", CalmeLor.FORMAT.METRICSYSTEM))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class
