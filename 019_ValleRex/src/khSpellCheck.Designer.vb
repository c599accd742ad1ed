Partial Class khSpellCheck
    Inherits System.Windows.Forms.Form

    'Windows Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblOriginal As System.Windows.Forms.Label
    Friend WithEvents LblReplaceWith As System.Windows.Forms.Label
    Friend WithEvents rtbSentence As System.Windows.Forms.RichTextBox
    Friend WithEvents tbReplaceWith As System.Windows.Forms.TextBox
    Friend WithEvents btnIgnoreOnce As System.Windows.Forms.Button
    Friend WithEvents btnIgnoreAll As System.Windows.Forms.Button
    Friend WithEvents btnChange As System.Windows.Forms.Button
    Friend WithEvents BtnAutoCorrect As System.Windows.Forms.Button
    Friend WithEvents btnDetectError As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents BtnChangeAll As System.Windows.Forms.Button
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSuggest As System.Windows.Forms.Label
    Friend WithEvents suggestedList As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(khSpellCheck))
        Me.rtbSentence = New System.Windows.Forms.RichTextBox
        Me.tbReplaceWith = New System.Windows.Forms.TextBox
        Me.lbl = New System.Windows.Forms.Label
        Me.suggestedList = New System.Windows.Forms.ListBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblSuggest = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblOriginal = New System.Windows.Forms.Label
        Me.btnIgnoreOnce = New System.Windows.Forms.Button
        Me.btnIgnoreAll = New System.Windows.Forms.Button
        Me.btnChange = New System.Windows.Forms.Button
        Me.BtnAutoCorrect = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.BtnOk = New System.Windows.Forms.Button
        Me.btnDetectError = New System.Windows.Forms.Button
        Me.LblReplaceWith = New System.Windows.Forms.Label
        Me.BtnChangeAll = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'rtbSentence
        '
        Me.rtbSentence.Font = New System.Drawing.Font("Khmer Nettra", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbSentence.Location = New System.Drawing.Point(16, 105)
        Me.rtbSentence.Name = "rtbSentence"
        Me.rtbSentence.Size = New System.Drawing.Size(288, 160)
        Me.rtbSentence.TabIndex = 0
        Me.rtbSentence.Text = ""
        '
        'tbReplaceWith
        '
        Me.tbReplaceWith.Font = New System.Drawing.Font("Khmer Nettra", 9.75!)
        Me.tbReplaceWith.Location = New System.Drawing.Point(16, 289)
        Me.tbReplaceWith.Name = "tbReplaceWith"
        Me.tbReplaceWith.Size = New System.Drawing.Size(288, 34)
        Me.tbReplaceWith.TabIndex = 15
        '
        'lbl
        '
        Me.lbl.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lbl.Location = New System.Drawing.Point(90, 465)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(96, 20)
        Me.lbl.TabIndex = 20
        '
        'suggestedList
        '
        Me.suggestedList.Font = New System.Drawing.Font("Khmer Nettra", 9.75!)
        Me.suggestedList.ItemHeight = 27
        Me.suggestedList.Location = New System.Drawing.Point(16, 353)
        Me.suggestedList.Name = "suggestedList"
        Me.suggestedList.Size = New System.Drawing.Size(288, 85)
        Me.suggestedList.TabIndex = 25
        '
        'Label2
        '
        Me.Label2.Image = My.Resources.Number_of_word
        Me.Label2.Location = New System.Drawing.Point(12, 465)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 22)
        Me.Label2.TabIndex = 26
        '
        'lblSuggest
        '
        Me.lblSuggest.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSuggest.Image = CType(resources.GetObject("lblSuggest.Image"), System.Drawing.Image)
        Me.lblSuggest.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSuggest.Location = New System.Drawing.Point(15, 326)
        Me.lblSuggest.Name = "lblSuggest"
        Me.lblSuggest.Size = New System.Drawing.Size(58, 24)
        Me.lblSuggest.TabIndex = 24
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label1.Image = My.Resources.Khmer_Spell_Checker_Word_Automation
        Me.Label1.Location = New System.Drawing.Point(99, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(237, 30)
        Me.Label1.TabIndex = 21
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOriginal
        '
        Me.lblOriginal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOriginal.Image = My.Resources.Text_to_check_spelling
        Me.lblOriginal.Location = New System.Drawing.Point(7, 76)
        Me.lblOriginal.Name = "lblOriginal"
        Me.lblOriginal.Size = New System.Drawing.Size(187, 26)
        Me.lblOriginal.TabIndex = 17
        '
        'btnIgnoreOnce
        '
        Me.btnIgnoreOnce.Image = My.Resources.Ignore_Once
        Me.btnIgnoreOnce.Location = New System.Drawing.Point(320, 214)
        Me.btnIgnoreOnce.Name = "btnIgnoreOnce"
        Me.btnIgnoreOnce.Size = New System.Drawing.Size(112, 32)
        Me.btnIgnoreOnce.TabIndex = 4
        '
        'btnIgnoreAll
        '
        Me.btnIgnoreAll.Image = My.Resources.Ignore_All
        Me.btnIgnoreAll.Location = New System.Drawing.Point(320, 253)
        Me.btnIgnoreAll.Name = "btnIgnoreAll"
        Me.btnIgnoreAll.Size = New System.Drawing.Size(112, 32)
        Me.btnIgnoreAll.TabIndex = 5
        '
        'btnChange
        '
        Me.btnChange.Image = My.Resources.Change
        Me.btnChange.Location = New System.Drawing.Point(320, 141)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(112, 32)
        Me.btnChange.TabIndex = 2
        '
        'BtnAutoCorrect
        '
        Me.BtnAutoCorrect.Image = My.Resources.Auto_Correct
        Me.BtnAutoCorrect.Location = New System.Drawing.Point(320, 291)
        Me.BtnAutoCorrect.Name = "BtnAutoCorrect"
        Me.BtnAutoCorrect.Size = New System.Drawing.Size(112, 32)
        Me.BtnAutoCorrect.TabIndex = 6
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.btnCancel.Image = My.Resources.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(320, 456)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(112, 32)
        Me.btnCancel.TabIndex = 8
        '
        'BtnOk
        '
        Me.BtnOk.Image = My.Resources.OK
        Me.BtnOk.Location = New System.Drawing.Point(192, 456)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(112, 32)
        Me.BtnOk.TabIndex = 7
        '
        'btnDetectError
        '
        Me.btnDetectError.AccessibleName = ""
        Me.btnDetectError.Image = My.Resources.Detect_Error
        Me.btnDetectError.Location = New System.Drawing.Point(320, 103)
        Me.btnDetectError.Name = "btnDetectError"
        Me.btnDetectError.Size = New System.Drawing.Size(112, 32)
        Me.btnDetectError.TabIndex = 1
        '
        'LblReplaceWith
        '
        Me.LblReplaceWith.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblReplaceWith.Image = My.Resources.Replace_With
        Me.LblReplaceWith.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblReplaceWith.Location = New System.Drawing.Point(11, 265)
        Me.LblReplaceWith.Name = "LblReplaceWith"
        Me.LblReplaceWith.Size = New System.Drawing.Size(77, 24)
        Me.LblReplaceWith.TabIndex = 16
        '
        'BtnChangeAll
        '
        Me.BtnChangeAll.Image = My.Resources.Change_All
        Me.BtnChangeAll.Location = New System.Drawing.Point(320, 176)
        Me.BtnChangeAll.Name = "BtnChangeAll"
        Me.BtnChangeAll.Size = New System.Drawing.Size(112, 32)
        Me.BtnChangeAll.TabIndex = 3
        '
        'khSpellCheck
        '
        Me.AccessibleName = ""
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(446, 496)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.suggestedList)
        Me.Controls.Add(Me.lblSuggest)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbl)
        Me.Controls.Add(Me.tbReplaceWith)
        Me.Controls.Add(Me.lblOriginal)
        Me.Controls.Add(Me.btnIgnoreOnce)
        Me.Controls.Add(Me.rtbSentence)
        Me.Controls.Add(Me.btnIgnoreAll)
        Me.Controls.Add(Me.btnChange)
        Me.Controls.Add(Me.BtnAutoCorrect)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.btnDetectError)
        Me.Controls.Add(Me.LblReplaceWith)
        Me.Controls.Add(Me.BtnChangeAll)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "khSpellCheck"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Example Language Lab"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
