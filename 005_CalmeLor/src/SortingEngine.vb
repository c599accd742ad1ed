Namespace Global.PLCKhmerSorting

    ''' <summary>
    ''' STANDARD is the general order, CHOUNNAT the order of the Chuon Nath dictionary.
    ''' </summary>
    Public Enum RULE
        STANDARD
        CHOUNNAT
    End Enum

    ''' <summary>
    ''' Numbers written in Khmer digits, with a point between thousands and a comma before decimals.
    ''' </summary>
    Public Enum FORMAT
        KHMER
    End Enum

    ''' <summary>
    ''' Sorts the callers' arrays in place, in ascending order; the callers reverse them for
    ''' descending order. Equal items keep their order.
    ''' </summary>
    Public Class SortingEngine
        Private collation As CalmeLor.CollationEngine
        Private normalizer As SyriVel.NormalizationEngine

        Public Sub New()
            collation = New CalmeLor.CollationEngine
            normalizer = New SyriVel.NormalizationEngine
        End Sub

        Public Sub sort(ByVal arr() As String, ByVal r As RULE)
            sortInPlace(arr, textOrder(r))
        End Sub

        Public Sub sortWithNormalisedOutput(ByVal arr() As String, ByVal r As RULE)
            For i As Integer = 0 To arr.Length - 1
                arr(i) = normalizer.Normalize(arr(i))
            Next
            sort(arr, r)
        End Sub

        ''' <summary>
        ''' Numbers in value order; items that are not numbers follow them in their own order.
        ''' </summary>
        Public Sub sortNumber(ByVal arr() As String, ByVal f As FORMAT)
            sortInPlace(arr, numberOrder())
        End Sub

        ''' <summary>
        ''' arr holds rowCount rows of columnCount cells; the rows are reordered inside arr by the
        ''' cells of sortColumn (0-based).
        ''' </summary>
        Public Sub sortMultiDimensionArray(ByVal arr(,) As String, ByVal sortColumn As Integer, ByVal columnCount As Integer, ByVal rowCount As Integer, ByVal r As RULE)
            sortRows(arr, sortColumn, columnCount, rowCount, textOrder(r))
        End Sub

        ''' <summary>The rows by the numbers of sortColumn, in the order of sortNumber.</summary>
        Public Sub sortMultiDimensionArray(ByVal arr(,) As String, ByVal sortColumn As Integer, ByVal columnCount As Integer, ByVal rowCount As Integer, ByVal f As FORMAT)
            sortRows(arr, sortColumn, columnCount, rowCount, numberOrder())
        End Sub

        Private Shared Sub sortRows(ByVal arr(,) As String, ByVal sortColumn As Integer, ByVal columnCount As Integer, ByVal rowCount As Integer, ByVal order As Comparison(Of String))
            Dim rows() As Integer = Enumerable.Range(0, rowCount).OrderBy(Function(row) arr(row, sortColumn), Comparer(Of String).Create(order)).ToArray()
            Dim copy(,) As String = CType(arr.Clone(), String(,))
            For row As Integer = 0 To rowCount - 1
                For col As Integer = 0 To columnCount - 1
                    arr(row, col) = copy(rows(row), col)
                Next
            Next
        End Sub

        Public Sub sortMultiDimensionArrayWithNormalizedOutput(ByVal arr(,) As String, ByVal sortColumn As Integer, ByVal columnCount As Integer, ByVal rowCount As Integer, ByVal r As RULE)
            For row As Integer = 0 To rowCount - 1
                For col As Integer = 0 To columnCount - 1
                    arr(row, col) = normalizer.Normalize(arr(row, col))
                Next
            Next
            sortMultiDimensionArray(arr, sortColumn, columnCount, rowCount, r)
        End Sub

        ''' <summary>OrderBy is a stable sort, so equal items keep their order.</summary>
        Private Shared Sub sortInPlace(ByVal arr() As String, ByVal order As Comparison(Of String))
            Dim sorted() As String = arr.OrderBy(Function(s) s, Comparer(Of String).Create(order)).ToArray()
            Array.Copy(sorted, arr, arr.Length)
        End Sub

        Private Function textOrder(ByVal r As RULE) As Comparison(Of String)
            Return Function(a As String, b As String)
                       Dim result As Byte
                       If r = RULE.CHOUNNAT Then result = collation.collateChounnatRule(a, b) Else result = collation.collateGeneralRule(a, b)
                       Select Case result
                           Case CalmeLor.LevelComparisonResult.SEQ1_GREATER : Return 1
                           Case CalmeLor.LevelComparisonResult.SEQ2_GREATER : Return -1
                       End Select
                       Return 0
                   End Function
        End Function

        Private Function numberOrder() As Comparison(Of String)
            Return Function(a As String, b As String)
                       Select Case collation.collateNumber(a, b, CalmeLor.FORMAT.METRICSYSTEM)
                           Case CalmeLor.NumberCompareResult.GREATERTHAN : Return 1
                           Case CalmeLor.NumberCompareResult.LESSTHAN : Return -1
                           Case CalmeLor.NumberCompareResult.EQUAL : Return 0
                       End Select
                       Return isNumber(b).CompareTo(isNumber(a))
                   End Function
        End Function

        Private Function isNumber(ByVal s As String) As Boolean
            Return collation.collateNumber(s, s, CalmeLor.FORMAT.METRICSYSTEM) <> CalmeLor.NumberCompareResult.NONOMERIC
        End Function
    End Class
End Namespace
