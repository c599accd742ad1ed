' Runs a Windows Forms window that copies a Publisher publication under a new name and runs a
' conversion over that copy through Publisher automation. Load attaches to a running Publisher
' instance and fills the source and target boxes from its active document, and the Browse and Save
' To buttons let the user change them. Each Convert click checks the Converting flag. When it is
' off, the click checks the paths, saves the source as the target and calls Convert on the form.
' When it is on, the click saves the copy and sets Terminate. The Publisher application, the
' document and the status flags are fields that all handlers share.
Imports Microsoft.Office.Interop.Publisher

Public Class Automation

    ''' <summary>
    ''' Windows Forms file dialogs and Office COM automation both need a single-threaded apartment
    ''' on the UI thread.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub main()
        System.Windows.Forms.Application.EnableVisualStyles()
        System.Windows.Forms.Application.Run(New Automation)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Converting decides what btnConvert does. False starts a conversion and True aborts one. The
    ''' Closed handler also reads it.
    ''' </summary>
    Private Converting As Boolean = False

    ''' <summary>
    ''' Picks a source publication and derives the target path from it. The two status flags are set
    ''' True only when a file name came back, because Convert falls back on hasActiveApplication
    ''' when it cannot attach to a running Publisher.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        Try

            Browse_Status = True

            OFD.ShowDialog()


            If (OFD.FileName.ToString().Trim() <> "") Then

                Me.txtBrowse.Text = OFD.FileName.ToString()

                ' The marker goes in front of the last dot, so "C:\docs\news.pub" becomes
                ' "C:\docs\news(Unicode).pub". A path without a dot makes LastIndexOf return -1,
                ' and Insert then throws into the Catch below.
                Me.txtSaveAs.Text = Me.txtBrowse.Text.ToString.Insert(Me.txtBrowse.Text.ToString.LastIndexOf("."), "(Unicode)")
                Me.btnConvert.Select()
                hasActiveApplication = True
                hasActiveDocument = True
            Else
                hasActiveApplication = False
                hasActiveDocument = False
            End If
        Catch ex As Exception

            ' The End statement after the message stops the whole program, so any error while
            ' browsing ends the session instead of returning to the form.
            MsgBox(ex.Message + vbNewLine + "Exception Source: " + ex.Source, MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Script Conversion Project")
            End

        End Try

    End Sub
 
    Private Sub btnSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAs.Click

        Try

            SFD.ShowDialog()

            ' An empty file name leaves the current target path unchanged.
            If (SFD.FileName.ToString.Trim <> "") Then

                Me.txtSaveAs.Text = SFD.FileName.ToString()
                Me.btnConvert.Select()
            End If

        Catch ex As Exception

            MsgBox(ex.Message + vbNewLine + "Exception Source: " + ex.Source, MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Script Conversion Project")
            End

        End Try

    End Sub


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Try

            ' If the controller cannot be constructed, the program ends before the dialogs or
            ' Publisher are touched.
            ConvertToUnicode = New ZenbeLio.ConversionController()

        Catch ex As Exception

            MsgBox(ex.Message + vbNewLine + "Exception Source : " + ex.Source, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Script Conversion Project")
            End

        End Try

        OFD.Filter = "Publisher Files(*.pub)|*.pub"
        SFD.Filter = "Publisher Files(*.pub)|*.pub"
        Browse_Status = False

        Try

            ' GetObject with an omitted path returns the running Publisher instance and throws
            ' when none is running, which leads to the Catch that closes the form.
            myPublisher = GetObject(, "Publisher.Application")
            hasActiveApplication = True
            myDocument = myPublisher.ActiveDocument
            hasActiveDocument = True
           
        Catch ex As Exception
            MsgBox("No active publisher application.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Script Conversion Project of TELRIVIK")
            Me.Close()
        End Try


        If hasActiveApplication = True Then

            Try

                ' The user must save an unsaved active document first, because the program clears
                ' both boxes and ends at this point.
                If myDocument.Saved = False Then

                    MsgBox("The active document [" + myDocument.FullName + "]" + vbNewLine + "Is not saved." + vbNewLine + "Please save your document before converting.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Script Conversion Project")
                    Me.txtBrowse.Text = ""
                    Me.txtSaveAs.Text = ""
                    End
                    Exit Sub
                End If

                Me.txtBrowse.Text = myPublisher.ActiveDocument.FullName
                Me.txtSaveAs.Text = Me.txtBrowse.Text.ToString.Insert(Me.txtBrowse.Text.ToString.LastIndexOf("."), "(Unicode)")

                myDocument = myPublisher.ActiveDocument
                hasActiveDocument = True
                hasActiveApplication = True

                Me.btnConvert.Select()

            Catch ex As Exception

            End Try

        End If


    End Sub

    Private Sub Automation_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

        ' PBar.Maximum is 1000, so a value below it while Converting is True means the window closed
        ' mid-conversion. The partly converted copy is saved and closed in that case.
        If PBar.Value < 1000 And Converting Then

           
            Try
                myDocument.Save()
                myDocument.Close()
            Catch ex As Exception
            End Try

        End If


        myPublisher = Nothing

        ' Dropping the reference and forcing a collection lets the runtime wrapper around the
        ' Publisher COM object be released now instead of at some later collection.
        GC.Collect()
    End Sub


    ''' <summary>
    ''' Starts or aborts a conversion, depending on Converting. A start reattaches to Publisher,
    ''' checks both paths, asks before overwriting the target, saves the source as the target, then
    ''' runs Convert and saves.
    ''' </summary>
    Private Sub btnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvert.Click


        Select Case Converting

            Case Is = False

                ' The button shows a stop image during the run, and Browse and Save To are
                ' disabled so the paths cannot change mid-run.
                Me.btnConvert.Image = Resources._Stop
                Converting = True
                Terminate = False

                Me.btnBrowse.Enabled = False
                Me.btnSaveAs.Enabled = False

                Try

                    ' Publisher is attached again on every start, because it may have been closed
                    ' or restarted since Load ran.
                    myPublisher = GetObject(, "Publisher.Application")
                    hasActiveApplication = True
                    myDocument = myPublisher.ActiveDocument
                    hasActiveDocument = True

                Catch ex As Exception

                    ' With no running instance, a new Publisher application is started and the
                    ' flag is reset, but the checks below still run.
                    myPublisher = New Microsoft.Office.Interop.Publisher.ApplicationClass
                    Converting = False
                    Me.txtBrowse.Select()

                End Try

                If Me.txtBrowse.Text.Trim = "" Then

                    MsgBox("File does not exist." + vbNewLine + "Please select a file and try again!", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Script Conversion Project")
                    Me.btnBrowse.Select()
                    Me.btnConvert.Image = Resources.To_Unicode
                    Converting = False
                    Me.btnBrowse.Enabled = True
                    Me.btnSaveAs.Enabled = True
                    Exit Sub
                End If

                If hasActiveApplication = True Then

                    If Me.txtSaveAs.Text.Trim = "" Then

                        MsgBox("Please select the path to save the converted document.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Script Conversion Project")
                        Me.btnConvert.Image = Resources.To_Unicode
                        Converting = False
                        Me.btnBrowse.Enabled = True
                        Me.btnSaveAs.Enabled = True
                        Me.btnSaveAs.Select()
                        Exit Sub
                    End If

                    If hasActiveDocument Then

                        ' When the source is already open in Publisher, that open document is
                        ' taken from the Documents collection instead of opening the file a second
                        ' time.
                        If ExistsDocument(Me.txtBrowse.Text.ToString()) Then

                            Try

                                myDocument = myPublisher.Documents.Item(GetIndexOf(Me.txtBrowse.Text.ToString()))

                                If System.IO.File.Exists(Me.txtSaveAs.Text.ToString()) Then
                                    If MsgBox("The file [" + Me.txtSaveAs.Text.ToString() + "] already exists," + vbNewLine + "Do you want to over wirte this file?", MsgBoxStyle.YesNo + MsgBoxStyle.OKOnly, "Script Conversion Project") = MsgBoxResult.No Then
                                        Me.btnConvert.Image = Resources.To_Unicode
                                        Converting = False
                                        Me.btnBrowse.Enabled = True
                                        Me.btnSaveAs.Enabled = True
                                        Me.txtSaveAs.Text = ""
                                        Me.btnSaveAs.Select()
                                        Exit Sub
                                    End If
                                End If


                                ' A target that is itself open in Publisher is closed first, so
                                ' that SaveAs can write over its file.
                                If ExistsDocument(Me.txtSaveAs.Text.ToString) Then
                                    myPublisher.Documents.Item(GetIndexOf(Me.txtSaveAs.Text.ToString)).Close()
                                End If


                                ' After SaveAs, myDocument refers to the new file, so Convert and
                                ' the Save that follows change only the copy and the source file
                                ' on disk stays as it was.
                                myDocument.SaveAs(Me.txtSaveAs.Text.ToString(), PbFileFormat.pbFilePublication, True)

                                ' The progress bar starts at 10 of its maximum of 1000 before the
                                ' conversion runs.
                                PBar.Value = 10

                                Convert(Me)

                                myDocument.Save()
                                Me.txtBrowse.Text = Me.txtSaveAs.Text

                                ' This branch closes the whole window after converting, which runs
                                ' the Closed handler. The branch below closes only the copy and
                                ' keeps the window open.
                                Me.Close()

                            Catch ex As Exception
                                MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Script Conversion Project")
                            End Try

                        Else

                            Try

                                ' The file is opened writable and added to the recent files list,
                                ' and Publisher prompts to save if it is closed with changes.
                                myDocument = myPublisher.Open(Me.txtBrowse.Text.ToString(), False, True, PbSaveOptions.pbPromptToSave)


                                If System.IO.File.Exists(Me.txtSaveAs.Text.ToString()) Then
                                    If MsgBox("The file [" + Me.txtSaveAs.Text.ToString() + "] already exists," + vbNewLine + "Do you want to over wirte this file?", MsgBoxStyle.YesNo + MsgBoxStyle.OKOnly, "Script Conversion Project") = MsgBoxResult.No Then
                                        Me.btnConvert.Image = Resources.To_Unicode
                                        Converting = False
                                        Me.btnBrowse.Enabled = True
                                        Me.btnSaveAs.Enabled = True
                                        Me.txtSaveAs.Text = ""
                                        Me.btnSaveAs.Select()
                                        Exit Sub
                                    End If
                                End If


                                If ExistsDocument(Me.txtSaveAs.Text.ToString) Then
                                    myPublisher.Documents.Item(GetIndexOf(Me.txtSaveAs.Text.ToString)).Close()
                                End If

                                myDocument.SaveAs(Me.txtSaveAs.Text.ToString(), PbFileFormat.pbFilePublication, True)

                                PBar.Value = 10

                                Convert(Me)
                                myDocument.Save()

                                Me.txtBrowse.Text = Me.txtSaveAs.Text
                                ' The copy is closed here because this program opened it, unlike
                                ' the already open document in the branch above.
                                myDocument.Close()

                            Catch ex As Exception
                                MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Script Conversion Project")
                            End Try

                        End If

                    End If

                End If

                ' Shared clean-up for every start path that did not exit early: the convert image
                ' returns, the bar goes to zero and the path buttons are enabled again.
                Me.btnConvert.Image = Resources.To_Unicode

                PBar.Value = 0

                btnBrowse.Enabled = True
                btnSaveAs.Enabled = True

            ' Abort path. It is reached when the button is clicked while a conversion is running.
            Case Is = True

                Me.btnConvert.Image = Resources.To_Unicode
                Me.btnBrowse.Enabled = True
                Me.btnSaveAs.Enabled = True

                ' The source box now names the copy, so the next start works on the partly
                ' converted document that is saved just below.
                Me.txtBrowse.Text = Me.txtSaveAs.Text

                myDocument.Save()

                PBar.Value = 0
                Me.btnBrowse.Select()

                ' Terminate is set only after the copy has been saved and the controls reset.
                Terminate = True
                MsgBox("The process has been aborted.", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Script Conversion Project")

        End Select

        ' The conversion has finished or been aborted, so the next click starts a new one.
        Converting = False

    End Sub

    ''' <summary>
    ''' End terminates the process at once without raising the Closed event, so Quit skips the save
    ''' that closing the window performs during a conversion.
    ''' </summary>
    Private Sub BtnQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnQuit.Click

        End 'Quit!

    End Sub

    ''' <summary>
    ''' Each hover assigns the tooltip text again, replacing any text the control had before.
    ''' </summary>
    Private Sub btnBrowse_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.MouseEnter

        ToolTip1.SetToolTip(btnBrowse, "Browse...")

    End Sub

    Private Sub btnConvert_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConvert.MouseEnter

        ToolTip1.SetToolTip(btnConvert, "Convert to Unicode")

    End Sub

    Private Sub BtnQuit_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnQuit.MouseEnter

        ToolTip1.SetToolTip(BtnQuit, "Quit")

    End Sub

    Private Sub btnSaveAs_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAs.MouseEnter

        ToolTip1.SetToolTip(btnSaveAs, "Save To...")

    End Sub
End Class
