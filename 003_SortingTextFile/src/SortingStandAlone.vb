''' <summary>
''' A Windows form that sorts the lines of a text file and saves the result to a second file. The
''' shared main sets up visual styles and runs the form, and the Load handler creates the sorting
''' engine and fills the format list. Browse fills the input path and proposes an output name, Save
''' To can change that name, and Sort reads the input, splits it into trimmed lines, hands them to
''' the engine, joins them in the chosen order and writes them out. The engine field is set in Load
''' and used in Sort, so Load must have run before a sort. Most handlers report an error in a
''' message box and then end the whole application.
''' </summary>
Public Class SortingStandAlone

    'shared method mn calledd as entry point
    <STAThread()> Public Shared Sub main()
        ' Visual styles have to be enabled before any control is created, so this comes before the
        ' form is constructed.
        Application.EnableVisualStyles()
        ' Run blocks until the form is closed, so main returns only after Quit or the window is
        ' closed.
        Application.Run(New SortingStandAlone)
    End Sub

    ''' <summary>
    ''' Stays Nothing until the Load handler assigns it; btnSort_Click calls through it without
    ''' checking.
    ''' </summary>
    Public sortEng As PLCKhmerSorting.SortingEngine                'creating object for calling sorting function in the class

    ''' <summary>
    ''' Each hover handler sets its control's tooltip text again every time the pointer enters it.
    ''' </summary>
    Private Sub btnSort_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSort.MouseEnter
        Me.ToolTip1.SetToolTip(Me.btnSort, "Sort")
    End Sub
    Private Sub btnSaveTo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveTo.MouseEnter
        Me.ToolTip1.SetToolTip(Me.btnSaveTo, "Save To")
    End Sub
    Private Sub rbAscending_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAscending.MouseEnter
        Me.ToolTip1.SetToolTip(Me.rbAscending, "Ascending")
    End Sub
    Private Sub rbDescending_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDescending.MouseEnter
        Me.ToolTip1.SetToolTip(Me.rbDescending, "Descending")
    End Sub
    Private Sub chbNormalizedOutput_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbNormalizedOutput.MouseEnter
        Me.ToolTip1.SetToolTip(Me.chbNormalizedOutput, "Normalized Output")
    End Sub
    Private Sub lblInputFile_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblInputFile.MouseEnter
        Me.ToolTip1.SetToolTip(Me.lblInputFile, "Input File")
    End Sub
    Private Sub lblOutputFile_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOutputFile.MouseEnter
        Me.ToolTip1.SetToolTip(Me.lblOutputFile, "Output Sorted File")
    End Sub
    Private Sub lblType_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblType.MouseEnter
        Me.ToolTip1.SetToolTip(Me.lblType, "Type")
    End Sub
    Private Sub btnBrowse_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.MouseEnter
        Me.ToolTip1.SetToolTip(Me.btnBrowse, "Browse")
    End Sub
    Private Sub BtnQuit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnQuit.MouseEnter
        Me.ToolTip1.SetToolTip(Me.BtnQuit, "Quit")
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'creating function get File content
    Private Function getFileContent(ByVal fileName As String) As String
        ' Reads the whole file into one string.
        Dim sr As System.IO.StreamReader
        Dim retStr As String = ""                                       'this variable will store the content of the text file
        Try
            sr = System.IO.File.OpenText(fileName)
            Dim reader As New System.IO.StreamReader(fileName)          'creating an object to read the content of the content in the text 
            retStr = reader.ReadToEnd()                                 ' set the string to the content of the file
            reader.Close()
            sr.Close()                                                  'close the file
        Catch
            ' Any failure while opening or reading becomes this one fixed message, so callers
            ' cannot tell a missing file from other read errors.
            Throw New Exception("The source file does not exist..")
        End Try
        Return retStr
    End Function

    'creating function to write to file
    Private Sub writeToFile(ByVal fileWrite As String, ByVal output As String)
        Try
            Dim sw As System.IO.StreamWriter
            ' This constructor creates the file or overwrites an existing one.
            sw = New System.IO.StreamWriter(fileWrite)      'passing the file name to the StreamWriter to write the content to a text file
            sw.Write(output)                                'writing the output string to the text file
            sw.Close()                                      'closing the file
        Catch
            ' Any failure while creating or writing, such as a missing folder or no permission, is
            ' rethrown with this fixed text.
            Throw New Exception("The destination file does not exist...")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when both dialogs have their CheckFileExists setting on; if the open
    ''' dialog's setting is off, it also shows a message.
    ''' </summary>
    Private Function checkFilesExist() As Boolean
        Try
            If OpenFileDialog2.CheckFileExists() = False Then
                MsgBox("File does not exists. Please insert text file document and try again!", MsgBoxStyle.Information, "Northwind Language Lab")
                Return False
            ElseIf SaveFileDialog1.CheckFileExists() = False Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    'create function to get the file name without its extension
    Private Function getFileNameWithoutExtension(ByVal filename As String) As String
        Dim fileNameParts() As String = Nothing
        Dim nameReturn As String = ""
        Try
            ' Splits on every dot and rejoins all parts except the last, so only the final
            ' extension is dropped: "C:\in\list.v2.txt" gives "C:\in\list.v2", and a name with no
            ' dot comes back unchanged.
            fileNameParts = filename.Split(".")
            If fileNameParts.Length = 1 Then
                Return fileNameParts(0)
            Else
                For i = 0 To fileNameParts.Length - 2
                    nameReturn &= fileNameParts(i) & "."
                Next
                ' Removes the dot that the loop appended after the last kept part.
                nameReturn = nameReturn.Remove(nameReturn.Length - 1, 1)
                Return nameReturn
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim defaultFileName As String = ""
        Try
            Dim inputPath As String = tbInputFile.Text

            ' The typed path is used as the starting folder only when it looks like a drive path,
            ' meaning its second character is a colon, as in "D:\...".
            If tbInputFile.Text <> "" AndAlso inputPath.Length > 1 Then
                If inputPath(1) = ":" Then
                    OpenFileDialog2.InitialDirectory = inputPath
                End If
            End If

            OpenFileDialog2.Filter = "txt files (*.txt)|*.txt"
            If OpenFileDialog2.ShowDialog() = DialogResult.OK Then
                Me.tbInputFile.Text = OpenFileDialog2.FileName()
                ' Builds the default output next to the input: "C:\in\words.txt" becomes
                ' "C:\in\words(Sorted).txt".
                defaultFileName = getFileNameWithoutExtension(OpenFileDialog2.FileName())  'get file name without *.txt to create a default file name to be save to
                defaultFileName &= "(Sorted).txt"
                tbOutputFile.Text = defaultFileName
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Error Source: " & ex.Source, MsgBoxStyle.Critical, "Northwind Language Lab")
            End
        End Try
    End Sub

    Private Sub btnSaveTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveTo.Click
        Dim previousOutputFile As String = ""
        Try
            SaveFileDialog1.Filter = "txt files (*.txt)|*.txt"
            If tbOutputFile.Text <> "" Then
                previousOutputFile = tbOutputFile.Text
                SaveFileDialog1.InitialDirectory = tbOutputFile.Text
            End If
            ' Only Cancel keeps the earlier output path; any other result takes the dialog's
            ' chosen file name.
            If (SaveFileDialog1.ShowDialog() = DialogResult.Cancel) Then
                tbOutputFile.Text = previousOutputFile
                Exit Sub
            Else
                tbOutputFile.Text = SaveFileDialog1.FileName()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Error Source: " & ex.Source, MsgBoxStyle.Critical, "Northwind Language Lab")
            End
        End Try
    End Sub

    Private Sub BtnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnQuit.Click
        Me.Close()
    End Sub

    Private Sub btnSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSort.Click
        Try
            ' An empty or unreadable path fails here, and the message is shown by the Catch below.
            Dim fileContent As String = Me.getFileContent(tbInputFile.Text)
            ' Lines end in CR LF or in LF alone.
            Dim sortArr() As String = fileContent.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
            Dim i As Integer
            Dim output As String
            For i = 0 To sortArr.Length - 1
                ' Trimming removes spaces and tabs from both ends of each line. Blank lines stay
                ' in the array as empty strings and are sorted with the rest.
                sortArr(i) = sortArr(i).Trim()
            Next

            ' The cases must match the items added in the Load handler exactly. If the box text is
            ' anything else, nothing is written.
            Select Case cmbFormat.Text()
                Case "Text"
                    If (chbNormalizedOutput.Checked() = True) Then
                        ' The normalized-output checkbox only matters for Text; Number ignores it.
                        sortEng.sortWithNormalisedOutput(sortArr, PLCKhmerSorting.RULE.STANDARD) ' normalize the output from the insertion
                    Else
                        sortEng.sort(sortArr, PLCKhmerSorting.RULE.STANDARD) 'default sort algo is by text
                    End If
                Case "Number"
                    sortEng.sortNumber(sortArr, PLCKhmerSorting.FORMAT.KHMER)
                Case Else
                    MsgBox("Format for sorting given is invalid.", MsgBoxStyle.Information, "Northwind Language Lab")
                    Exit Sub
            End Select
            output = ""

            ' The output is built from the same array after the engine call, so the engine is
            ' relied on to reorder the array itself. Ascending keeps the array order, with CR LF
            ' between lines and none after the last.
            If rbAscending.Checked = True Then
                For i = 0 To sortArr.Length - 1
                    If i = sortArr.Length - 1 Then
                        output &= sortArr(i)
                    Else
                        output &= sortArr(i) & vbCrLf
                    End If
                Next
            Else
                ' Descending puts each element in front of the text built so far, so the order is
                ' reversed: for "a","b","c" the text goes "a", then "b" CR LF "a", then "c" CR LF
                ' "b" CR LF "a".
                For i = 0 To sortArr.Length - 1
                    If i = 0 Then
                        output = sortArr(i) & output
                    Else
                        output = sortArr(i) & vbCrLf & output
                    End If
                Next
            End If

            ' Trim strips whitespace and line breaks from both ends of the joined text, which
            ' drops empty lines that end up at the start or end.
            Me.writeToFile(tbOutputFile.Text, output.Trim())
            MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "Northwind Language Lab")
        Catch ex As Exception
            ' End stops the application at once after the message, without closing the form
            ' normally.
            MsgBox(ex.Message & vbCrLf & "Error Source: " & ex.Source, MsgBoxStyle.Critical, "Northwind Language Lab")
            End
        End Try
    End Sub 'sorting engine object called here

    'onload used to set instance of sorting engine object and populate combo boxes
    Private Sub SortingStandAlone_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' If creating the engine fails, the application ends before the format list is filled.
            sortEng = New PLCKhmerSorting.SortingEngine             'instantianted a new sortengine object
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Northwind Language Lab")
            End
        End Try
        ' These strings are the values the Select Case in btnSort_Click tests for.
        Me.cmbFormat.Items.Add("Text")                              'setting the possible format combo boxes
        Me.cmbFormat.Items.Add("Number")
    End Sub
End Class
