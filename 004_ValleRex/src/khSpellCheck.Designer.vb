Partial Class khSpellCheck
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents lblErrorWord As System.Windows.Forms.Label
    Friend WithEvents LblReplaceWith As System.Windows.Forms.Label
    Friend WithEvents rtbSentence As System.Windows.Forms.RichTextBox
    Friend WithEvents tbReplaceWith As System.Windows.Forms.TextBox
    Friend WithEvents btnIgnoreOnce As System.Windows.Forms.Button
    Friend WithEvents btnChange As System.Windows.Forms.Button
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents lblSuggested As System.Windows.Forms.Label
    Friend WithEvents suggestedList As System.Windows.Forms.ListBox
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(khSpellCheck))
        Me.rtbSentence = New System.Windows.Forms.RichTextBox
        Me.tbReplaceWith = New System.Windows.Forms.TextBox
        Me.suggestedList = New System.Windows.Forms.ListBox
        Me.lbl = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblSuggested = New System.Windows.Forms.Label
        Me.lblErrorWord = New System.Windows.Forms.Label
        Me.btnIgnoreOnce = New System.Windows.Forms.Button
        Me.btnChange = New System.Windows.Forms.Button
        Me.BtnOk = New System.Windows.Forms.Button
        Me.LblReplaceWith = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'rtbSentence
        '
        Me.rtbSentence.Font = New System.Drawing.Font("Khmer Kep", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbSentence.Location = New System.Drawing.Point(16, 84)
        Me.rtbSentence.Name = "rtbSentence"
        Me.rtbSentence.Size = New System.Drawing.Size(313, 34)
        Me.rtbSentence.TabIndex = 0
        Me.rtbSentence.Text = ""
        '
        'tbReplaceWith
        '
        Me.tbReplaceWith.Font = New System.Drawing.Font("Khmer Kep", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbReplaceWith.Location = New System.Drawing.Point(16, 152)
        Me.tbReplaceWith.Name = "tbReplaceWith"
        Me.tbReplaceWith.Size = New System.Drawing.Size(313, 34)
        Me.tbReplaceWith.TabIndex = 15
        '
        'suggestedList
        '
        Me.suggestedList.Font = New System.Drawing.Font("Khmer Kep", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.suggestedList.ItemHeight = 27
        Me.suggestedList.Location = New System.Drawing.Point(12, 228)
        Me.suggestedList.Name = "suggestedList"
        Me.suggestedList.Size = New System.Drawing.Size(317, 85)
        Me.suggestedList.TabIndex = 26
        '
        'lbl
        '
        Me.lbl.AutoSize = True
        Me.lbl.Font = New System.Drawing.Font("Khmer Kep", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lbl.Location = New System.Drawing.Point(81, 342)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(0, 27)
        Me.lbl.TabIndex = 20
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 1000
        '
        'Label3
        '
        Me.Label3.Image = My.Resources.Resources.Number_of_word
        Me.Label3.Location = New System.Drawing.Point(13, 342)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 34)
        Me.Label3.TabIndex = 28
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Image = My.Resources.Resources.Khmer_Spell_Checker_Word_Automation
        Me.Label1.Location = New System.Drawing.Point(94, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(235, 41)
        Me.Label1.TabIndex = 27
        '
        'lblSuggested
        '
        Me.lblSuggested.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSuggested.Image = My.Resources.Resources.Suggested_Word
        Me.lblSuggested.Location = New System.Drawing.Point(12, 200)
        Me.lblSuggested.Name = "lblSuggested"
        Me.lblSuggested.Size = New System.Drawing.Size(59, 25)
        Me.lblSuggested.TabIndex = 24
        '
        'lblErrorWord
        '
        Me.lblErrorWord.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErrorWord.Image = CType(resources.GetObject("lblErrorWord.Image"), System.Drawing.Image)
        Me.lblErrorWord.Location = New System.Drawing.Point(12, 50)
        Me.lblErrorWord.Name = "lblErrorWord"
        Me.lblErrorWord.Size = New System.Drawing.Size(59, 31)
        Me.lblErrorWord.TabIndex = 17
        '
        'btnIgnoreOnce
        '
        Me.btnIgnoreOnce.Image = My.Resources.Resources.Ignore_Once
        Me.btnIgnoreOnce.Location = New System.Drawing.Point(335, 192)
        Me.btnIgnoreOnce.Name = "btnIgnoreOnce"
        Me.btnIgnoreOnce.Size = New System.Drawing.Size(112, 36)
        Me.btnIgnoreOnce.TabIndex = 4
        '
        'btnChange
        '
        Me.btnChange.Image = My.Resources.Resources.Change
        Me.btnChange.Location = New System.Drawing.Point(335, 150)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(112, 36)
        Me.btnChange.TabIndex = 2
        '
        'BtnOk
        '
        Me.BtnOk.Image = My.Resources.Resources.OK
        Me.BtnOk.Location = New System.Drawing.Point(335, 277)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(112, 36)
        Me.BtnOk.TabIndex = 7
        '
        'LblReplaceWith
        '
        Me.LblReplaceWith.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblReplaceWith.Image = My.Resources.Resources.Replace_With
        Me.LblReplaceWith.Location = New System.Drawing.Point(12, 125)
        Me.LblReplaceWith.Name = "LblReplaceWith"
        Me.LblReplaceWith.Size = New System.Drawing.Size(75, 24)
        Me.LblReplaceWith.TabIndex = 16
        '
        'khSpellCheck
        '
        Me.AccessibleName = ""
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(459, 385)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.suggestedList)
        Me.Controls.Add(Me.lblSuggested)
        Me.Controls.Add(Me.lbl)
        Me.Controls.Add(Me.tbReplaceWith)
        Me.Controls.Add(Me.lblErrorWord)
        Me.Controls.Add(Me.btnIgnoreOnce)
        Me.Controls.Add(Me.rtbSentence)
        Me.Controls.Add(Me.btnChange)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.LblReplaceWith)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "khSpellCheck"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TALRITEC of TELRIVIK - Khmer Spell Checker"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
