' Sorts Khmer text, or numbers written in Khmer digits, that the user has selected in a running
' Word document, either as plain paragraphs or as rows of a table, from a small options form. On
' load the form attaches to Word, captures the current selection and, for a row or column
' selection, fills the sort-by list with one "Column n" entry per table column. Clicking OK hides
' the form, shows a progress form and picks a path by selection type: paragraphs go through
' getStringArray, sortArray and showResult, while tables are copied into a two-dimensional string
' array, sorted on one column and written back row by row. The selection and the sorting engine
' are fields set during Load and shared by every later step, so Load must finish before OK is
' handled.
Imports Microsoft.Office.Core
Imports PLCKhmerSorting

Partial Public Class KhmerSortingWord

#Region " your variables "
    'decalare your private variable here
    ' Word Apps
    Private wapp As Word.Application
    Private wdoc As Word.Document
    ''' <summary>
    ''' Captured once in initial; the Load checks, the OK path choice and all reads and writes of
    ''' text go through this same object.
    ''' </summary>
    Private wsel As Word.Selection
    ' SortingEngine because we need it for Sorting
    Private sortEng As PLCKhmerSorting.SortingEngine
    ' delimitators
    Private Const COLUMN_BREAK As String = vbCr & Chr(7)
    ''' <summary>
    ''' Two end-of-cell markers in a row, i.e. four characters.
    ''' </summary>
    Private Const ROW_BREAK As String = COLUMN_BREAK & vbCr & Chr(7)
    Private Const ENTER_BREAK As String = vbCr
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    ' Sub for Application StartUp
    <STAThread()> _
    Public Shared Sub Main()
        ' Runs the default form instance, so its Load handler does the Word setup before the user
        ' can press anything.
        System.Windows.Forms.Application.Run(My.Forms.KhmerSortingWord)
    End Sub

#Region " Show Tooltip while running the mouse over items "

    ''' <summary>
    ''' Each MouseEnter handler below sets its control's tooltip text again on every entry; the text
    ''' is fixed and the same each time.
    ''' </summary>
    Private Sub bntCancel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles bntCancel.MouseEnter
        ToolTip1.SetToolTip(bntCancel, "Cancel")
    End Sub
    Private Sub bntOK_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles bntOK.MouseEnter
        ToolTip1.SetToolTip(bntOK, "OK")
    End Sub
    Private Sub lblType_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblType.MouseEnter
        ToolTip1.SetToolTip(lblType, "Type: Text or Number")
    End Sub
    Private Sub rbAscending_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAscending.MouseEnter
        ToolTip1.SetToolTip(rbAscending, "Ascending")
    End Sub
    Private Sub rbDescending_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDescending.MouseEnter
        ToolTip1.SetToolTip(rbDescending, "Descending")
    End Sub
    Private Sub chbNormalizedOutput_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbNormalizedOutput.MouseEnter
        ToolTip1.SetToolTip(chbNormalizedOutput, "Normalized Output")
    End Sub
    Private Sub rbNoHeaderRow_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbNoHeaderRow.MouseEnter
        ToolTip1.SetToolTip(rbNoHeaderRow, "No Header Row")
    End Sub
    Private Sub rbHeaderRow_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbHeaderRow.MouseEnter
        ToolTip1.SetToolTip(rbHeaderRow, "Header Row")
    End Sub

#End Region

#Region " Sorting For Normal Paragraph Function "
    ' This function is used to handle the normal sorting without table

    Private Function normalSorting() As Boolean
        ' Filled through the ByRef argument of getStringArray and handed unchanged to showResult,
        ' so reading and writing share the same value.
        Dim str As String = ""
        Dim strArray As String()

        Try
            ' getting all string data from selection
            strArray = getStringArray(str)

            ' sort the string array with the corresponding icon
            If sortArray(strArray) Then
                ' show result to screen
                showResult(strArray, str)
                ' True only when sortArray accepted the data; on False a message has already been
                ' shown and the selection is left as it was.
                Return True
            End If

            Return False
        Catch ex As Exception
            ' Only the message is carried on; bntOK_Click catches it, shows it with its source and
            ' ends the program.
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region " Sorting number like 1, 2 , 0, 3, 5 "

    Private Function areNumbers(ByRef strArray As String()) As Boolean
        Dim index As Integer = 0
        Dim flag As Boolean = True

        Try
            ' An empty array never enters the loop, so the result is True.
            Do While (index < strArray.Length) And flag
                Dim i As Integer = 0
                Do While (i < strArray(index).Length) And flag
                    ' ZERO to NINE are U+17E0 to U+17E9, the Khmer digits zero to nine. Latin
                    ' digits, spaces and signs all fail, while an empty string has no characters
                    ' and passes.
                    If (strArray(index).Chars(i) < ChrW(CalmeLor.KeyConstant.ZERO)) Or (strArray(index).Chars(i) > ChrW(CalmeLor.KeyConstant.NINE)) Then
                        flag = False
                        Return False
                    End If

                    i += 1
                Loop

                index += 1
            Loop

            ' Reached only when every character passed, since a failing character returns False at
            ' once.
            Return flag
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region " Sort Array Function "

    ''' <summary>
    ''' The array is sorted in place by the engine; the ascending or descending choice is not
    ''' applied here but by showResult through rbDescending.
    ''' </summary>
    Private Function sortArray(ByRef strArray As String()) As Boolean
        Try
            ' just checking the sorting under default type
            Select Case cmbType.Text
                Case "Text"
                    If chbNormalizedOutput.Checked Then
                        ' The Text choice uses the standard rule, with the engine's
                        ' normalised-output variant when the check box is ticked.
                        sortEng.sortWithNormalisedOutput(strArray, RULE.STANDARD)
                    Else
                        sortEng.sort(strArray, RULE.STANDARD)
                    End If

                Case "Number"
                    ' doing number checking

                    If areNumbers(strArray) Then
                        ' Runs only after areNumbers has confirmed that every entry holds Khmer
                        ' digits alone.
                        sortEng.sortNumber(strArray, FORMAT.KHMER)
                    Else
                        MsgBox("Some data given is not number.", MsgBoxStyle.Exclamation, "ElreRio")
                        ' Returning False makes normalSorting skip writing, so the document is not
                        ' changed.
                        Return False
                    End If

                Case Else
                    MsgBox("The type selected is not available.", MsgBoxStyle.Exclamation, "ElreRio")
                    Return False
            End Select

            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region " Table Sorting Handle Function "

    Private Function tableSorting() As Boolean
        Try
            ' Only the first table touched by the selection is sorted. The array is zero-based,
            ' one slot per cell: a 3 by 2 table gives strArray(2, 1).
            Dim tbl As Word.Table = wsel.Tables(1)
            Dim strArray(tbl.Rows.Count - 1, tbl.Columns.Count - 1) As String

            If initializeArray(strArray, tbl) Then
                ' getColumnNumber parses the combo box again here, so its range check and message
                ' can run a second time.
                Dim index As Integer = getColumnNumber() - 1

                ' A rejected column gives -1, so -2 here.
                If index = -2 Then
                    ' The table is left unchanged when the column was rejected.
                    Close()
                Else
                    ' now, tasting the sort table :D
                    sortTable(strArray, index, tbl.Rows.Count, tbl.Columns.Count)

                    ' The array is written back in its sorted order for ascending and with its
                    ' rows reversed for descending.
                    If rbAscending.Checked = True Then
                        showTableAscending(strArray, tbl)
                    Else
                        showTableDescending(strArray, tbl)
                    End If
                End If

                Return True
            Else
                MsgBox("Some data is not in number format.", MsgBoxStyle.Exclamation, "ElreRio")
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region " Checking the number format : 0,1,2,3,4,5,4,2,1 "

    ''' <summary>
    ''' Same per-character Khmer digit test as areNumbers, for one cell; an empty cell has no
    ''' characters and passes.
    ''' </summary>
    Private Function isNumber(ByVal str As String) As Boolean
        Dim i As Integer = 0
        Dim flag As Boolean = True

        Try
            Do While (i < str.Length) And flag
                If (str.Chars(i) < ChrW(CalmeLor.KeyConstant.ZERO)) Or (str.Chars(i) > ChrW(CalmeLor.KeyConstant.NINE)) Then
                    flag = False
                    Return False
                End If

                i += 1
            Loop

            Return flag
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region " Initialize Array from Word Table "

    Private Function initializeArray(ByRef strArray As String(,), ByRef tbl As Word.Table) As Boolean
        Dim index As Integer

        Try
            index = getColumnNumber()

            ' Word rows and cells are numbered from 1, while the array is numbered from 0, hence
            ' the i - 1 and j - 1.
            For i As Integer = 1 To tbl.Rows.Count
                ' if sortby is number, then we check for number:)
                If (cmbType.Text = "Number") AndAlso index <> -1 AndAlso (Not isNumber(tbl.Cell(i, index).Range.Text.Remove(tbl.Cell(i, index).Range.Text.Length - 2, 2))) Then
                    ' Returns at the first failing row, so later rows of the array stay unfilled.
                    Return False
                End If

                For j As Integer = 1 To tbl.Columns.Count
                    strArray(i - 1, j - 1) = tbl.Cell(i, j).Range.Text.Remove(tbl.Cell(i, j).Range.Text.Length - 2, 2)
                Next
            Next

            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region " Getting the column number from the cmb Box Function "

    Private Function getColumnNumber() As Integer
        Try
            Dim colBy As String = cmbSortBy.Text
            ' Keeps the text after the first space: "Column 3" has its space at 6, so Substring(7)
            ' gives "3". With no space IndexOf gives -1 and the whole text is kept.
            colBy = colBy.Substring(colBy.IndexOf(" ") + 1)

            Dim index As Integer
            ' Text that is not a number, or is beyond the Short range, throws here, and the catch
            ' below passes the message on.
            index = CShort(colBy)

            ' Valid numbers run from 1 to the column count of the table. A result of -1 means the
            ' choice was rejected and a message has already been shown.
            If (index < 1) OrElse (index > wsel.Tables(1).Columns.Count) Then
                MsgBox("Please check the column number and try again.", MsgBoxStyle.Exclamation, "ElreRio")
                Return -1
            End If

            Return index
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region " Sorting Table Handle Function "

    Private Sub sortTable(ByVal strArray(,) As String, ByVal colNum As Integer, ByVal rowSize As Integer, ByVal colSize As Integer)
        Try
            Select Case cmbType.Text
                Case "Text"
                    If chbNormalizedOutput.Checked Then
                        sortEng.sortMultiDimensionArrayWithNormalizedOutput(strArray, colNum, colSize, rowSize, RULE.STANDARD)
                    Else
                        sortEng.sortMultiDimensionArray(strArray, colNum, colSize, rowSize, RULE.STANDARD)
                    End If

                Case "Number"
                    ' The Number type sorts with the Khmer number format, whatever the check box
                    ' says.
                    sortEng.sortMultiDimensionArray(strArray, colNum, colSize, rowSize, FORMAT.KHMER)

                Case Else
                    ' No sort happens here, but the caller still writes the array back.
                    MsgBox("The type selected is not available.", MsgBoxStyle.Information, "ElreRio")
            End Select
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

#End Region

#Region " Show result Table after sorting – ascending "

    Private Sub showTableAscending(ByRef strArray(,) As String, ByRef tbl As Word.Table)
        Try
            For i As Integer = 1 To tbl.Rows.Count
                For j As Integer = 1 To tbl.Columns.Count
                    tbl.Cell(i, j).Range.Text = strArray(i - 1, j - 1)
                Next
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

#End Region

#Region " Show result Table after sorting – descending "

    Private Sub showTableDescending(ByRef strArray(,) As String, ByRef tbl As Word.Table)
        Try
            For i As Integer = 1 To tbl.Rows.Count
                For j As Integer = 1 To tbl.Columns.Count
                    ' Row i takes array row Rows.Count - i: with 3 rows, row 1 gets array row 2
                    ' and row 3 gets array row 0.
                    tbl.Cell(i, j).Range.Text = strArray(tbl.Rows.Count - i, j - 1)
                Next
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

#End Region

#Region " initializing the Word Application "

    Private Sub initial()
        Try
            ' if Microsoft already running it, initialize that version instead of opening new one
            wapp = GetObject(, "word.application")

            ' get the current document and selection
            wdoc = wapp.ActiveDocument()
            ' ActiveDocument throws when no document is open, which also lands in the catch.
            wsel = wapp.Selection

        Catch ex As Exception
            wapp = Nothing
            MsgBox("Microsoft Word application not found!", MsgBoxStyle.Critical, "ElreRio")
            End
        End Try
    End Sub

#End Region

#Region " Loading Form from Word implementation "

    Private Sub KhmerSortingWord_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        Try
            System.Windows.Forms.Application.EnableVisualStyles()

            ' initiazlie the sorting engine + word applications
            sortEng = New PLCKhmerSorting.SortingEngine
            ' Must come before isSelectCorrect below, which reads wsel set by initial.
            initial()

            ' set the cmbType to default items = Text
            cmbType.SelectedIndex = 0

            If isSelectCorrect(wsel) Then
                ' A column or row selection means table mode; bntOK_Click repeats this test to
                ' choose between tableSorting and normalSorting.
                If (wsel.Type = Word.WdSelectionType.wdSelectionColumn) OrElse (wsel.Type = Word.WdSelectionType.wdSelectionRow) Then
                    ' if we have table format, adding the column to combobox
                    cmbSortBy.Text = "Column 1"
                    For i = 1 To wsel.Tables(1).Columns.Count
                        ' These items must keep the "Column n" form that getColumnNumber parses.
                        cmbSortBy.Items.Add("Column " & i)
                    Next

                    ' Panel2 is turned off only in table mode.
                    Panel2.Enabled = False
                End If
            Else
                ' An unsuitable selection closes the form before it is shown.
                Close()
            End If
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "ElreRio")
            End
        End Try
    End Sub

#End Region

#Region " All Button Things... "

    Private Sub bntOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntOK.Click
        Try
            ' just creating the propress form - my idea :D
            Dim progress As New Checking

            ' showing the progress form 
            Visible = False
            progress.Show()
            System.Windows.Forms.Application.DoEvents()

            ' Or evaluates both sides; either selection type sends the work to tableSorting.
            If (wsel.Type = Word.WdSelectionType.wdSelectionColumn) Or (wsel.Type = Word.WdSelectionType.wdSelectionRow) Then
                ' wow!!! great, tasting table sorting
                If tableSorting() Then
                    progress.Close()
                    MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "ElreRio")
                End If
            Else
                ' normal paragraph
                If normalSorting() Then
                    progress.Close()
                    MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "ElreRio")
                End If
            End If

            ' The options form closes whether or not the sort succeeded.
            Close()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "ElreRio")
            End
        End Try
    End Sub

    Private Sub bntCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntCancel.Click
        Close()
        ' Asks for a garbage collection after closing the form.
        GC.Collect()
    End Sub

#End Region

    Private Function getStringArray(ByRef str As String) As String()
        ' str is passed ByRef so the helper can set it for normalSorting, which later hands it to
        ' showResult.
        Return getParagraphs(wsel, str)
    End Function

    Private Sub showResult(ByVal arr As String(), ByVal str As String)
        ' The descending flag goes to writeParagraphs, so paragraph order is set on writing and
        ' not by sortArray.
        writeParagraphs(wsel, arr, str, rbDescending.Checked)
    End Sub

    Private Function isSelectCorrect(ByVal sel As Word.Selection) As Boolean
        ' When this gives False, the Load handler closes the form.
        Return canSort(sel)
    End Function
End Class
