' Sorts text selected in a running Word instance, either the paragraphs of a plain selection or
' the rows of a selected table, through a SortingEngine from the imported library. Form load
' attaches to Word and keeps its Selection, then bntOK_Click picks a path from the selection type.
' normalSorting reads a string array, sorts it and writes it back, while tableSorting copies the
' table into a two-dimensional array, sorts rows by the chosen column and rewrites every cell.
' cmbType, cmbSortBy, chbNormalizedOutput and the ascending/descending radio buttons steer both
' paths, and failures end in a message box and then either a closed form or an ended program.
Imports PLCKhmerSorting

Partial Public Class frmMain

    Private wapp As Word.Application
    Private wdoc As Word.Document
    ''' <summary>
    ''' Captured once by initial and read by load, sorting and writing alike, so every step works on
    ''' the table and selection type seen at startup.
    ''' </summary>
    Private wsel As Word.Selection

    ''' <summary>
    ''' Created in Form1_Load before initial runs; every sort call goes through this one instance.
    ''' </summary>
    Private sortEng As SortingEngine

    Const COLUMN_BREAK As String = vbCr & Chr(7)

    Const ROW_BREAK As String = vbCr & Chr(7) & vbCr & Chr(7)

    Const ENTER_BREAK As String = vbCr

    Public Shared Sub Main()
        System.Windows.Forms.Application.EnableVisualStyles()
        System.Windows.Forms.Application.Run(New frmMain)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Sort using word's selection"
    Private Function normalSorting() As Boolean
        ' Filled through getStringArray by reference and handed unchanged to showResult, so both
        ' calls share whatever getParagraphs leaves in it.
        Dim stringInPage As String = ""

        Try
            Dim data As String() = getStringArray(stringInPage)
            'Sorting
            If sortArray(data) Then
                showResult(data, stringInPage)
                Return True
            End If
            ' Nothing is written back when sortArray fails, because it has already shown its own
            ' message; bntOK_Click then closes the form without the success message.
            Return False
        Catch ex As Exception
            ' Only the message survives the rethrow; bntOK_Click displays it together with the
            ' source and ends the program.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Every character of every element must be one of the ten code points ChrW(6112) through
    ''' ChrW(6121), and the first other character returns False. An empty array or empty strings
    ''' pass, and {ChrW(6113) &amp; ChrW(6112), "7"} fails at "7".
    ''' </summary>
    Private Function areNumbers(ByRef strArray As String()) As Boolean
        Dim i As Integer = 0
        Dim flag As Boolean = True
        Try
            While i < strArray.Length And flag
                Dim k As Integer = 0
                While k < strArray(i).Length And flag
                    If Not (strArray(i).Chars(k) = ChrW(6112) Or strArray(i).Chars(k) = ChrW(6113) Or strArray(i).Chars(k) = ChrW(6114) Or strArray(i).Chars(k) = ChrW(6115) Or strArray(i).Chars(k) = ChrW(6116) Or strArray(i).Chars(k) = ChrW(6117) Or strArray(i).Chars(k) = ChrW(6118) Or strArray(i).Chars(k) = ChrW(6119) Or strArray(i).Chars(k) = ChrW(6120) Or strArray(i).Chars(k) = ChrW(6121)) Then
                        flag = False
                        Return False
                    End If

                    k = k + 1
                End While
                i = i + 1
            End While
            Return flag
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' normalSorting writes back the same data array after this returns, so the engine calls are
    ''' expected to reorder the array they receive.
    ''' </summary>
    Private Function sortArray(ByRef strArray As String()) As Boolean
        Try
            Select Case cmbType.Text
                Case "Text"
                    If chbNormalizedOutput.Checked Then
                        sortEng.sortWithNormalisedOutput(strArray, RULE.STANDARD)
                    Else
                        sortEng.sort(strArray, RULE.STANDARD)
                    End If
                ' The whole array is checked before sorting, so one non-digit entry aborts the run
                ' and leaves the document untouched.
                Case "Number"
                    If areNumbers(strArray) Then
                        sortEng.sortNumber(strArray, FORMAT.KHMER)
                    Else
                        MsgBox("Some data given is not number.", MsgBoxStyle.Exclamation, "Sorting Tools Group")
                        Return False
                    End If
                Case Else
                    MsgBox("The type selected is not available.", MsgBoxStyle.Exclamation, "Sorting Tools Group")
                    Return False
            End Select
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region "Sort using word's table selection"

    ''' <summary>
    ''' Only the first table in the selection is used; data holds its cells zero-based, as Rows by
    ''' Columns.
    ''' </summary>
    Private Function tableSorting() As Boolean
        Dim indexColumn As Integer
        Try
            'Get the selected table
            Dim tbl As Word.Table = wsel.Tables.Item(1)

            'Initilaize the array
            Dim data(tbl.Rows.Count - 1, tbl.Columns.Count - 1) As String
            ' initializeArray returns False only in Number mode, when a cell in the sort column
            ' has a character outside the accepted set.
            If initializeArray(data, tbl) Then
                ' getColumnNumber returns -1 for an out-of-range column, so the test below sees
                ' -2; "Column 3" gives 3 and array index 2.
                indexColumn = getColumnNumber() - 1

                'Check if the column's number is right
                If indexColumn = -2 Then
                    Me.Close()
                Else
                    'Sorting
                    sortTable(data, indexColumn, tbl.Rows.Count, tbl.Columns.Count)
                    ' The engine's order is written as is for ascending, and descending reverses
                    ' the rows while writing.
                    If rbAscending.Checked Then
                        'show result in table view ascending
                        showTableAscending(data, tbl)
                    Else
                        'show result in table view descending
                        showTableDescending(data, tbl)
                    End If
                End If

                Return True
            Else
                MsgBox("Some data is not in number format.", MsgBoxStyle.Exclamation, "Sorting Tools Group")
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Applies the same ten-code-point test as areNumbers to a single string; an empty string
    ''' passes.
    ''' </summary>
    Private Function isNumber(ByVal str As String) As Boolean
        Dim i As Integer = 0
        Dim flag As Boolean = True
        Try
            While i < str.Length And flag
                If Not (str.Chars(i) = ChrW(6112) Or str.Chars(i) = ChrW(6113) Or str.Chars(i) = ChrW(6114) Or str.Chars(i) = ChrW(6115) Or str.Chars(i) = ChrW(6116) Or str.Chars(i) = ChrW(6117) Or str.Chars(i) = ChrW(6118) Or str.Chars(i) = ChrW(6119) Or str.Chars(i) = ChrW(6120) Or str.Chars(i) = ChrW(6121)) Then
                    flag = False
                    Return False
                End If
                i = i + 1
            End While
            Return flag
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Function initializeArray(ByRef strArray As String(,), ByRef tbl As Word.Table) As Boolean
        Dim indexColumn As Integer
        Try
            ' The column is 1-based here; when it is -1 the Number check is skipped and the cells
            ' are copied anyway.
            indexColumn = getColumnNumber()

            'initialize array of the selected table to strArray
            For rowIndex As Integer = 1 To tbl.Rows.Count
                ' Remove drops the last two characters, Word's end-of-cell mark of Chr(13) and
                ' Chr(7), so a cell of "abc" plus the mark has length 5 and Remove(3, 2) leaves
                ' "abc".
                If cmbType.Text = "Number" AndAlso indexColumn <> -1 AndAlso Not isNumber(tbl.Cell(rowIndex, indexColumn).Range.Text.Remove(tbl.Cell(rowIndex, indexColumn).Range.Text.Length - 2, 2)) Then
                    Return False
                End If
                For colunmIndex As Integer = 1 To tbl.Columns.Count
                    strArray(rowIndex - 1, colunmIndex - 1) = tbl.Cell(rowIndex, colunmIndex).Range.Text.Remove(tbl.Cell(rowIndex, colunmIndex).Range.Text.Length - 2, 2)
                Next
            Next
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Parses the entries Form1_Load puts in cmbSortBy: "Column 4" becomes "4" and then 4. Text
    ''' with no space gives IndexOf -1 plus 1, so the whole text goes to CShort, and non-numeric
    ''' text throws.
    ''' </summary>
    Private Function getColumnNumber() As Integer
        Try
            Dim indexColumn As Integer
            Dim str As String = cmbSortBy.Text
            'get column number
            str = str.Substring(str.IndexOf(" ") + 1)
            indexColumn = CShort(str)
            'To check if index number is correct 
            If indexColumn < 1 OrElse indexColumn > wsel.Tables.Item(1).Columns.Count Then
                MsgBox("Please check the column number and try again.", MsgBoxStyle.Exclamation, "Sorting Tools Group")
                Return -1
            End If
            Return indexColumn
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The engine receives the column count before the row count, and Number mode passes
    ''' FORMAT.KHMER in place of a RULE. The array is passed ByVal, but arrays are references, so
    ''' the show methods read the same elements the engine rearranged.
    ''' </summary>
    Private Sub sortTable(ByVal strArray As String(,), ByVal colNum As Integer, ByVal rowSize As Integer, ByVal colSize As Integer)
        Try
            Select Case cmbType.Text
                Case "Text"
                    If chbNormalizedOutput.Checked Then
                        sortEng.sortMultiDimensionArrayWithNormalizedOutput(strArray, colNum, colSize, rowSize, RULE.STANDARD)
                    Else
                        sortEng.sortMultiDimensionArray(strArray, colNum, colSize, rowSize, RULE.STANDARD)
                    End If
                Case "Number"
                    sortEng.sortMultiDimensionArray(strArray, colNum, colSize, rowSize, FORMAT.KHMER)
                Case Else
                    MsgBox("The type selected is not available.", MsgBoxStyle.Information, "Sorting Tools Group")
            End Select
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Sub showTableAscending(ByRef strArray As String(,), ByRef tbl As Word.Table)
        Try
            'Show sorted result from array to selected table
            For rowIndex As Integer = 1 To tbl.Rows.Count
                For colunmIndex As Integer = 1 To tbl.Columns.Count
                    tbl.Cell(rowIndex, colunmIndex).Range.Text = strArray(rowIndex - 1, colunmIndex - 1)
                Next
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Row order is mirrored: with 3 rows, table row 1 takes array row 2 and table row 3 takes
    ''' array row 0, while columns keep their order.
    ''' </summary>
    Private Sub showTableDescending(ByRef strArray As String(,), ByRef tbl As Word.Table)
        Try
            'Show sorted result from array to selected table
            For rowIndex As Integer = 1 To tbl.Rows.Count
                For colunmIndex As Integer = 1 To tbl.Columns.Count
                    tbl.Cell(rowIndex, colunmIndex).Range.Text = strArray(tbl.Rows.Count - rowIndex, colunmIndex - 1)
                Next
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

