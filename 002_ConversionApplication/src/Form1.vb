Imports System.IO
Imports ZenbeLio

Public Class Form1

    Dim graphF As String
    Dim limonF As String
    Dim abcF As String
    Dim khekF As String
    Dim FkF As String

    Dim converter As ConversionController

    Dim input As FormatString
    ''' <summary>
    ''' Windows Forms and its file dialogs need a single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread()> Public Shared Sub main()
        Application.EnableVisualStyles()
        Application.Run(New Form1())
    End Sub

    Public Sub New()
        MyBase.New()

        ' input must exist before the form loads, because Form1_Load sets SelectedIndex, which
        ' raises ComboBox1_TextChanged, and that handler writes input.fontName.
        Try

            'Initialize class for converting and fontname
            input = New FormatString("", "limon S1")
            converter = New ConversionController

        Catch ex As Exception
            ' If the converter objects cannot be created, the application stops before the form is
            ' built.
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Northwind Script Lab")
            End
        End Try

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    'Function that gets all the file content and return to caller.
    Private Function getFileContent(ByVal fileName As String) As String
        Dim fsOpenStream As StreamReader
        Dim strFileContent As String = ""
        Try

            fsOpenStream = File.OpenText(fileName)
            ' Encoding.Default is the system ANSI code page, so each legacy font byte is read as
            ' one character instead of being decoded as UTF-8.
            Dim sr As New StreamReader(fileName, System.Text.Encoding.Default)
            strFileContent = sr.ReadToEnd
            sr.Close()
            fsOpenStream.Close()

        Catch
            ' Any read failure is reported to the user as a missing source file, whatever the real
            ' cause.
            Throw (New Exception("The source file does not exist.."))
        End Try

        'Return File Content
        Return strFileContent
    End Function

    'This function writes to file.
    Private Sub writeToFile(ByVal fileWrite As String, ByVal output As String)

        ' StreamWriter(path) creates the file or overwrites it, and writes UTF-8 without a byte
        ' order mark, so the output keeps the converted Unicode text.
        Try

            'Create a new file or overwrite
            Dim fsNewFile As New StreamWriter(fileWrite)
            'Write Content
            fsNewFile.Write(output)

            'Close File Stream
            fsNewFile.Close()
        Catch
            Throw (New Exception("The source file does not exist.."))
        End Try

    End Sub

    'This method checks whether the dialogs require existing files.
    Private Function checkFilesExist() As Boolean
        Try
            If OpenFileDialog2.CheckFileExists = False Then
                MsgBox("File does not exists. Please insert text file document and try again!")
                Return False
            Else
                If SaveFileDialog1.CheckFileExists = False Then
                    Return False
                Else
                    Return True
                End If
            End If

        Catch ex As Exception
            Throw (New Exception(ex.Message))
        End Try
    End Function


    'This button clicking will convert text from non unicode to unicode font that
    'user choose when run this application.
    Private Sub ConvertBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConvertBtn.Click
        Dim output As FormatString
        Dim ErrorMessage As Collection = New Collection
        Try

            If tbNonUniFile.Text = "" Or tbUniFile.Text = "" Then
                MsgBox("Please select the file.", MsgBoxStyle.Information, "Northwind Script Lab")
                ' Focus goes to the first empty box, the source before the destination.
                If tbNonUniFile.Text = "" Then
                    tbNonUniFile.Focus()
                Else
                    tbUniFile.Focus()
                End If
            Else
                'Populate content of non unicode file.
                input.sentence = getFileContent(tbNonUniFile.Text)

                'If file content is not empty. then convert.
                If Not input.sentence = "" Then
                    ' The conversion uses input.fontName, so it follows the last font family
                    ' matched in the combo box.
                    output = converter.toUnicode(input)

                    'write file with writeFile function.
                    writeToFile(tbUniFile.Text, output.sentence)
                    MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "Northwind Script Lab")
                Else
                    MsgBox("This file might be empty.", MsgBoxStyle.Information, "Northwind Script Lab")
                End If
            End If

        Catch ex As Exception
            ' Every conversion or file error is shown and then End stops the whole application, so
            ' the form does not stay open after a failure.
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Northwind Script Lab")
            End
        End Try
    End Sub

    'Initialize first index as 0 which is Limon Engine.
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting the index raises ComboBox1_TextChanged, which picks the Limon font name for
        ' input.
        ComboBox1.SelectedIndex = 0
        ' This runs after the TextChanged handler, so the label shows the item text rather than
        ' the engine name until the selection changes.
        engineLabel.Text = ComboBox1.SelectedItem
    End Sub

    Private Function getFileNameWithoutExtension(ByVal filename As String) As String
        Dim fs As String() = Nothing
        Dim i As Integer
        Dim output As String
        Try
            output = ""
            ' Splitting on "." and rejoining every piece but the last drops only the final
            ' extension. For example, "C:\docs\note.txt" gives "C:\docs\note", which Button1 turns
            ' into "C:\docs\note(Unicode).txt". A name with no dot comes back unchanged.
            fs = filename.Split(".")
            If fs.Length = 1 Then
                Return fs(0)
            End If

            For i = 0 To fs.Length - 2
                output = output & fs(i) & "."
            Next
            ' The loop leaves a trailing "." after the last kept piece, so it is removed here.
            output = output.Remove(output.Length - 1, 1)
            Return output
        Catch ex As Exception
            Throw (New Exception(ex.Message))
        End Try
    End Function

    'Open File Dialog to select the file which have to convert.
    'Also pass selected font name to font name object.
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim outputFile As String = ""
        Try
            Dim s As String = tbNonUniFile.Text
            Dim c As Char() = s.ToCharArray
            ' AndAlso keeps c(1) from being read when the text box holds fewer than two
            ' characters. The dialog only starts in that folder when the text looks like a drive
            ' path.
            If s.Length > 1 AndAlso CStr(c(1)) = ":" Then
                OpenFileDialog2.InitialDirectory = s

            End If
            OpenFileDialog2.Filter = "txt files (*.txt)|*.txt"

            If OpenFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then

                tbNonUniFile.Text = OpenFileDialog2.FileName
                outputFile = getFileNameWithoutExtension(OpenFileDialog2.FileName)
                outputFile &= "(Unicode).txt"
                tbUniFile.Text = outputFile
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Northwind Script Lab")
            End
        End Try
    End Sub
    'Save As Dialog to choose save file.
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim path As String = ""
        Try
            SaveFileDialog1.Filter = "txt files (*.txt)|*.txt"
            If tbUniFile.Text <> "" Then
                path = tbUniFile.Text
                SaveFileDialog1.InitialDirectory = tbUniFile.Text
            End If
            ' On Cancel the box gets back the path it held before the dialog opened.
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                tbUniFile.Text = path
            Else
                tbUniFile.Text = SaveFileDialog1.FileName
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Northwind Script Lab")
            End
        End Try
    End Sub

    'Close Application Click Button
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    'If user change font then, it will display what font it use internally.
    'When user change font in combobox. the font name is change also.
    Private Sub ComboBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.TextChanged
        Try
            ' Each Case string must match an entry in ComboBox1.Items exactly. Text that matches
            ' none, such as text typed into the editable box, leaves the previous font name and
            ' label in place.
            Select Case ComboBox1.Text
                Case Is = "Limon Family"
                    engineLabel.Text = "Limon Engine"
                    input.fontName = "Limon S1"
                Case Is = "ABC Family"
                    engineLabel.Text = "ABC Engine"
                    input.fontName = "ABC-FANCY-01"
                Case Is = "ABC Zero SPACE"
                    engineLabel.Text = "ABC Zero Space Engine"
                    input.fontName = "ABC-FANCY-01A"
                Case Is = "Khek Family"
                    engineLabel.Text = "Khek Engine"
                    input.fontName = "Khek Anlongvill"
                Case Is = "FK Family"
                    engineLabel.Text = "FK Engine"
                    input.fontName = "FK1"
                Case Is = "Bhatambang and Shiemreap Font"
                    engineLabel.Text = "Battambang and Siemreap Engine"
                    input.fontName = "Bhatambang"
                Case Is = "APSARA Font"
                    engineLabel.Text = "APSARA Engine"
                    input.fontName = "APSARA"
                Case Is = "VORLEAK Font"
                    engineLabel.Text = "VORLEAK Engine"
                    input.fontName = "VORLEAK"
                Case Is = "NORLEAK Font"
                    engineLabel.Text = "NORLEAK Engine"
                    input.fontName = "NORLEAK"
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Northwind Script Lab")
            End
        End Try
    End Sub


    Private Sub Button1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseEnter

        ToolTip1.SetToolTip(Me.Button1, "Browse...")

    End Sub

    Private Sub Button2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.MouseEnter

        ToolTip1.SetToolTip(Me.Button2, "Save To...")

    End Sub

    Private Sub ConvertBtn_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConvertBtn.MouseEnter

        ToolTip1.SetToolTip(Me.ConvertBtn, "To Unicode")

    End Sub

    Private Sub Button3_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.MouseEnter

        ToolTip1.SetToolTip(Me.Button3, "Quit")

    End Sub

    Private Sub label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles label1.MouseEnter

        ToolTip1.SetToolTip(Me.label1, "Non Unicode Text File")

    End Sub

    Private Sub Label2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseEnter

        ToolTip1.SetToolTip(Me.Label2, "Output Unicode Text File")

    End Sub

    Private Sub Label5_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label5.MouseEnter

        ToolTip1.SetToolTip(Me.Label5, "Chose Font")

    End Sub
End Class
