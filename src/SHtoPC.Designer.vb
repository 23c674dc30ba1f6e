<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SHtoPC
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.PCBrowseButton = New System.Windows.Forms.Button()
        Me.PCDirectoryTextBox = New System.Windows.Forms.TextBox()
        Me.SaveToFileCheckBox = New System.Windows.Forms.CheckBox()
        Me.DeleteAfterMoveCheckBox = New System.Windows.Forms.CheckBox()
        Me.DisplayTracesCheckBox = New System.Windows.Forms.CheckBox()
        Me.SaveToFileGroup = New System.Windows.Forms.GroupBox()
        Me.DirLabel = New System.Windows.Forms.Label()
        Me.GroupByDirectoryGroupBox = New System.Windows.Forms.GroupBox()
        Me.SubDirRadio3 = New System.Windows.Forms.RadioButton()
        Me.SubDirRadio2 = New System.Windows.Forms.RadioButton()
        Me.SubDirRadio1 = New System.Windows.Forms.RadioButton()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.MemoryLabel = New System.Windows.Forms.Label()
        Me.ExternalLabel = New System.Windows.Forms.Label()
        Me.FreeSpaceLabel = New System.Windows.Forms.Label()
        Me.SHMemoryBox = New System.Windows.Forms.ListBox()
        Me.SHExternalBox = New System.Windows.Forms.ListBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SaveToFileGroup.SuspendLayout()
        Me.GroupByDirectoryGroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(305, 440)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(165, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(7, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(90, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.SelectedPath = My.Forms.MainForm.MyDocumentsDir + My.Forms.MainForm.MyPCToolDir + "\My Traces"
        '
        'PCBrowseButton
        '
        Me.PCBrowseButton.Location = New System.Drawing.Point(341, 20)
        Me.PCBrowseButton.Name = "PCBrowseButton"
        Me.PCBrowseButton.Size = New System.Drawing.Size(101, 20)
        Me.PCBrowseButton.TabIndex = 1
        Me.PCBrowseButton.Text = "Browse"
        Me.PCBrowseButton.UseVisualStyleBackColor = True
        '
        'PCDirectoryTextBox
        '
        Me.PCDirectoryTextBox.Location = New System.Drawing.Point(61, 20)
        Me.PCDirectoryTextBox.Name = "PCDirectoryTextBox"
        Me.PCDirectoryTextBox.Size = New System.Drawing.Size(269, 20)
        Me.PCDirectoryTextBox.TabIndex = 3
        '
        'SaveToFileCheckBox
        '
        Me.SaveToFileCheckBox.AutoSize = True
        Me.SaveToFileCheckBox.Checked = True
        Me.SaveToFileCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SaveToFileCheckBox.Location = New System.Drawing.Point(23, 285)
        Me.SaveToFileCheckBox.Name = "SaveToFileCheckBox"
        Me.SaveToFileCheckBox.Size = New System.Drawing.Size(111, 17)
        Me.SaveToFileCheckBox.TabIndex = 4
        Me.SaveToFileCheckBox.Text = "Save traces to file"
        Me.SaveToFileCheckBox.UseVisualStyleBackColor = True
        '
        'DeleteAfterMoveCheckBox
        '
        Me.DeleteAfterMoveCheckBox.AutoSize = True
        Me.DeleteAfterMoveCheckBox.Location = New System.Drawing.Point(11, 100)
        Me.DeleteAfterMoveCheckBox.Name = "DeleteAfterMoveCheckBox"
        Me.DeleteAfterMoveCheckBox.Size = New System.Drawing.Size(236, 17)
        Me.DeleteAfterMoveCheckBox.TabIndex = 5
        Me.DeleteAfterMoveCheckBox.Text = "Delete traces from Signal Hawk after moving"
        Me.DeleteAfterMoveCheckBox.UseVisualStyleBackColor = True
        '
        'DisplayTracesCheckBox
        '
        Me.DisplayTracesCheckBox.AutoSize = True
        Me.DisplayTracesCheckBox.Checked = True
        Me.DisplayTracesCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DisplayTracesCheckBox.Location = New System.Drawing.Point(23, 257)
        Me.DisplayTracesCheckBox.Name = "DisplayTracesCheckBox"
        Me.DisplayTracesCheckBox.Size = New System.Drawing.Size(141, 17)
        Me.DisplayTracesCheckBox.TabIndex = 6
        Me.DisplayTracesCheckBox.Text = "Display traces in PCTool"
        Me.DisplayTracesCheckBox.UseVisualStyleBackColor = True
        '
        'SaveToFileGroup
        '
        Me.SaveToFileGroup.Controls.Add(Me.DirLabel)
        Me.SaveToFileGroup.Controls.Add(Me.GroupByDirectoryGroupBox)
        Me.SaveToFileGroup.Controls.Add(Me.DeleteAfterMoveCheckBox)
        Me.SaveToFileGroup.Controls.Add(Me.PCDirectoryTextBox)
        Me.SaveToFileGroup.Controls.Add(Me.PCBrowseButton)
        Me.SaveToFileGroup.Location = New System.Drawing.Point(12, 311)
        Me.SaveToFileGroup.Name = "SaveToFileGroup"
        Me.SaveToFileGroup.Size = New System.Drawing.Size(458, 123)
        Me.SaveToFileGroup.TabIndex = 7
        Me.SaveToFileGroup.TabStop = False
        Me.SaveToFileGroup.Text = "File Controls"
        '
        'DirLabel
        '
        Me.DirLabel.AutoSize = True
        Me.DirLabel.Location = New System.Drawing.Point(8, 24)
        Me.DirLabel.Name = "DirLabel"
        Me.DirLabel.Size = New System.Drawing.Size(52, 13)
        Me.DirLabel.TabIndex = 9
        Me.DirLabel.Text = "Directory:"
        '
        'GroupByDirectoryGroupBox
        '
        Me.GroupByDirectoryGroupBox.Controls.Add(Me.SubDirRadio3)
        Me.GroupByDirectoryGroupBox.Controls.Add(Me.SubDirRadio2)
        Me.GroupByDirectoryGroupBox.Controls.Add(Me.SubDirRadio1)
        Me.GroupByDirectoryGroupBox.Location = New System.Drawing.Point(11, 47)
        Me.GroupByDirectoryGroupBox.Name = "GroupByDirectoryGroupBox"
        Me.GroupByDirectoryGroupBox.Size = New System.Drawing.Size(431, 46)
        Me.GroupByDirectoryGroupBox.TabIndex = 8
        Me.GroupByDirectoryGroupBox.TabStop = False
        Me.GroupByDirectoryGroupBox.Text = "Subdirectory Style"
        '
        'SubDirRadio3
        '
        Me.SubDirRadio3.AutoSize = True
        Me.SubDirRadio3.Location = New System.Drawing.Point(272, 19)
        Me.SubDirRadio3.Name = "SubDirRadio3"
        Me.SubDirRadio3.Size = New System.Drawing.Size(151, 17)
        Me.SubDirRadio3.TabIndex = 9
        Me.SubDirRadio3.Text = "Subfolders by Trace Name"
        Me.SubDirRadio3.UseVisualStyleBackColor = True
        Me.SubDirRadio3.Visible = False
        '
        'SubDirRadio2
        '
        Me.SubDirRadio2.AutoSize = True
        Me.SubDirRadio2.Location = New System.Drawing.Point(109, 19)
        Me.SubDirRadio2.Name = "SubDirRadio2"
        Me.SubDirRadio2.Size = New System.Drawing.Size(113, 17)
        Me.SubDirRadio2.TabIndex = 8
        Me.SubDirRadio2.Text = "Subfolders by date"
        Me.SubDirRadio2.UseVisualStyleBackColor = True
        '
        'SubDirRadio1
        '
        Me.SubDirRadio1.AutoSize = True
        Me.SubDirRadio1.Checked = True
        Me.SubDirRadio1.Location = New System.Drawing.Point(6, 19)
        Me.SubDirRadio1.Name = "SubDirRadio1"
        Me.SubDirRadio1.Size = New System.Drawing.Size(51, 17)
        Me.SubDirRadio1.TabIndex = 7
        Me.SubDirRadio1.TabStop = True
        Me.SubDirRadio1.Text = "None"
        Me.SubDirRadio1.UseVisualStyleBackColor = True
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Location = New System.Drawing.Point(6, 8)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(94, 13)
        Me.StatusLabel.TabIndex = 8
        Me.StatusLabel.Text = "0 Traces Selected"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.StatusLabel)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 440)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(276, 29)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'MemoryLabel
        '
        Me.MemoryLabel.AutoSize = True
        Me.MemoryLabel.Location = New System.Drawing.Point(15, 13)
        Me.MemoryLabel.Name = "MemoryLabel"
        Me.MemoryLabel.Size = New System.Drawing.Size(141, 13)
        Me.MemoryLabel.TabIndex = 11
        Me.MemoryLabel.Text = "Files in Signal Hawk memory"
        '
        'ExternalLabel
        '
        Me.ExternalLabel.AutoSize = True
        Me.ExternalLabel.Location = New System.Drawing.Point(255, 13)
        Me.ExternalLabel.Name = "ExternalLabel"
        Me.ExternalLabel.Size = New System.Drawing.Size(109, 13)
        Me.ExternalLabel.TabIndex = 12
        Me.ExternalLabel.Text = "Files on external drive"
        '
        'FreeSpaceLabel
        '
        Me.FreeSpaceLabel.AutoSize = True
        Me.FreeSpaceLabel.Location = New System.Drawing.Point(15, 31)
        Me.FreeSpaceLabel.Name = "FreeSpaceLabel"
        Me.FreeSpaceLabel.Size = New System.Drawing.Size(111, 13)
        Me.FreeSpaceLabel.TabIndex = 13
        Me.FreeSpaceLabel.Text = "Free Memory: XXX kB"
        Me.FreeSpaceLabel.Visible = False
        '
        'SHMemoryBox
        '
        Me.SHMemoryBox.FormattingEnabled = True
        Me.SHMemoryBox.Location = New System.Drawing.Point(15, 49)
        Me.SHMemoryBox.Name = "SHMemoryBox"
        Me.SHMemoryBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.SHMemoryBox.Size = New System.Drawing.Size(225, 199)
        Me.SHMemoryBox.Sorted = True
        Me.SHMemoryBox.TabIndex = 14
        '
        'SHExternalBox
        '
        Me.SHExternalBox.FormattingEnabled = True
        Me.SHExternalBox.Location = New System.Drawing.Point(255, 49)
        Me.SHExternalBox.Name = "SHExternalBox"
        Me.SHExternalBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.SHExternalBox.Size = New System.Drawing.Size(225, 199)
        Me.SHExternalBox.Sorted = True
        Me.SHExternalBox.TabIndex = 15
        '
        'SHtoPC
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(494, 475)
        Me.Controls.Add(Me.SHExternalBox)
        Me.Controls.Add(Me.SHMemoryBox)
        Me.Controls.Add(Me.FreeSpaceLabel)
        Me.Controls.Add(Me.ExternalLabel)
        Me.Controls.Add(Me.MemoryLabel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.SaveToFileGroup)
        Me.Controls.Add(Me.SaveToFileCheckBox)
        Me.Controls.Add(Me.DisplayTracesCheckBox)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SHtoPC"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Get Traces From Signal Hawk"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.SaveToFileGroup.ResumeLayout(False)
        Me.SaveToFileGroup.PerformLayout()
        Me.GroupByDirectoryGroupBox.ResumeLayout(False)
        Me.GroupByDirectoryGroupBox.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents PCBrowseButton As System.Windows.Forms.Button
    Friend WithEvents PCDirectoryTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SaveToFileCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DeleteAfterMoveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DisplayTracesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SaveToFileGroup As System.Windows.Forms.GroupBox
    Friend WithEvents GroupByDirectoryGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SubDirRadio3 As System.Windows.Forms.RadioButton
    Friend WithEvents SubDirRadio2 As System.Windows.Forms.RadioButton
    Friend WithEvents SubDirRadio1 As System.Windows.Forms.RadioButton
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents DirLabel As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents MemoryLabel As System.Windows.Forms.Label
    Friend WithEvents ExternalLabel As System.Windows.Forms.Label
    Friend WithEvents FreeSpaceLabel As System.Windows.Forms.Label
    Friend WithEvents SHMemoryBox As System.Windows.Forms.ListBox
    Friend WithEvents SHExternalBox As System.Windows.Forms.ListBox

End Class
