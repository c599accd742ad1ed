' Provides a form that segments a text file into words and writes a copy with break marks between
' them. On load, a settings file chooses which detector model fills khmerworddetector, and every
' later wrap uses that object. The browse and save buttons fill the input and output path boxes,
' with the output name derived from the input name. The wrap button reads the input, asks the
' detector for the best segmentation, rebuilds the text with a U+200B (zero-width space) after
' each word unless a space or carriage return follows it, and writes the result to the output
' path.
Imports System.IO
Imports CyvaVo

Public Class KhWordWrap
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set once in the Load handler and used by every wrap; a wrap clicked before a successful load
    ''' has no detector.
    ''' </summary>
    Public khmerworddetector As CyvaVo.ErrorWordDetector
    ''' <summary>
    ''' True selects the dictionary-based MMAModel; False selects WordBigramModel.
    ''' </summary>
    Dim algoMMA As Boolean

    Public Sub New()
        Application.EnableVisualStyles()
        InitializeComponent()
    End Sub

    Private Sub KhWordWrap_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The settings file is resolved against the current working directory, not the
            ' executable's folder.
            algoMMA = getAlgorithm(System.IO.Directory.GetCurrentDirectory & "\Preference\AlgoSetting.dat")
            If Not algoMMA Then
                khmerworddetector = New WordBigramModel()
            Else
                khmerworddetector = New MMAModel(KhDictionary.MIX_DICTIONARY)
            End If
        Catch ex As System.Exception
            ' Any failure while choosing or building the detector ends the whole application after
            ' the message.
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Northwind Language Group")
            End
        End Try
    End Sub

    ''' <summary>
    ''' Returns True (MMA) when the header line is missing, when reading fails, or when the first
    ''' non-empty, non-'#' line is exactly "0". Any other value, or no such line at all, returns
    ''' False and selects the bigram model.
    ''' </summary>
    Private Function getAlgorithm(ByVal filename As String) As Boolean
        Dim line As String = ""
        Dim algo As String = ""
        Try
            If Me.checkHeader(filename) Then
                Dim reader As StreamReader = File.OpenText(filename)
                line = ""
                Do
                    line = reader.ReadLine
                    ' Lines starting with '#' are comments, so the first data line after them is
                    ' the setting.
                    If line <> "" AndAlso line.Substring(0, 1) <> "#" Then
                        algo = line
                    End If
                Loop Until line Is Nothing Or algo <> ""
                reader.Close()
                If algo <> "0" Then
                    Return False
                End If
                Return True
            Else
                Return True
            End If
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Scans the file for a line whose trimmed text matches the expected header. It returns True
    ''' when one is found and False otherwise. An I/O error is rethrown with only its message, which
    ''' getAlgorithm treats as "use MMA".
    ''' </summary>
    Public Function checkHeader(ByVal fileName As String) As Boolean
        Dim str As String = ""
        Try
            Dim reader As StreamReader = File.OpenText(fileName)

            Do
                str = reader.ReadLine
                If str <> Nothing AndAlso str <> "" Then
                    If str.Trim = "# Author : ElreRio" Then
                        Exit Do
                    End If
                End If
            Loop Until str Is Nothing

            ' After the loop, str still holds a line only if the header was found; at end of file
            ' it is Nothing.
            If str <> Nothing AndAlso str <> "" Then
                If str.Trim = "# Author : ElreRio" Then
                    Return True
                Else
                    Return False
                End If

            End If
        Catch exp As Exception
            Throw New Exception(exp.Message)
        End Try
    End Function

    Private Sub bntQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntQuit.Click
        Me.Close()
    End Sub

    Private Sub bntBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntBrowse.Click
        Dim tmpstr As String = ""
        Try
            Dim inputPath As String = Me.tbInputFile.Text
            Dim cArr() As Char
            cArr = inputPath.ToCharArray()
            ' Only a path whose second character is ':', as in a drive-letter path, is reused as
            ' the dialog's starting folder.
            If tbInputFile.Text <> "" AndAlso cArr.Length > 1 AndAlso cArr(1) = ":" Then
                Me.OpenFileDialog2.InitialDirectory = inputPath
            End If
            Me.OpenFileDialog2.Filter = "txt files (*.txt)|*.txt"
            If (Me.OpenFileDialog2.ShowDialog() = DialogResult.OK) Then
                Me.tbInputFile.Text = Me.OpenFileDialog2.FileName
                ' The output box gets the input path with its last extension replaced, e.g.
                ' "D:\in\story.txt" becomes "D:\in\story(wrapped).txt".
                tmpstr = getFileNameWithoutExtension(Me.OpenFileDialog2.FileName)
                tmpstr = tmpstr & "(wrapped).txt"
                Me.tbOutputfile.Text = tmpstr
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Northwind Language Group")
            End
        End Try
    End Sub

    Private Sub bntSaveto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntSaveto.Click
        Dim tmpstr As String
        Try
            Me.SaveFileDialog1.Filter = "txt files (*.txt)|*.txt"
            If Me.tbOutputfile.Text <> "" Then
                tmpstr = Me.tbOutputfile.Text
                Me.SaveFileDialog1.InitialDirectory = Me.tbOutputfile.Text
            End If
            ' Cancelling keeps the earlier output path rather than taking the dialog's file name.
            If (Me.SaveFileDialog1.ShowDialog() = DialogResult.Cancel) Then
                Me.tbOutputfile.Text = tmpstr
                Exit Sub
            End If
            Me.tbOutputfile.Text = Me.SaveFileDialog1.FileName
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Northwind Language Group")
            End
        End Try
    End Sub

    Private Sub bntWraptext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntWraptext.Click
        Dim lWordSeqs As Collection 'array that contains all words after breaking
        Dim outputStr As String
        Try

            lbProcessing.Text = "Processing..."
            ' Existing U+200B marks are stripped first so the output does not carry doubled marks
            ' around words.
            lWordSeqs = khmerworddetector.getBestSegmentation(getFileContent(Me.tbInputFile.Text).Replace(ChrW(&H200B), ""), KhDictionary.MIX_DICTIONARY, SEG_METHOD.WITHOUT_EDIT_DISTANCE)

            Dim segment As SegWord
            Dim currentWord As String
            ' Increasing i inside the loop makes the For loop skip the following segment once it
            ' has been emitted together with the current word.
            For i As Integer = 1 To lWordSeqs.Count
                segment = lWordSeqs.Item(i)
                currentWord = segment.Word

                If i < lWordSeqs.Count Then

                    segment = lWordSeqs.Item(i + 1)
                    ' Example: segments "A", " ", "B", "C" give "A " (the space is consumed), then
                    ' "B" plus U+200B, then "C" plus U+200B as the last segment.
                    Select Case segment.Word

                        Case " "
                            outputStr = outputStr + currentWord & " "
                            i += 1

                        Case ChrW(13)
                            outputStr = outputStr + currentWord & ChrW(13)
                            i += 1

                        Case Else
                            ' A lone space segment is copied unchanged, with no mark after it.
                            If currentWord = " " Then
                                outputStr += currentWord
                            Else
                                outputStr = outputStr + currentWord + ChrW(&H200B)
                            End If

                    End Select
                Else
                    If currentWord = " " Then
                        outputStr += currentWord
                    Else
                        outputStr = outputStr + currentWord + ChrW(&H200B)
                    End If
                End If

            Next

            writeToFile(Me.tbOutputfile.Text, outputStr)
            lbProcessing.Text = ""
            MsgBox("The process has been successfully completed.", MsgBoxStyle.Information, "Northwind Language Group")
            lWordSeqs = Nothing

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Northwind Language Group")
        End Try
    End Sub

    ''' <summary>
    ''' The first handle is opened so that any open failure, not only a missing file, is reported as
    ''' "does not exist". The text is then read through a second reader.
    ''' </summary>
    Private Function getFileContent(ByVal fileName As String) As String
        Dim myFile As StreamReader
        Dim str As String = ""
        Try
            myFile = File.OpenText(fileName)

            ' The text is decoded as UTF-8 unless the file starts with another byte order mark.
            Dim ofile As New StreamReader(fileName, System.Text.Encoding.UTF8)
            str = ofile.ReadToEnd()
            ofile.Close()
            myFile.Close()
        Catch ex As Exception
            Throw New Exception("The source file does not exist..")
        End Try
        Return str
    End Function

    ''' <summary>
    ''' The output file is created or overwritten, and any write failure is reported with the same
    ''' "does not exist" message.
    ''' </summary>
    Private Sub writeToFile(ByVal fileWrite As String, ByVal output As String)
        Dim innerwriter As StreamWriter
        Try
            innerwriter = New StreamWriter(fileWrite)
            innerwriter.Write(output)
            innerwriter.Close()
        Catch ex As Exception
            Throw New Exception("The source file does not exist..")
        End Try
    End Sub

    ''' <summary>
    ''' Reports on the two dialogs' CheckFileExists settings, not on actual files, and shows a
    ''' message only for the open dialog.
    ''' </summary>
    Private Function checkFilesExist() As Boolean
        If Not (Me.OpenFileDialog2.CheckFileExists) Then
            MsgBox("File does not exists." & "Please insert text file document and try again!")
            Return False
        ElseIf Not Me.SaveFileDialog1.CheckFileExists() Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Splits on every '.' and joins all parts but the last, so only the final extension is
    ''' removed, e.g. "C:\a.b\c.txt" becomes "C:\a.b\c". A name with no dot is returned whole.
    ''' </summary>
    Private Function getFileNameWithoutExtension(ByVal filename As String) As String
        Dim delIndex As Integer
        Dim tempArray() As String = Nothing
        Dim tmpStr As String
        Dim nameWithoutExtension As String
        Try
            tempArray = filename.Split(".")

            If tempArray.Length = 1 Then
                nameWithoutExtension = tempArray(0)
                Return nameWithoutExtension
            End If
            For delIndex = 0 To tempArray.Length - 2
                tmpStr += tempArray(delIndex) & "."
            Next
            ' Drops the trailing '.' added after the last joined part.
            tmpStr = tmpStr.Remove(tmpStr.Length - 1, 1)
            nameWithoutExtension = tmpStr
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & "Exception Source : " & ex.Source, MsgBoxStyle.Critical, "Northwind Language Group")
        End Try
        ' If an error was shown above, nothing has been assigned and the function returns Nothing.
        Return nameWithoutExtension
    End Function

    ''' <summary>
    ''' Each MouseEnter handler below sets that control's tooltip text when the pointer first
    ''' reaches it.
    ''' </summary>
    Private Sub bntBrowse_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles bntBrowse.MouseEnter
        ToolTip1.SetToolTip(bntBrowse, "Browse")
    End Sub

    Private Sub bntSaveto_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles bntSaveto.MouseEnter
        ToolTip1.SetToolTip(bntSaveto, "Save To")
    End Sub

    Private Sub bntWraptext_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles bntWraptext.MouseEnter
        ToolTip1.SetToolTip(bntWraptext, "Start")
    End Sub

    Private Sub bntQuit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles bntQuit.MouseEnter
        ToolTip1.SetToolTip(bntQuit, "Quit")
    End Sub

    Private Sub label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles label1.MouseEnter
        ToolTip1.SetToolTip(label1, "Input File")
    End Sub

    Private Sub Label2_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseEnter
        ToolTip1.SetToolTip(Label2, "Output File")
    End Sub

    Private Sub Label3_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.MouseEnter
        ToolTip1.SetToolTip(Label3, "Khmer Unicode Line Breaking")
    End Sub
End Class
