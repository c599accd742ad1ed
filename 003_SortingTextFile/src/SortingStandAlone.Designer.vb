Partial Class SortingStandAlone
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SortingStandAlone))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog
        Me.tbInputFile = New System.Windows.Forms.TextBox
        Me.tbOutputFile = New System.Windows.Forms.TextBox
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.cmbFormat = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.rbDescending = New System.Windows.Forms.RadioButton
        Me.rbAscending = New System.Windows.Forms.RadioButton
        Me.BtnQuit = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chbNormalizedOutput = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblType = New System.Windows.Forms.Label
        Me.btnSaveTo = New System.Windows.Forms.Button
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.lblOutputFile = New System.Windows.Forms.Label
        Me.lblInputFile = New System.Windows.Forms.Label
        Me.btnSort = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbInputFile
        '
        Me.tbInputFile.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbInputFile.Location = New System.Drawing.Point(31, 90)
        Me.tbInputFile.Name = "tbInputFile"
        Me.tbInputFile.Size = New System.Drawing.Size(393, 21)
        Me.tbInputFile.TabIndex = 12
        '
        'tbOutputFile
        '
        Me.tbOutputFile.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbOutputFile.Location = New System.Drawing.Point(31, 154)
        Me.tbOutputFile.Name = "tbOutputFile"
        Me.tbOutputFile.Size = New System.Drawing.Size(393, 21)
        Me.tbOutputFile.TabIndex = 13
        '
        'cmbFormat
        '
        Me.cmbFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbFormat.Location = New System.Drawing.Point(168, 212)
        Me.cmbFormat.Name = "cmbFormat"
        Me.cmbFormat.Size = New System.Drawing.Size(187, 24)
        Me.cmbFormat.TabIndex = 20
        Me.cmbFormat.Text = "Text"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.rbDescending)
        Me.GroupBox1.Controls.Add(Me.rbAscending)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(377, 201)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(147, 101)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        '
        'Label4
        '
        Me.Label4.Image = My.Resources.Resources.Sort_By
        Me.Label4.Location = New System.Drawing.Point(16, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 26)
        Me.Label4.TabIndex = 26
        '
        'rbDescending
        '
        Me.rbDescending.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbDescending.Image = My.Resources.Resources.Decending
        Me.rbDescending.Location = New System.Drawing.Point(6, 65)
        Me.rbDescending.Name = "rbDescending"
        Me.rbDescending.Size = New System.Drawing.Size(113, 27)
        Me.rbDescending.TabIndex = 21
        '
        'rbAscending
        '
        Me.rbAscending.Checked = True
        Me.rbAscending.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbAscending.Image = My.Resources.Resources.Acending
        Me.rbAscending.Location = New System.Drawing.Point(6, 29)
        Me.rbAscending.Name = "rbAscending"
        Me.rbAscending.Size = New System.Drawing.Size(121, 30)
        Me.rbAscending.TabIndex = 22
        Me.rbAscending.TabStop = True
        '
        'BtnQuit
        '
        Me.BtnQuit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnQuit.Image = My.Resources.Resources.quit
        Me.BtnQuit.Location = New System.Drawing.Point(407, 325)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(117, 46)
        Me.BtnQuit.TabIndex = 16
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 1000
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 1000
        Me.ToolTip1.ReshowDelay = 100
        '
        'chbNormalizedOutput
        '
        Me.chbNormalizedOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chbNormalizedOutput.Image = My.Resources.Resources.Normalize_Output
        Me.chbNormalizedOutput.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.chbNormalizedOutput.Location = New System.Drawing.Point(168, 266)
        Me.chbNormalizedOutput.Name = "chbNormalizedOutput"
        Me.chbNormalizedOutput.Size = New System.Drawing.Size(169, 32)
        Me.chbNormalizedOutput.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label3.Image = My.Resources.Resources.Khmer_Unicode_Sorting_Word_Automation
        Me.Label3.Location = New System.Drawing.Point(114, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(310, 45)
        Me.Label3.TabIndex = 24
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblType
        '
        Me.lblType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblType.Image = My.Resources.Resources.Type
        Me.lblType.Location = New System.Drawing.Point(31, 212)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(131, 23)
        Me.lblType.TabIndex = 19
        '
        'btnSaveTo
        '
        Me.btnSaveTo.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveTo.Image = My.Resources.Resources.Save_To
        Me.btnSaveTo.Location = New System.Drawing.Point(430, 149)
        Me.btnSaveTo.Name = "btnSaveTo"
        Me.btnSaveTo.Size = New System.Drawing.Size(94, 31)
        Me.btnSaveTo.TabIndex = 15
        '
        'btnBrowse
        '
        Me.btnBrowse.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse.Image = My.Resources.Resources.Browse
        Me.btnBrowse.Location = New System.Drawing.Point(430, 85)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(94, 31)
        Me.btnBrowse.TabIndex = 14
        '
        'lblOutputFile
        '
        Me.lblOutputFile.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutputFile.Image = My.Resources.Resources.Output_Sorted_file
        Me.lblOutputFile.Location = New System.Drawing.Point(31, 129)
        Me.lblOutputFile.Name = "lblOutputFile"
        Me.lblOutputFile.Size = New System.Drawing.Size(107, 20)
        Me.lblOutputFile.TabIndex = 4
        '
        'lblInputFile
        '
        Me.lblInputFile.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInputFile.Image = My.Resources.Resources.Input_text_to_sort
        Me.lblInputFile.Location = New System.Drawing.Point(31, 65)
        Me.lblInputFile.Name = "lblInputFile"
        Me.lblInputFile.Size = New System.Drawing.Size(62, 20)
        Me.lblInputFile.TabIndex = 3
        '
        'btnSort
        '
        Me.btnSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSort.Image = My.Resources.Resources.Sort
        Me.btnSort.Location = New System.Drawing.Point(284, 325)
        Me.btnSort.Name = "btnSort"
        Me.btnSort.Size = New System.Drawing.Size(117, 46)
        Me.btnSort.TabIndex = 2
        '
        'SortingStandAlone
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(13, 31)
        Me.ClientSize = New System.Drawing.Size(557, 383)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chbNormalizedOutput)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbFormat)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.btnSaveTo)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.tbOutputFile)
        Me.Controls.Add(Me.tbInputFile)
        Me.Controls.Add(Me.lblOutputFile)
        Me.Controls.Add(Me.lblInputFile)
        Me.Controls.Add(Me.btnSort)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "SortingStandAlone"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Northwind Language Lab (NLL) of Contoso Foundation"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblInputFile As System.Windows.Forms.Label
    Friend WithEvents lblOutputFile As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnSaveTo As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents BtnQuit As System.Windows.Forms.Button
    Friend WithEvents btnSort As System.Windows.Forms.Button
    Friend WithEvents cmbFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents tbInputFile As System.Windows.Forms.TextBox
    Friend WithEvents tbOutputFile As System.Windows.Forms.TextBox
    Friend WithEvents chbNormalizedOutput As System.Windows.Forms.CheckBox
    Friend WithEvents rbAscending As System.Windows.Forms.RadioButton
    Friend WithEvents rbDescending As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox

End Class