#End Region
    'Initialize Mcrosoft Word object
    Private Sub initial()
        Try
            ' GetObject with no path attaches to an already running Word and throws when none is
            ' running, which lands in the Catch below.
            wapp = CType(GetObject(, "word.application"), Word.Application)

            Me.wdoc = Me.wapp.ActiveDocument
            Me.wsel = Me.wapp.Selection
        Catch
            ' End stops the whole process at once, so Form1_Load never continues past initial.
            wapp = Nothing
            MsgBox("Microsoft Word application not found!", MsgBoxStyle.Critical, "Sorting Tools Group")
            End
        End Try
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sortEng = New SortingEngine
            initial()
            Me.cmbType.Items.Add("Text")
            Me.cmbType.Items.Add("Number")

            ' Form1_Load and bntOK_Click test the selection type the same way, so a table path
            ' chosen here is the one taken on OK.
            If isSelectCorrect(wsel) Then
                If wsel.Type = Word.WdSelectionType.wdSelectionColumn OrElse wsel.Type = Word.WdSelectionType.wdSelectionRow Then
                    ' These "Column n" entries are the text getColumnNumber later splits at the
                    ' first space.
                    cmbSortBy.Text = "Column 1"
                    For i As Integer = 1 To wsel.Tables.Item(1).Columns.Count
                        cmbSortBy.Items.Add("Column " & CStr(i))
                    Next
                    groupBoxMyListHas.Enabled = False
                End If
            Else
                ' The form closes when canSort rejects the selection.
                Me.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & Chr(13) & Chr(10) & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Sorting Tools Group")
            End
        End Try
    End Sub

    Private Sub bntOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntOK.Click
        Try
            Dim form1 As New Checking
            Me.Visible = False
            form1.Show()
            ' The Checking form gets a chance to paint before the sort runs on this same UI
            ' thread.
            Application.DoEvents()

            If wsel.Type = Word.WdSelectionType.wdSelectionColumn Or wsel.Type = Word.WdSelectionType.wdSelectionRow Then
                If tableSorting() Then
                    form1.Close()
                    MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "Sorting Tools Group")
                End If
            Else
                If normalSorting() Then
                    form1.Close()
                    MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "Sorting Tools Group")
                End If
            End If
            ' The form closes whether or not the sort succeeded; on failure the specific message
            ' has already been shown.
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message & Chr(13) & Chr(10) & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Sorting Tools Group")
            End
        End Try
    End Sub

    Private Sub bntCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntCancel.Click
        Me.Close()
        System.GC.Collect()
    End Sub

    Private Function getStringArray(ByRef str As String) As String()
        Return getParagraphs(wsel, str)
    End Function

    Private Sub showResult(ByVal arr As String(), ByVal str As String)
        ' Here descending order is delegated to writeParagraphs through rbDescending, unlike the
        ' table path, which reverses rows itself.
        writeParagraphs(wsel, arr, str, rbDescending.Checked)
    End Sub

    Private Function isSelectCorrect(ByVal sel As Word.Selection) As Boolean
        Return canSort(sel)
    End Function
End Class
