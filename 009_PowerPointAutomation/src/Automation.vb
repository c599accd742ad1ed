' Runs a Windows Forms front end that writes a copy of a PowerPoint presentation to a second path,
' hands that copy to Convert and then reopens it for the user. On load the form attaches to a
' running PowerPoint instance and fills in the active presentation plus a target name with
' "(Unicode)" inserted before the extension; the Browse and Save buttons let the user replace
' either path. The convert button toggles on the Converting field: a click while it is False
' copies, converts, saves and shows the result, and a click while it is True saves and aborts. The
' COM references myApp and myPresent are shared by every handler. The Closed handler saves and
' closes myPresent when the form closes while Converting is still True.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Partial Public Class Automation
    ''' <summary>
    ''' STAThread puts the UI thread in a single-threaded apartment, which Windows Forms dialogs and
    ''' the Office COM objects used here run in.
    ''' </summary>
    <STAThread()> Public Shared Sub main()
        Application.EnableVisualStyles()
        Application.Run(New Automation)

    End Sub

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub
    ''' <summary>
    ''' True from the first convert click until the run finishes or is cancelled; btnConvert_Click
    ''' branches on it and Automation_Closed reads it to decide whether to save and close myPresent.
    ''' </summary>
    Dim Converting As Boolean = False

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        Try
            ' Browse_Status records that the dialog was opened; Automation_Load resets it to
            ' False.
            Browse_Status = True
            OFD.ShowDialog()
            ' A cancelled dialog leaves FileName unchanged, so after an earlier pick a cancel
            ' re-applies the previous file rather than clearing the paths.
            If (OFD.FileName.Trim <> "") Then
                txtBrowse.Text = OFD.FileName.ToString
                ' Inserts "(Unicode)" at the last dot, so "C:\Slides\deck.ppt" becomes
                ' "C:\Slides\deck(Unicode).ppt"; a name with no dot gives LastIndexOf -1, Insert
                ' throws and the Catch below ends the program.
                txtSaveAs.Text = (txtBrowse.Text.ToString).Insert((txtBrowse.Text.ToString).LastIndexOf("."), "(Unicode)")
                btnConvert.Select()
                ' Setting both flags lets btnConvert_Click reach its open-and-convert branches
                ' even when no PowerPoint instance was found at load; the convert click starts one
                ' in that case.
                hasActiveApplication = True
                hasActivePresentation = True
            Else
                hasActiveApplication = False
                hasActivePresentation = False
            End If

        Catch x As Exception
            ' Any error here is treated as fatal: the message and source are shown and End stops
            ' the process.
            MsgBox(x.Message & vbCrLf & "Exception Source: " & x.Source, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Northwind Script Project")
            End

        End Try

    End Sub

    Private Sub btnSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAs.Click
        Try
            SFD.ShowDialog()
            ' An empty FileName means the dialog was cancelled, and the proposed target path is
            ' kept.
            If SFD.FileName.Trim <> "" Then
                txtSaveAs.Text = SFD.FileName.ToString
                btnConvert.Select()
            End If

        Catch x As Exception

            MsgBox(x.Message & vbCrLf & "Exception Source: " & x.Source, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Northwind Script Project")
            End
        End Try

    End Sub

    Private Sub Automation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Creating the ZenbeLio.ConversionController is required before anything else; if it
            ' fails the program ends instead of showing the form.
            ConvertToUnicode = New ZenbeLio.ConversionController
        Catch x As Exception
            MsgBox(x.Message & vbCrLf & "Exception Source : " & x.Source, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Northwind Script Project")
            End

        End Try
        ' Opening accepts .ppt, .pps and .pot files, but the save dialog offers only .ppt.
        OFD.Filter = "Power Point Presentations(*.ppt, *.pps, *.pot)|*.ppt;*.pps;*.pot"
        SFD.Filter = "Power Point Presentations(*.ppt)|*.ppt"
        Browse_Status = False
        Try
            ' GetObject with no path attaches to an already running PowerPoint and throws if none
            ' is running; ActivePresentation then throws if no presentation is open, and either
            ' failure closes the form.
            myApp = CType(GetObject(, "PowerPoint.Application"), PowerPoint.Application)
            hasActiveApplication = True
            myPresent = myApp.ActivePresentation
            hasActivePresentation = True
        Catch ex As Exception
            MsgBox("No active Powerpoint application", MsgBoxStyle.Information, "Northwind Script Project of Fabrikam Foundation")
            Close()
        End Try
        If hasActiveApplication = True Then
            Try
                ' A presentation with unsaved changes is not proposed; both paths are cleared so
                ' the user has to pick a file with Browse.
                If myPresent.Saved = MsoTriState.msoFalse Then
                    MsgBox("The active presentation [" & (myPresent.FullName) & "]" & vbCrLf & "Is not saved." & vbCrLf & "Please save your presentation before converting.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Northwind Script Project")
                    txtBrowse.Text = ""
                    txtSaveAs.Text = ""
                    btnBrowse.Select()
                    Exit Sub
                Else
                    txtBrowse.Text = myApp.ActivePresentation.FullName
                    ' Same "(Unicode)" insertion as in btnBrowse_Click; errors anywhere in this
                    ' block fall into the empty Catch and leave the form as it is.
                    txtSaveAs.Text = (txtBrowse.Text.ToString).Insert((txtBrowse.Text.ToString).LastIndexOf("."), "(Unicode)")
                    myPresent = myApp.ActivePresentation
                    hasActivePresentation = True
                    hasActiveApplication = True
                    btnConvert.Select()
                End If


            Catch ex As Exception

            End Try

        End If

    End Sub

    Private Sub btnConvert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConvert.Click
        ' The button toggles. The first click runs Case False and swaps the image to Stop. A
        ' click while Converting is True runs the abort branch.
        Select Case Converting
            Case False
                Converting = True

                btnConvert.Image = My.Resources._Stop
                Terminate = False
                btnBrowse.Enabled = False
                btnSaveAs.Enabled = False
                Try
                    ' The instance is looked up again on every run, because PowerPoint may have
                    ' been started or closed since the form loaded; the Catch starts a new
                    ' PowerPoint instance instead.
                    myApp = CType(GetObject(, "PowerPoint.Application"), PowerPoint.Application)
                    hasActiveApplication = True
                    myPresent = myApp.ActivePresentation
                    myApp.WindowState = PowerPoint.PpWindowState.ppWindowMinimized
                    hasActivePresentation = True
                Catch ex As Exception
                    myApp = New PowerPoint.Application
                    txtBrowse.Select()
                End Try

                ' An empty source path resets the button, image and controls to their idle state
                ' before leaving.
                If (txtBrowse.Text.Trim = "") Then

                    MsgBox("File does not exist." & vbCrLf & "Please select a file and try again!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Northwind Script Project")
                    btnBrowse.Select()
                    Converting = False
                    btnConvert.Image = My.Resources.To_Unicode
                    btnBrowse.Enabled = True
                    btnSaveAs.Enabled = True
                    Exit Sub
                End If


                ' When either flag is False the nested checks are skipped and control drops to the
                ' closing code at the end of this branch.
                If hasActiveApplication = True Then

                    If txtSaveAs.Text.Trim = "" Then

                        MsgBox("Please select the path to Save the converted document.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Northwind Script Project")
                        btnSaveAs.Select()
                        Converting = False
                        btnConvert.Image = My.Resources.To_Unicode
                        btnBrowse.Enabled = True
                        btnSaveAs.Enabled = True
                        Exit Sub
                    Else

                        If hasActivePresentation = True Then

                            ' If ExistsPresentation returns True for the source path, the
                            ' presentation is taken from myApp.Presentations at the index
                            ' GetIndexOf returns; otherwise the branch below opens the file
                            ' itself.
                            If ExistsPresentation(txtBrowse.Text.ToString) = True Then


                                Try

                                    myPresent = myApp.Presentations(GetIndexOf(txtBrowse.Text.ToString))
                                    If System.IO.File.Exists(txtSaveAs.Text.ToString) = True Then

                                        ' MsgBoxStyle.OkOnly has the value 0, so the dialog shows
                                        ' Yes and No; answering No clears the target path and
                                        ' returns to the idle state.
                                        If MsgBox("The file [" & txtSaveAs.Text.ToString & "] already exists," & vbCrLf & "Do you want to over wirte this file?", MsgBoxStyle.YesNo + MsgBoxStyle.OkOnly, "Northwind Script Project") = MsgBoxResult.No Then
                                            Converting = False
                                            btnConvert.Image = My.Resources.To_Unicode
                                            btnBrowse.Enabled = True
                                            btnSaveAs.Enabled = True
                                            txtSaveAs.Text = ""
                                            btnSaveAs.Select()
                                            Exit Sub
                                        End If
                                    End If

                                    ' A presentation already open at the target path is closed
                                    ' before SaveCopyAs writes to that path.
                                    If ExistsPresentation(txtSaveAs.Text.ToString) = True Then
                                        myApp.Presentations(GetIndexOf(txtSaveAs.Text.ToString)).Close()
                                    End If
                                    ' SaveCopyAs writes the copy and leaves the source
                                    ' presentation as it was; only the copy is converted.
                                    myPresent.SaveCopyAs(txtSaveAs.Text.ToString, PowerPoint.PpSaveAsFileType.ppSaveAsDefault)
                                    PBar.Value = 10
                                    ' Both references are dropped and a fresh PowerPoint instance
                                    ' is created with CreateObject, so the copy is converted in a
                                    ' separate instance from the one holding the source.
                                    myApp = Nothing
                                    myPresent = Nothing
                                    Try
                                        myApp = CType(CreateObject("PowerPoint.Application"), PowerPoint.Application)
                                        ' The fourth argument of Open is WithWindow; msoFalse
                                        ' opens the copy with no window while Convert works on it.
                                        myPresent = myApp.Presentations.Open(txtSaveAs.Text.ToString, , , MsoTriState.msoFalse)
                                        ' Convert receives the form itself while myPresent holds
                                        ' the windowless copy; the copy is saved and closed after
                                        ' it returns.
                                        Convert(Me)
                                        myPresent.Save()
                                        myPresent.Close()
                                        myPresent = Nothing
                                        ' The converted copy is reopened with a window, and
                                        ' PowerPoint is made visible and maximized so the user
                                        ' sees the result.
                                        myPresent = myApp.Presentations.Open(txtSaveAs.Text.ToString, , , True)
                                        myApp.Visible = MsoTriState.msoTrue
                                        myApp.WindowState = PowerPoint.PpWindowState.ppWindowMaximized
                                        txtBrowse.Text = ""
                                        txtSaveAs.Text = ""
                                        myPresent = Nothing
                                        myApp = Nothing
                                        ' All interop references have been set to Nothing, so a
                                        ' collection lets their wrappers be finalized before the
                                        ' form closes.
                                        GC.Collect()
                                        Close()
                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Northwind Script Project")
                                    End Try

                                Catch ex As Exception
                                    MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Northwind Script Project")
                                End Try

                            Else

                                Try

                                    ' The source is opened with a window in the current instance,
                                    ' then goes through the same check, copy and convert steps as
                                    ' the branch above.
                                    myPresent = myApp.Presentations.Open(txtBrowse.Text.ToString, , , True)

                                    If System.IO.File.Exists(txtSaveAs.Text.ToString) = True Then

                                        If MsgBox("The file [" & txtSaveAs.Text.ToString & "] already exists," & vbCrLf & "Do you want to over wirte this file?", MsgBoxStyle.YesNo + MsgBoxStyle.OkOnly, "Northwind Script Project") = MsgBoxResult.No Then
                                            ' Pending window messages are processed before the
                                            ' controls are reset.
                                            Application.DoEvents()
                                            Converting = False
                                            btnConvert.Image = My.Resources.To_Unicode
                                            btnBrowse.Enabled = True
                                            btnSaveAs.Enabled = True
                                            txtSaveAs.Text = ""
                                            btnSaveAs.Select()
                                            Exit Sub
                                        End If
                                    End If

                                    If ExistsPresentation(txtSaveAs.Text.ToString) = True Then
                                        myApp.Presentations(GetIndexOf(txtSaveAs.Text.ToString)).Close()
                                    End If
                                    myPresent.SaveCopyAs(txtSaveAs.Text.ToString, PowerPoint.PpSaveAsFileType.ppSaveAsDefault)
                                    PBar.Value = 10
                                    myApp = Nothing
                                    myPresent = Nothing
                                    Try
                                        myApp = CType(CreateObject("PowerPoint.Application"), PowerPoint.Application)
                                        myPresent = myApp.Presentations.Open(txtSaveAs.Text.ToString, , , MsoTriState.msoFalse)
                                        Convert(Me)
                                        myPresent.Save()
                                        myPresent.Close()
                                        myPresent = Nothing
                                        myPresent = myApp.Presentations.Open(txtSaveAs.Text.ToString, , , True)
                                        myApp.Visible = MsoTriState.msoTrue
                                        myApp.WindowState = PowerPoint.PpWindowState.ppWindowMaximized
                                        txtBrowse.Text = ""
                                        txtSaveAs.Text = ""
                                        myPresent = Nothing
                                        myApp = Nothing
                                        GC.Collect()
                                        Close()
                                    Catch ex As Exception
                                        MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Northwind Script Project")
                                    End Try
                                Catch ex As Exception
                                    MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Northwind Script Project")
                                End Try

                            End If

                        End If
                    End If
                End If

                ' Every path that has not already exited ends here and closes the form. No
                ' conversion is running any more, so closing leaves the presentations alone.
                PBar.Value = 0
                ' Clearing Converting before Close keeps Automation_Closed from saving and closing
                ' myPresent after a normal run.
                Converting = False
                Close()

            ' Abort path: the current myPresent is saved, Terminate is set True and PowerPoint is
            ' made visible. Closing with Converting still True lets Automation_Closed save and
            ' close myPresent again; any error is swallowed and the form stays open.
            Case True
                Try
                    myPresent.Save()
                    PBar.Value = 0
                    Terminate = True
                    MsgBox("The process has been aborted.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Northwind Script Project")
                    myApp.Visible = MsoTriState.msoTrue
                    Close()
                Catch ex As Exception

                End Try

        End Select

    End Sub

    Private Sub Automation_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        ' Runs only when the form closes while Converting is True and the progress bar is below
        ' 1000; a failing Save or Close is ignored so closing always completes.
        If PBar.Value < 1000 And Converting = True Then
            Try
                myPresent.Save()
                myPresent.Close()
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' End stops the process at once, so Automation_Closed does not run and no open presentation is
    ''' saved.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        End
    End Sub
    Private Sub Button1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseEnter
        ' The tooltip text is assigned on each mouse entry; the other MouseEnter handlers below do
        ' the same for their buttons.
        ToolTip1.SetToolTip(Button1, "Quit")

    End Sub

    Private Sub btnBrowse_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.MouseEnter
        ToolTip1.SetToolTip(btnBrowse, "Browse")

    End Sub

    Private Sub btnSaveAs_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAs.MouseEnter
        ToolTip1.SetToolTip(btnSaveAs, "Save To")

    End Sub

    Private Sub btnConvert_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConvert.MouseEnter
        ToolTip1.SetToolTip(btnConvert, "Convert To Unicode")

    End Sub
End Class
