' Converts the text of a Word document into a saved copy, driving Word through COM. At load the
' form attaches to a running Word instance and wraps its active document in a KhmerPhrase. Process
' saves the document under the target name, then passes footnotes, endnotes, shapes, comments,
' inline shapes, headers, footers and each paragraph to khPhrase. Whenever khPhrase raises
' PhraseChange, the handler runs the phrase text through strconvert and the shared
' ConversionController and writes the result back through ReplaceText. Word must already be
' running at startup, and every path through Process ends the application with End.
Imports BrivoNor
Imports ZenbeLio
Imports System.IO
Imports System


Public Class Form1
    ''' <summary>
    ''' Word instance in use: the running one from GetObject at load, or a new one created in
    ''' Process if none was found.
    ''' </summary>
    Private varWApp As Word.Application
    ''' <summary>
    ''' Document being converted; after SaveAs it is re-read from ActiveDocument, so edits go to the
    ''' copy under the new name.
    ''' </summary>
    Private varDoc As Word.Document
    Private varWordExist As Boolean
    Private varFileName As String

    ''' <summary>
    ''' The single-threaded apartment is needed for COM calls into Word and for the file dialogs;
    ''' the default form instance is run as the main window.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(My.Forms.Form1)
    End Sub
    Public Sub New()
        MyBase.New()
        ' Visual styles are enabled before InitializeComponent creates the controls, so those
        ' controls get the themed look.
        System.Windows.Forms.Application.EnableVisualStyles()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' WithEvents means assigning a new KhmerPhrase moves the PhraseChange handler to that
    ''' instance.
    ''' </summary>
    Private WithEvents khPhrase As BrivoNor.KhmerPhrase
    Dim converter As New ConversionController
    ''' <summary>
    ''' One FormatString is reused by every strconvert call rather than built per phrase.
    ''' </summary>
    Dim input As New FormatString("", "")
    Dim output As FormatString
    Dim Loaded As Boolean = False

    ''' <summary>
    ''' Cancel is enabled only once Process starts; because the conversion loop calls DoEvents, it
    ''' can be clicked mid-run, saving the partly converted document, showing Word and ending the
    ''' program. If the save fails, the click does nothing.
    ''' </summary>
    Private Sub btncancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            Try
                varDoc.Save()
                varWApp.Visible = True
                End
            Catch ex As Exception
                Exit Sub
            End Try

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        Try


            Dim varstr As String
            Dim varCurDir As String
            varCurDir = Environment.CurrentDirectory
            ' The first filter limits the list to .doc; the second accepts the other formats Word
            ' can open.
            OFD.Filter = "Word Document(*.doc)|*.doc|All Word Document(*.doc;*.dot;*.html;*.htm;*.url;*.rtf;*.mht;*.mhtml;*.xml)|*.doc;*.dot;*.html;*.htm;*.url;*.rtf;*.mht;*.mhtml;*.xml"
            OFD.ShowDialog()
            varstr = OFD.FileName
            ' Setting txtFileName fires TextChanged, which proposes the output path next to the
            ' source file.
            If varstr.Length > 0 Then
                txtFileName.Text = varstr
                btnProcess.Enabled = True
            End If
            ' The dialog may change the working directory, so it is put back to the value saved
            ' before it opened.
            Environment.CurrentDirectory = varCurDir
        Catch ex As Exception
            ' TopMost is dropped so the message box is not hidden behind this form; End then
            ' terminates the whole program.
            Me.TopMost = False
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Sample Project Team")
            Me.TopMost = True
            End
        End Try

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            Dim varCurDir As String
            varCurDir = Environment.CurrentDirectory
            SFD.Filter = "Word Document(*.doc)|*.doc|All Word Document(*.doc;*.dot;*.html;*.htm;*.url;*.rtf;*.mht;*.mhtml;*.xml)|*.doc;*.dot;*.html;*.htm;*.url;*.rtf;*.mht;*.mhtml;*.xml"
            SFD.ShowDialog()
            ' A path picked here replaces the "(Unicode)" name proposed by TextChanged.
            If SFD.FileName.Length > 0 Then
                txtUniFileName.Text = SFD.FileName
            End If
            Environment.CurrentDirectory = varCurDir
        Catch ex As Exception
            Me.TopMost = False
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Sample Project Team")
            Me.TopMost = True
            End
        End Try
    End Sub

    Private Sub btnProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcess.Click

        btnCancel.Enabled = True
        Dim varVisible As Boolean
        Me.TopMost = False
        varVisible = False
        Try
            ' A file picked with Browse is opened and converted in place of the document that was
            ' active at startup.
            If varWordExist = False OrElse txtFileName.Text.Trim <> varDoc.FullName Then
                If varWApp Is Nothing Then varWApp = New Word.ApplicationClass
                varWApp.Documents.Open(txtFileName.Text.Trim)
                varDoc = varWApp.ActiveDocument
                khPhrase = New KhmerPhrase(varDoc)
                ' Short documents keep Word visible; CountPage returns 0 on failure, which also
                ' counts as short here.
                If CountPage(varDoc) < 4 Then
                    varVisible = True
                End If
                varWApp.Visible = varVisible
            End If

            btnProcess.Enabled = False
            btnBrowse.Enabled = False
            btnSave.Enabled = False

            ' Conversion runs only when Word's selection is collapsed to a caret; with text
            ' selected, only the progress bar and time label are toggled.
            If CInt(varWApp.Selection.Range.End - varWApp.Selection.Range.Start) > 0 Then
                pbar.Visible = False
                lbltime.Visible = True
                Protime.Interval = 10
                Protime.Start()
                Protime.Stop()
                lbltime.Visible = False
                pbar.Visible = True
            Else
                ' The source must have no unsaved changes, since SaveAs below copies the document
                ' as it is in Word.
                If varDoc.Saved Then
                    If System.IO.File.Exists(txtUniFileName.Text.Trim) Then
                        Me.TopMost = False
                        ' Answering No ends the program at once, leaving Word and the document as
                        ' they were.
                        If MsgBox("This file is already exist. Do you want to override?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.Critical) = MsgBoxResult.No Then
                            End
                        End If
                        Me.TopMost = True
                    End If

                    Me.SetTopLevel(True)
                    ' SaveAs moves the open document to the new path, so the file at the original
                    ' path is left unconverted.
                    varDoc.SaveAs(txtUniFileName.Text.Trim)
                    varDoc = varWApp.ActiveDocument
                    Dim varCountPage As Integer
                    varCountPage = CountPage(varDoc)
                    ' A count of 0 leaves varVisible unchanged; otherwise, for example, 2 pages
                    ' shows Word and 10 pages hides it after a notice.
                    If varCountPage <> 0 Then
                        If varCountPage < 4 Then
                            varVisible = True
                        Else
                            varVisible = False
                        End If
                    End If

                    If varVisible = False Then
                        MsgBox("During the process Microsoft Word will be invisible", MsgBoxStyle.OkOnly, "Sample Project Team")
                        varWApp.Visible = False
                    Else
                        varWApp.Visible = True
                    End If
                    ' Maximum equals the paragraph count and the loop adds 1 per paragraph, so
                    ' Value ends exactly at Maximum.
                    pbar.Maximum = varDoc.Paragraphs.Count
                    pbar.Minimum = 0
                    Dim varview As Word.WdViewType
                    ' The window's view type is saved before header and footer handling and
                    ' restored after it and again after the paragraph loop.
                    varview = varWApp.ActiveWindow.View.Type
                    khPhrase.detectFootnote()
                    khPhrase.AccessHeaderFooter(KhmerPhrase.PhraseType.KhmerASCII)
                    varWApp.ActiveWindow.View.Type = varview
                    Me.Convert_Object()
                    Dim varPara As Integer
                    For varPara = 1 To varDoc.Paragraphs.Count
                        pbar.Value += 1
                        khPhrase.GetKhmerPhrase(varDoc.Paragraphs(varPara).Range, KhmerPhrase.PhraseType.KhmerASCII, "")
                        ' DoEvents lets the progress bar repaint and lets Cancel be clicked
                        ' between paragraphs.
                        Application.DoEvents()
                    Next
                    varWApp.ActiveWindow.View.Type = varview
                    pbar.Maximum = 0
                    pbar.Minimum = 0

                    khPhrase.remove_footnote_space()
                    ' The converted copy is saved before the closing message; Close and the End
                    ' that follows finish the program.
                    varDoc.Save()
                    Me.TopMost = False
                    MsgBox("The text had been completely converted to Khmer Unicode.", MsgBoxStyle.Information, "Sample Project Team")
                    Me.TopMost = True
                    varWApp.Visible = True
                    Me.Close()
                Else
                    Me.TopMost = False
                    MsgBox("This file is not saved, Please save file before do the process", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Sample Project Team")
                    Me.TopMost = True
                End If
            End If

            ' Reached after the selection branch or the unsaved-document message; End follows, so
            ' the re-enabled buttons are never used.
            Me.Height = 200
            btnProcess.Enabled = True
            btnBrowse.Enabled = True
            btnSave.Enabled = True
            End
        Catch ex As Exception
            Me.TopMost = False
            MsgBox(ex.Message, MsgBoxStyle.Information, "Sample Project Team")
            Me.TopMost = True
            ' On any failure Word itself is quit, closing its open documents, before the program
            ' ends.
            varWApp.Quit()
            End
        End Try

    End Sub


    ''' <summary>
    ''' Page count from Word's statistics; any exception becomes 0, which callers treat as a short
    ''' document.
    ''' </summary>
    Private Function CountPage(ByVal Doc As Word.Document) As Integer

        Dim varCountPage As Integer = 0
        Try
            varCountPage = Doc.ComputeStatistics(Microsoft.Office.Interop.Word.WdStatistic.wdStatisticPages)
        Catch ex As Exception
            Return 0
        End Try
        Return varCountPage

    End Function

    ''' <summary>
    ''' Fixed layout in pixels: buttons sit at the text boxes' right edge, 16 + 312 = 328, replacing
    ''' the 312 set just before.
    ''' </summary>
    Private Sub drawInterface()
        Try
            Label3.Height = 40
            Label3.Top = 8
            Label3.Left = 8
            txtFileName.Height = 20
            txtFileName.Top = 56
            txtFileName.Left = 16
            txtFileName.Width = 312
            txtUniFileName.Height = 20
            txtUniFileName.Top = 88
            txtUniFileName.Left = 16
            txtUniFileName.Width = 312
            btnBrowse.Height = 23
            btnBrowse.Top = 56
            btnBrowse.Left = 312
            btnBrowse.Left = txtFileName.Left + txtFileName.Width
            btnCancel.Height = 23
            btnCancel.Top = 144
            btnCancel.Left = 312
            btnCancel.Left = txtUniFileName.Left + txtUniFileName.Width
            btnProcess.Height = 23
            btnProcess.Top = 144
            btnProcess.Left = 16
            btnProcess.Width = txtUniFileName.Width
            btnSave.Height = 23
            btnSave.Top = 88
            btnSave.Left = 312
            btnSave.Left = txtUniFileName.Left + txtUniFileName.Width
            pbar.Height = 16
            pbar.Top = 120
            pbar.Left = 16
            pbar.Width = txtUniFileName.Width + btnSave.Width
            lbltime.Height = 16
            lbltime.Top = 120
            lbltime.Left = 16
            Me.Height = 200
            Me.Width = btnBrowse.Left + btnBrowse.Width + 25
        Catch ex As Exception
            Me.TopMost = False
            MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Sample Project Team")
            Me.TopMost = True
            End
        End Try
    End Sub


    ''' <summary>
    ''' Each non-body collection of the document goes to khPhrase in a fixed order, all with the
    ''' KhmerASCII phrase type.
    ''' </summary>
    Private Sub Convert_Object()
        khPhrase.checkFootnote(varDoc, BrivoNor.KhmerPhrase.PhraseType.KhmerASCII)
        khPhrase.checkEndnotes(varDoc, BrivoNor.KhmerPhrase.PhraseType.KhmerASCII)
        khPhrase.checkShapes(varDoc, BrivoNor.KhmerPhrase.PhraseType.KhmerASCII)
        khPhrase.checkComment(varDoc, BrivoNor.KhmerPhrase.PhraseType.KhmerASCII)
        khPhrase.checkInlineShape(varDoc, BrivoNor.KhmerPhrase.PhraseType.KhmerASCII)
        Application.DoEvents()
    End Sub

    Private Sub txtFileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFileName.TextChanged
        Try
            Dim varStr As String
            Dim varSplit() As String
            varStr = txtFileName.Text.Trim
            ' The text after the last dot is taken as the extension, wherever that dot is; with no
            ' dot, nothing is proposed and Process is not enabled here.
            varSplit = varStr.Split(".")
            If varSplit.Length > 1 Then
                btnProcess.Enabled = True
                txtUniFileName.Text = ""
                ' For C:\a\report.doc the extension is "doc", 4 characters are cut with the dot,
                ' giving C:\a\report(Unicode).doc.
                txtUniFileName.Text = varStr.Substring(0, varStr.Length - (varSplit(varSplit.Length - 1).Length + 1)) + "(Unicode)." + varSplit(varSplit.Length - 1)
            End If
        Catch ex As Exception
            Me.TopMost = False
            MsgBox(ex.Message, MsgBoxStyle.Information, "Sample Project Team")
            Me.TopMost = True
            End
        End Try

    End Sub

    ''' <summary>
    ''' Read-only view of varFileName for code outside the form.
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            FileName = varFileName
        End Get
    End Property

    Public ReadOnly Property MSWordExist() As Boolean
        Get
            MSWordExist = varWordExist
        End Get
    End Property

    Public Sub StartProcess()

    End Sub

    ''' <summary>
    ''' input and output are shared fields, so each call sets both the font name and the sentence
    ''' before converting; output holds only the latest result.
    ''' </summary>
    Public Function strconvert(ByVal str As String, ByVal fontname As String) As String
        Try
            input.fontName = fontname
            input.sentence = str
            Application.DoEvents()
            output = converter.toUnicode(input)
            Return output.sentence
        Catch ex As Exception
            ' Only the message is kept; the original exception type and stack trace are lost.
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Sub Protime_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Protime.Tick
        ' Time parts are not zero-padded, so 9:05:03.007 shows as 9:5:3:7.
        lbltime.Text = "របានម៉ោង (Time bar): " & System.DateTime.Now.Hour & ":" & System.DateTime.Now.Minute & ":" & DateTime.Now.Second & ":" & DateTime.Now.Millisecond
    End Sub

    ''' <summary>
    ''' Handles PhraseChange from khPhrase: the phrase text is converted for its font name, and the
    ''' result is handed back through ReplaceText.
    ''' </summary>
    Private Sub khPhrase_PhraseChange() Handles khPhrase.PhraseChange
        Try
            khPhrase.ReplaceText = Me.strconvert(khPhrase.PhraseText, khPhrase.PhraseFontName)
        Catch excpt As Exception
            Throw New Exception(excpt.Message)
        End Try
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Loaded Then
            Try
                If txtFileName.Text.Trim.Length < 0 Or txtUniFileName.Text.Trim.Length < 0 Then
                    btnProcess.Enabled = False
                    Exit Try
                End If
                btnProcess.Enabled = False
            Catch ex As Exception
                Me.TopMost = False
                MsgBox(ex.Message, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Sample Project Team")
                Me.TopMost = True
                End
            End Try


            Try
                ' GetObject with no path returns an already running Word; if none runs, the
                ' program ends after the message.
                varWApp = GetObject(, "Word.Application")
            Catch ex As Exception
                Me.TopMost = False
                MsgBox("No active Microsoft Word application...", MsgBoxStyle.Information, "Sample Project Team")
                Me.TopMost = True
                End
            End Try

            Try
                ' The main form is hidden while the Info dialog is shown modally, then shown
                ' again.
                Me.Hide()
                Dim infoForm As New Info
                infoForm.ShowDialog()
                infoForm.Close()
                infoForm = Nothing
                Me.Show()
                ' varWordExist becomes True only once an active document has been found; when it
                ' stays False, btnProcess opens the chosen file in Word (as it does for a file
                ' picked with Browse), starting Word only when none is running.
                varWordExist = True
                ' Filling txtFileName fires TextChanged, which proposes the output path and
                ' enables Process.
                txtFileName.Text = varWApp.ActiveDocument.FullName
                varDoc = varWApp.ActiveDocument
                ' khPhrase is created here on the document that was active at startup; btnProcess
                ' makes another for a file picked with Browse.
                khPhrase = New KhmerPhrase(varDoc)
            Catch ex As Exception
                ' Usually reached when Word has no open document, so ActiveDocument throws.
                MsgBox(ex.Message)
                varWordExist = False
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Each button's tooltip text is set when the mouse first enters it, rather than at load.
    ''' </summary>
    Private Sub btnBrowse_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.MouseEnter
        ToolTip1.SetToolTip(btnBrowse, "Browse...")
    End Sub

    Private Sub btnCancel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.MouseEnter
        ToolTip1.SetToolTip(btnCancel, "Stop")
    End Sub

    Private Sub btnSave_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.MouseEnter
        ToolTip1.SetToolTip(btnSave, "Save To")
    End Sub

    Private Sub btnProcess_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProcess.MouseEnter
        ToolTip1.SetToolTip(btnProcess, "Convert To Unicode")
    End Sub
End Class
