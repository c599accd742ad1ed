Partial Public Class khSpellCheck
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.rtbSentence = New System.Windows.Forms.RichTextBox
        Me.tbReplaceWith = New System.Windows.Forms.TextBox
        Me.suggestedList = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.bntNextPhrase = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnIgnoreOnce = New System.Windows.Forms.Button
        Me.btnChange = New System.Windows.Forms.Button
        Me.BtnOk = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'rtbSentence
        '
        Me.rtbSentence.Font = New System.Drawing.Font("Khmer Kep", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbSentence.Location = New System.Drawing.Point(12, 96)
        Me.rtbSentence.Name = "rtbSentence"
        Me.rtbSentence.Size = New System.Drawing.Size(309, 99)
        Me.rtbSentence.TabIndex = 0
        Me.rtbSentence.Text = ""
        '
        'tbReplaceWith
        '
        Me.tbReplaceWith.Font = New System.Drawing.Font("Khmer Kep", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbReplaceWith.Location = New System.Drawing.Point(12, 222)
        Me.tbReplaceWith.Name = "tbReplaceWith"
        Me.tbReplaceWith.Size = New System.Drawing.Size(309, 34)
        Me.tbReplaceWith.TabIndex = 15
        '
        'suggestedList
        '
        Me.suggestedList.Font = New System.Drawing.Font("Khmer Kep", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.suggestedList.ItemHeight = 27
        Me.suggestedList.Location = New System.Drawing.Point(12, 289)
        Me.suggestedList.Name = "suggestedList"
        Me.suggestedList.Size = New System.Drawing.Size(309, 85)
        Me.suggestedList.TabIndex = 29
        '
        'Label1
        '
        Me.Label1.Image = Global.SpellCheckerWordAutomation.Resources.Khmer_Spell_Checker_Word_Automation
        Me.Label1.Location = New System.Drawing.Point(104, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(261, 38)
        Me.Label1.TabIndex = 32
        '
        'bntNextPhrase
        '
        Me.bntNextPhrase.Image = Global.SpellCheckerWordAutomation.Resources.Next_Phrase
        Me.bntNextPhrase.Location = New System.Drawing.Point(339, 96)
        Me.bntNextPhrase.Name = "bntNextPhrase"
        Me.bntNextPhrase.Size = New System.Drawing.Size(104, 37)
        Me.bntNextPhrase.TabIndex = 31
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Khmer Kep", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Image = Global.SpellCheckerWordAutomation.Resources.Suggested_Word
        Me.Label2.Location = New System.Drawing.Point(11, 262)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 24)
        Me.Label2.TabIndex = 27
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Khmer Kep", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Image = Global.SpellCheckerWordAutomation.Resources.Error_Word
        Me.Label6.Location = New System.Drawing.Point(8, 71)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 22)
        Me.Label6.TabIndex = 17
        '
        'btnIgnoreOnce
        '
        Me.btnIgnoreOnce.Image = Global.SpellCheckerWordAutomation.Resources.Ignore_Once
        Me.btnIgnoreOnce.Location = New System.Drawing.Point(339, 182)
        Me.btnIgnoreOnce.Name = "btnIgnoreOnce"
        Me.btnIgnoreOnce.Size = New System.Drawing.Size(104, 37)
        Me.btnIgnoreOnce.TabIndex = 4
        '
        'btnChange
        '
        Me.btnChange.Image = Global.SpellCheckerWordAutomation.Resources.Change
        Me.btnChange.Location = New System.Drawing.Point(339, 139)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(104, 37)
        Me.btnChange.TabIndex = 2
        '
        'BtnOk
        '
        Me.BtnOk.Image = Global.SpellCheckerWordAutomation.Resources.quite
        Me.BtnOk.Location = New System.Drawing.Point(339, 337)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(104, 37)
        Me.BtnOk.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Khmer Kep", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Image = Global.SpellCheckerWordAutomation.Resources.Replace_With
        Me.Label5.Location = New System.Drawing.Point(12, 198)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 24)
        Me.Label5.TabIndex = 16
        '
        'khSpellCheck
        '
        Me.AccessibleName = ""
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(460, 394)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bntNextPhrase)
        Me.Controls.Add(Me.suggestedList)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbReplaceWith)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnIgnoreOnce)
        Me.Controls.Add(Me.rtbSentence)
        Me.Controls.Add(Me.btnChange)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.Label5)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "khSpellCheck"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Example Language Group - Khmer Spell Checker"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rtbSentence As System.Windows.Forms.RichTextBox
    Friend WithEvents tbReplaceWith As System.Windows.Forms.TextBox
    Friend WithEvents btnIgnoreOnce As System.Windows.Forms.Button
    Friend WithEvents btnChange As System.Windows.Forms.Button
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents suggestedList As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents bntNextPhrase As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
