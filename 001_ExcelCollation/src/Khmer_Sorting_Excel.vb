' Sorts the cells selected in a running Excel workbook and writes the result back into the same
' range. A multi-column selection is sorted as whole rows, keyed on one column with an optional
' tie-break column. A one-column selection is sorted as a plain list of values. The Load handler
' attaches to Excel, records the selection's size and address in fields, and fills the column
' pickers; cmdOK_Click then reads the cells, sorts them, and writes them back. Reading and writing
' both walk the selection with the shared counters i, j and m, so these methods must run in that
' order. Most failures show a message box and end the whole process with End.
Partial Public Class Khmer_Sorting_Excel
    Private xlapp As Excel.Application
    Private xlsheet As Excel.Worksheet
    Private rng As Excel.Range
    ''' <summary>
    ''' Pairwise comparer used only through compare; its results of 1 and 2 drive every ordering
    ''' decision in sortarray.
    ''' </summary>
    Private collate As CalmeLor.CollationEngine
    Private sortEng As PLCKhmerSorting.SortingEngine
    ''' <summary>
    ''' Rows read from the sheet, each a String array of stcol trimmed cell texts in column order;
    ''' sortarray removes every entry from this same collection as it builds its result.
    ''' </summary>
    Private list As New Collection
    Private columnValues() As String
    ''' <summary>
    ''' Selection address exactly as Selection.Address returns it, for example "$A$1:$C$10"; every
    ''' read, clear and write targets this range.
    ''' </summary>
    Private stadd As String
    Private singleColumn As Boolean = False
    ''' <summary>
    ''' Loop counters shared by several methods, so a method that uses them overwrites whatever
    ''' value another method left behind.
    ''' </summary>
    Private j, i, countSelected As Integer
    ''' <summary>
    ''' Zero-based linear index of the next cell in the selection; reading advances it from 0,
    ''' writeResult resets it, and the descending single-column write also uses it as its row
    ''' counter.
    ''' </summary>
    Private m As Integer = 0
    ''' <summary>
    ''' Row and column counts of the selection, taken once in the Load handler.
    ''' </summary>
    Private strow, stcol As Integer
    ''' <summary>
    ''' Progress form shown while cells are read; each error path closes it before its message box.
    ''' </summary>
    Private frmcheck As New Checking

    ''' <summary>
    ''' Values are copied into Byte locals in cmdOK_Click and passed on to sortarray and
    ''' writedatawholecolumn, so 1 and 2 are the only values those methods expect.
    ''' </summary>
    Public Enum SortType As Byte
        Asc = 1
        Desc = 2
    End Enum
    Public Enum ThenType As Byte
        Asc = 1
        Desc = 2
    End Enum

    ''' <summary>
    ''' Validates the picks, reads the selection, sorts by the chosen type, and writes back; on an
    ''' error the form is shown again, except in the single-column paths, which end the process.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Try
            If cmbSortby.Text = "" Then
                MsgBox("Please select the column number and rule before sorting.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
            ElseIf cmbType1.Text = "" Then
                MsgBox("Please select type before sorting process.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
            Else
                Me.Hide()
                Dim inputarray As Collection = getinitdatafromExcel()

                Dim numsortby As Integer
                ' cmbSortby holds one entry per selected column, so the index plus one is the
                ' 1-based column position; picking "Column B" in an A:C selection gives 2.
                numsortby = cmbSortby.SelectedIndex + 1
                Dim numthenby As Integer
                ' cmbThenby starts with "(none)", so its SelectedIndex is already the 1-based
                ' position; -1 marks no tie-break column, and it becomes -2 after the later minus
                ' one, which compare treats as absent.
                If cmbThenby.Text = "(none)" Or cmbThenby.Text = "" Or cmbThenby.Text = cmbSortby.Text Then
                    numthenby = -1
                Else
                    numthenby = cmbThenby.SelectedIndex
                End If
                ' Both directions default to descending and only switch when the matching
                ' ascending option is checked.
                Dim sortOption As Byte = SortType.Desc
                Dim thenOption As Byte = ThenType.Desc
                If optAsc1.Checked = True Then
                    sortOption = SortType.Asc
                End If
                If optAsc2.Checked = True Then
                    thenOption = ThenType.Asc
                End If
                Select Case cmbType1.Text
                    Case "Text"
                        Try
                            If singleColumn = True Then
                                Try
                                    ' A one-column selection skips the row collection and sorts
                                    ' the raw values; the code writes columnValues back right
                                    ' after sortEng.sort, so the sorted order is taken from that
                                    ' same array.
                                    columnValues = getdatawholecolumn()
                                    sortEng.sort(columnValues, PLCKhmerSorting.RULE.CHOUNNAT)
                                    writedatawholecolumn(columnValues, sortOption)
                                Catch ex As Exception
                                    MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
                                    End
                                End Try
                            Else
                                ' Both positions are turned into zero-based indexes into each row
                                ' array, as compare expects.
                                inputarray = sortarray(inputarray, numsortby - 1, numthenby - 1, sortOption, thenOption, Rule.chounnat)
                                writeResult(inputarray)
                            End If
                            frmcheck.Close()
                            MsgBox("The process has been successfully completed.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
                            Me.Close()
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
                            Me.Show()
                        End Try
                    Case "Number"
                        Try
                            If singleColumn = True Then
                                Try
                                    columnValues = getdatawholecolumn()
                                    checkNumber(columnValues)
                                    sortEng.sortNumber(columnValues, PLCKhmerSorting.FORMAT.KHMER)
                                    writedatawholecolumn(columnValues, sortOption)
                                Catch ex As Exception
                                    MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
                                    End
                                End Try
                            Else
                                Dim array2() As String
                                ' One slot per selected row, matching the one row array per row
                                ' that sortarray returns.
                                Dim NumArray(strow - 1) As String
                                inputarray = sortarray(inputarray, numsortby - 1, numthenby - 1, sortOption, thenOption, Rule.Number)
                                For i = 1 To inputarray.Count
                                    array2 = inputarray(i)
                                    NumArray(i - 1) = array2(numsortby - 1)
                                Next
                                ' The sort column is checked after sorting but before writeResult,
                                ' so a rejected value ends the process while the sheet still holds
                                ' its original contents.
                                checkNumber(NumArray)
                                writeResult(inputarray)
                            End If
                            frmcheck.Close()
                            MsgBox("The process has been successfully completed.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
                            Me.Close()
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
                            Me.Show()
                        End Try
                End Select
            End If
            ' Drops the field's reference to the row collection; on the multi-column path
            ' sortarray has already removed all its entries.
            list = Nothing
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
            End
        End Try
    End Sub

    ''' <summary>
    ''' Builds list as row arrays from a multi-column selection, or only sets singleColumn for a
    ''' one-column selection and returns list empty.
    ''' </summary>
    Private Function getinitdatafromExcel() As Collection
        Try
            Dim list1() As String
            frmcheck.Show()
            ' Lets the progress form paint before the slow series of per-cell reads from Excel.
            System.Windows.Forms.Application.DoEvents()
            If stcol <> 1 Then
                If strow > 1 Then 'more than 1 row selected
                    Dim tempstore As String

                    i = 0
                    ' Range.Cells with a single index walks a rectangular range row by row, so for
                    ' $A$1:$C$2 (countSelected 6) cells 1 to 3 form the first row array and cells
                    ' 4 to 6 the second.
                    While m < countSelected 'For all selected cells
                        ' A fresh array is needed for each row because list.Add stores the array
                        ' reference; reusing one array would make every entry point to the last
                        ' row read.
                        ReDim list1(stcol - 1)
                        For j = 0 To stcol - 1 'selected columns
                            rng = xlsheet.Range(stadd).Cells(m + 1)
                            tempstore = CStr(rng.Text)
                            list1(j) = tempstore.Trim
                            m = m + 1
                        Next
                        list.Add(list1)
                    End While
                Else
                    'ERROR...excel searching was not found. Retrieving process will be ended.
                    frmcheck.Close()
                    MsgBox("The application found no valid record to be sorted." & vbCrLf & _
                        "You might have not selected the columns to be sorted.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
                    xlapp = Nothing
                    End
                End If
            Else
                singleColumn = True
            End If
            ' A multi-column selection that yielded no rows ends the process here instead of
            ' returning an empty collection.
            If singleColumn = False And list.Count = 0 Then
                'ERROR...excel searching was not found. Retrieving process will be ended.
                If list.Count = 0 Then
                    frmcheck.Close()
                    MsgBox("The application found no valid record to be sorted." & vbCrLf & _
                          "You might have not selected the columns to be sorted.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
                    End
                End If
            End If
            Return list
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Clears the selection and writes the row arrays back in the same row-by-row cell order that
    ''' getinitdatafromExcel used to read them, so row k of the result lands in row k of the range.
    ''' </summary>
    Public Sub writeResult(ByRef col As Collection)
        m = 0
        Try
            Dim array() As String
            ' Clearing first means cells outside the written arrays end up empty instead of
            ' keeping old values.
            xlapp.Range(stadd).ClearContents()
            If col.Count <> 0 Then
                ' The inner loops write count times stcol cells; for a full rectangular selection
                ' that equals countSelected, so the While ends after one pass.
                While m < countSelected
                    For i = 1 To col.Count
                        array = col.Item(i)
                        For j = 0 To stcol - 1
                            rng = xlsheet.Range(stadd).Cells(m + 1)
                            rng.Value = array(j)
                            m = m + 1
                        Next
                    Next
                End While
            End If
            ' col is ByRef, so the caller's variable is set to Nothing as well.
            col = Nothing
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses which collation call compare makes; cmdOK_Click passes chounnat for text and Number
    ''' for numbers.
    ''' </summary>
    Public Enum Rule As Byte
        chounnat = 1
        PAN = 2
        Number = 3
    End Enum

    ''' <summary>
    ''' Returns 1 or 2 from the primary key as the collator reports it; only when that is neither
    ''' does it check the tie-break key, returning 11 or 22, and 0 when both keys tie or there is no
    ''' tie-break column.
    ''' </summary>
    Private Function compare(ByVal array1() As String, ByVal array2() As String, ByRef numsortby As Integer, _
    ByRef numthenby As Integer, ByVal ruletype As Rule) As Byte
        Select Case ruletype
            Case Rule.chounnat
                Try
                    If collate.collateChounnatRule(array1(numsortby), array2(numsortby)) = 1 Then
                        Return 1
                    ElseIf collate.collateChounnatRule(array1(numsortby), array2(numsortby)) = 2 Then
                        Return 2
                    End If
                    ' A negative index means no tie-break column, so equal primary keys compare as
                    ' 0.
                    If numthenby >= 0 Then
                        If collate.collateChounnatRule(array1(numthenby), array2(numthenby)) = 1 Then
                            Return 11
                        ElseIf collate.collateChounnatRule(array1(numthenby), array2(numthenby)) = 2 Then
                            Return 22
                        End If
                        Return 0
                    End If
                    Return 0
                Catch ex As Exception
                    Throw New Exception(ex.Message)
                End Try
            Case Rule.PAN
                Try
                    If collate.collateGeneralRule(array1(numsortby), array2(numsortby)) = 1 Then
                        Return 1
                    ElseIf collate.collateGeneralRule(array1(numsortby), array2(numsortby)) = 2 Then
                        Return 2
                    End If
                    If numthenby >= 0 Then
                        If collate.collateGeneralRule(array1(numthenby), array2(numthenby)) = 1 Then
                            Return 11
                        ElseIf collate.collateGeneralRule(array1(numthenby), array2(numthenby)) = 2 Then
                            Return 22
                        End If
                        Return 0
                    End If
                    Return 0
                Catch ex As Exception
                    Throw New Exception(ex.Message)
                End Try
            Case Rule.Number
                Try
                    If collate.collateNumber(array1(numsortby), array2(numsortby), CalmeLor.FORMAT.METRICSYSTEM) = 1 Then
                        Return 1
                    ElseIf collate.collateNumber(array1(numsortby), array2(numsortby), CalmeLor.FORMAT.METRICSYSTEM) = 2 Then
                        Return 2
                    End If
                    If numthenby >= 0 Then
                        If collate.collateNumber(array1(numthenby), array2(numthenby), CalmeLor.FORMAT.METRICSYSTEM) = 1 Then
                            Return 11
                        ElseIf collate.collateNumber(array1(numthenby), array2(numthenby), CalmeLor.FORMAT.METRICSYSTEM) = 2 Then
                            Return 22
                        End If
                        Return 0
                    End If
                    Return 0
                Catch ex As Exception
                    Throw New Exception(ex.Message)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Selection sort: each pass scans the remaining rows for the one that should come next,
    ''' appends it to List1 and removes it from list, so n rows take about n squared over 2 calls to
    ''' compare.
    ''' </summary>
    Private Function sortarray(ByVal list As Collection, ByRef numsortby As Integer, ByRef numthenby As Integer, ByVal SortedOption As SortType, _
    ByVal Thenoption As ThenType, ByVal ruletype As Rule) As Collection
        Dim array As String()
        Dim List1 As New Collection
        Dim index, position As Integer

        Select Case SortedOption
            Case SortType.Asc
                Try 'Ascending
                    ' Ascending keeps the smallest primary key; for example, with rows (B,2),
                    ' (A,5), (A,3) sorted ascending then ascending, (A,5) replaces (B,2) on a 1,
                    ' then (A,3) replaces (A,5) on an 11, so (A,3) is output first.
                    While list.Count > 0
                        position = 1
                        array = list.Item(1)
                        For index = 2 To list.Count
                            If compare(array, list.Item(index), numsortby, numthenby, ruletype) = 1 Then 'This means array(position)>list.Item(index)
                                array = list.Item(index)
                                position = index
                                Continue For
                            Else
                                ' Reached only when the candidate does not rank after the current
                                ' pick on the primary key; 11 and 22 can only come back when the
                                ' primary keys tie, so the tie-break key then decides.
                                Select Case Thenoption
                                    Case ThenType.Asc
                                        If compare(array, list.Item(index), numsortby, numthenby, ruletype) = 11 Then
                                            array = list.Item(index)
                                            position = index
                                        End If
                                    Case ThenType.Desc
                                        If compare(array, list.Item(index), numsortby, numthenby, ruletype) = 22 Then
                                            array = list.Item(index)
                                            position = index
                                        End If
                                End Select
                            End If
                        Next
                        List1.Add(array)
                        ' Removing by position shrinks list, so the next pass scans one row fewer;
                        ' rows that compare as equal keep their input order because only strict
                        ' results replace the pick.
                        list.Remove(position)
                    End While
                Catch ex As Exception
                    Throw New Exception(ex.Message)
                End Try
            Case SortType.Desc
                Try '   descending
                    While list.Count > 0
                        position = 1
                        array = list.Item(1)
                        For index = 2 To list.Count
                            ' Descending swaps the primary test: the pick is replaced when the
                            ' next row ranks after it, while tie-breaking works exactly as in the
                            ' ascending branch.
                            If compare(array, list.Item(index), numsortby, numthenby, ruletype) = 2 Then
                                array = list.Item(index)
                                position = index
                                Continue For
                            Else
                                Select Case Thenoption
                                    Case ThenType.Asc
                                        If compare(array, list.Item(index), numsortby, numthenby, ruletype) = 11 Then
                                            array = list.Item(index)
                                            position = index
                                        End If
                                    Case ThenType.Desc
                                        If compare(array, list.Item(index), numsortby, numthenby, ruletype) = 22 Then
                                            array = list.Item(index)
                                            position = index
                                        End If
                                End Select
                            End If
                        Next
                        List1.Add(array)
                        list.Remove(position)
                    End While
                Catch ex As Exception
                    Throw New Exception(ex.Message)
                End Try
        End Select
        Return List1
    End Function

    ''' <summary>
    ''' Accepts a value only if every character is one of the ten code points 6112 to 6121; an empty
    ''' string has no characters and passes.
    ''' </summary>
    Private Sub checkNumber(ByVal getarray() As String)
        Dim index, position, charCode As Integer
        Try
            For index = 0 To getarray.Length - 1
                For position = 0 To getarray(index).Length - 1
                    ' AscW gives the UTF-16 code unit, so each character is tested on its own, and
                    ' a decimal point or sign also fails the test.
                    charCode = AscW(getarray(index).Chars(position))
                    'check if in array have a non-khmer number
                    If Not (charCode = 6112) And Not (charCode = 6113) And Not (charCode = 6114) And Not (charCode = 6115) _
                    And Not (charCode = 6116) And Not (charCode = 6117) And Not (charCode = 6118) And Not (charCode = 6119) _
                    And Not (charCode = 6120) And Not (charCode = 6121) Then
                        ' A failure closes the progress form, releases Excel and ends the process
                        ' without returning to the caller.
                        frmcheck.Close()
                        MsgBox("Number sorting incompleted: There are non-Khmer numbers." & vbCrLf & "Please check and try again later.", _
                        MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
                        xlapp = Nothing
                        End
                    End If
                Next

            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lists two-letter columns from s1 to s2, for example AY to BB gives AY, AZ, BA, BB. Both
    ''' strings need two characters, and 90 is "Z". firstPassLetter marks the first pass, which starts
    ''' the second letter at s1's second letter. Later passes start at "A".
    ''' </summary>
    Private Sub generateStringForColumn(ByVal s1 As String, ByVal s2 As String)
        Dim firstPassLetter As Integer
        Try
            firstPassLetter = Asc(s1.Chars(0))
            ' i and j are the shared fields, so this overwrites any counter value left by other
            ' methods; the outer loop stops at 90 and relies on Exit Sub once it reaches s2.
            For i = Asc(s1.Chars(0)) To 90
                If firstPassLetter = Asc(s1.Chars(0)) Then
                    For j = Asc(s1.Chars(1)) To 90
                        If i = Asc(s2.Chars(0)) And j = Asc(s2.Chars(1)) Then
                            cmbSortby.Items.Add("Column " & Chr(i) & Chr(j))
                            cmbThenby.Items.Add("Column " & Chr(i) & Chr(j))
                            Exit Sub
                        Else
                            cmbSortby.Items.Add("Column " & Chr(i) & Chr(j))
                            cmbThenby.Items.Add("Column " & Chr(i) & Chr(j))
                        End If
                    Next
                    ' Any value other than s1's first letter makes later passes take the branch
                    ' that starts the second letter at 65, which is "A".
                    firstPassLetter = Asc(s1.Chars(0)) + 1
                Else
                    For j = 65 To 90
                        If i = Asc(s2.Chars(0)) And j = Asc(s2.Chars(1)) Then
                            cmbSortby.Items.Add("Column " & Chr(i) & Chr(j))
                            cmbThenby.Items.Add("Column " & Chr(i) & Chr(j))
                            Exit Sub
                        Else
                            cmbSortby.Items.Add("Column " & Chr(i) & Chr(j))
                            cmbThenby.Items.Add("Column " & Chr(i) & Chr(j))
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Collects the trimmed text of each non-empty cell in a one-column selection, in the order
    ''' Excel's Find returns them; the order does not matter because the values are sorted
    ''' afterwards.
    ''' </summary>
    Private Function getdatawholecolumn() As String()
        Try
            Dim array() As String
            i = 0
            If stcol = 1 Then
                ' The "*" wildcard matches any non-empty cell, so blank cells are never collected.
                rng = xlsheet.Range(stadd).Find("*", , Excel.XlFindLookIn.xlFormulas, , , Excel.XlSearchDirection.xlNext, , , True)
                If Not rng Is Nothing Then
                    Dim firstAddress As String = rng.Address
                    ' FindNext wraps around within the range, so the loop ends when the search
                    ' returns to the first address found.
                    Do
                        If Not rng.Text Is Nothing Then
                            ReDim Preserve array(i)
                            array(i) = rng.Text.Trim
                            i = i + 1
                            rng = xlsheet.Range(stadd).FindNext(rng)
                        End If
                    Loop While rng.Address <> firstAddress And rng Is Nothing = False
                End If
            End If

            ' With no non-empty cell found, array was never dimensioned and stays Nothing, so the
            ' process ends here.
            If array Is Nothing Then
                frmcheck.Close()
                'ERROR...excel searching was not found. Retrieving process will be ended.
                MsgBox("The application found no valid record to be sorted." & vbCrLf & _
                    "You might have not selected the columns to be sorted.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
                End
            End If
            Return array
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Clears the selection and writes the values into its top cells, so blank cells that
    ''' getdatawholecolumn skipped all end up below the data.
    ''' </summary>
    Private Sub writedatawholecolumn(ByVal getarr() As String, ByVal sort As SortType)
        Dim rng As Excel.Range
        Try
            Dim rng1 As Excel.Range = xlapp.Range(stadd)
            rng1.ClearContents()
            If stcol = 1 Then
                If sort = SortType.Asc Then
                    For i = 0 To getarr.Length - 1
                        rng = xlsheet.Range(stadd).Cells(i + 1)
                        rng.Value = getarr(i)
                    Next
                Else
                    ' Descending writes the ascending array from its last element down; with
                    ' values a, b, c, the first three cells receive c, b, a.
                    i = getarr.Length - 1
                    While getarr Is Nothing = False And i >= 0
                        ' m is still 0 on this path because getinitdatafromExcel only advances it
                        ' for multi-column selections.
                        rng = xlsheet.Range(stadd).Cells(m + 1)
                        rng.Value = getarr(i)
                        i = i - 1
                        m = m + 1
                    End While
                End If

            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Attaches to an already running Excel and takes its active workbook and sheet; if that fails,
    ''' a message is shown and the process ends.
    ''' </summary>
    Private Sub initial()
        Try
            Dim xlBook As Excel.Workbook
            ' The thread culture is fixed before any Excel call is made.
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            ' GetObject with no path and only a class name returns the running instance instead of
            ' starting a new one.
            xlapp = CType(GetObject(, "excel.application"), Excel.Application)
            xlBook = xlapp.ActiveWorkbook
            xlsheet = xlBook.ActiveSheet
        Catch ex As Exception
            xlapp = Nothing
            MsgBox("Microsoft Excel Application not found!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
            End
        End Try
    End Sub

    ''' <summary>
    ''' Releases the Excel and collator references and forces a collection so the references held by
    ''' the form are let go at once.
    ''' </summary>
    Private Sub Khmer_Sorting_Excel_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        xlapp = Nothing
        collate = Nothing
        System.GC.Collect()
    End Sub

    ''' <summary>
    ''' Sets up the engines and Excel, checks the selection, and fills the column pickers from the
    ''' selection's address; any invalid case ends the process.
    ''' </summary>
    Private Sub Khmer_Sorting_Excel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Windows.Forms.Application.EnableVisualStyles()
        Me.TopMost = False
        Try
            collate = New CalmeLor.CollationEngine
            sortEng = New PLCKhmerSorting.SortingEngine
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
            End
        End Try
        cmbType1.Text = "Text"
        cmbType2.Text = "Text"
        ' Added before any column so that cmbThenby indexes run one ahead of cmbSortby, which
        ' cmdOK_Click relies on.
        cmbThenby.Items.Add("(none)")
        initial()
        Try
            countSelected = CInt(xlsheet.Cells.Areas.Application.Selection.Count)
            strow = xlsheet.Cells.Areas.Application.Selection.rows.count
            stcol = xlsheet.Cells.Areas.Application.Selection.columns.count
        Catch ex As Exception
            MsgBox("The selection type is invalid.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
            xlapp = Nothing
            End
        End Try
        ' Requires more than one cell spread over more than one row; a single cell or a single row
        ' is rejected.
        If countSelected > 1 And strow > 1 Then

            ' Selecting every row and column of a 65536 by 256 sheet is rejected.
            If strow = 65536 And stcol = 256 Then
                MsgBox("Excel Khmer unicode Sorting can not support for reaching to the maximum number of cells.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
                xlapp = Nothing
                End
            End If
            stadd = xlsheet.Cells.Areas.Application.Selection.Address()
            Dim firstsplit() As String
            Dim secondsplit() As String
            ' "$A$1:$C$10" splits into "", "A", "1:", "C", "10", so items 1 and 3 are the first
            ' and last column letters; an address without row numbers such as "$A:$C" gives only
            ' three parts.
            firstsplit = stadd.Split("$")
            If stcol <> 1 Then
                ' With three parts, item 1 still carries the colon, so the second split strips it
                ' before the first and last column letters are compared.
                If firstsplit.Length = 3 Then 'for only one column
                    secondsplit = firstsplit(1).Split(":")
                    If secondsplit(0) <> firstsplit(2) Then
                        MsgBox("Excel supports only one column for such kind selection.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
                        End 'exit program
                    End If
                Else
                    Dim columnName As String
                    MsgBox("Please do not click anywhere in Excel document during process." & vbCrLf & _
                    "Otherwise, the application will be terminated.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
                    ' Single-letter ends fill the pickers by character code, so A to C adds
                    ' Columns A, B and C.
                    If firstsplit(1).Length = 1 And firstsplit(3).Length = 1 Then
                        For i = Asc(firstsplit(1)) To Asc(firstsplit(3))
                            cmbSortby.Items.Add("Column " & Chr(i))
                            cmbThenby.Items.Add("Column " & Chr(i))
                        Next
                    ElseIf firstsplit(1).Length = 1 And firstsplit(3).Length <> 1 Then
                        For i = Asc(firstsplit(1)) To 90
                            cmbSortby.Items.Add("Column " & Chr(i))
                            cmbThenby.Items.Add("Column " & Chr(i))
                        Next
                        For i = 65 To 90
                            For j = 65 To 90
                                columnName = Chr(i) & Chr(j)
                                If columnName = firstsplit(3) Then
                                    cmbSortby.Items.Add("Column " & firstsplit(3))
                                    cmbThenby.Items.Add("Column " & firstsplit(3))
                                    ' GoTo leaves both nested loops at once once the last column
                                    ' has been added.
                                    GoTo nextstep
                                Else
                                    cmbSortby.Items.Add("Column " & columnName)
                                    cmbThenby.Items.Add("Column " & columnName)
                                End If
                            Next
                        Next
                    Else
                        ' Both ends have two letters, so the helper walks from the first to the
                        ' last two-letter name.
                        generateStringForColumn(firstsplit(1), firstsplit(3))
                    End If
nextstep:
                    ' The primary key defaults to the first selected column.
                    cmbSortby.Text = "Column " & firstsplit(1)
                End If
            Else
                ' For a three-part address such as "$A:$A", item 2 is the plain column letter;
                ' otherwise item 1 is.
                If firstsplit.Length = 3 Then
                    cmbSortby.Items.Add("Column " & firstsplit(2))
                    cmbSortby.Text = "Column " & firstsplit(2)
                Else
                    cmbSortby.Items.Add("Column " & firstsplit(1))
                    cmbSortby.Text = "Column " & firstsplit(1)
                End If
                cmbSortby.Select()
                Panel2.Enabled = False
            End If
        Else
            MsgBox("Please select the columns for sorting...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
            xlapp = Nothing
            System.GC.Collect()
            End 'Closes The Program
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Dim result As MsgBoxResult = MsgBoxResult.Yes
            ' OkOnly adds nothing to the style value, so the box shows Yes and No, and only Yes
            ' ends the process.
            result = MsgBox("Are you sure you want to quit the program?", MsgBoxStyle.YesNo + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
            If result = MsgBoxResult.Yes Then 'exiting process
                End
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Unicode Sorting Lab")
            End
        End Try
    End Sub

End Class
