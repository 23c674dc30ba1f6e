<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportDialog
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.FormatGroup = New System.Windows.Forms.GroupBox
        Me.Format_PNG = New System.Windows.Forms.RadioButton
        Me.Format_JPG = New System.Windows.Forms.RadioButton
        Me.Format_BMP = New System.Windows.Forms.RadioButton
        Me.Format_WMF = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PCBrowseButton = New System.Windows.Forms.Button
        Me.PCDirBox = New System.Windows.Forms.TextBox
        Me.To_Clip = New System.Windows.Forms.RadioButton
        Me.To_File = New System.Windows.Forms.RadioButton
        Me.SaveAsGraphicDialog = New System.Windows.Forms.SaveFileDialog
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FormatGroup.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(266, 177)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Export"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'FormatGroup
        '
        Me.FormatGroup.Controls.Add(Me.Format_PNG)
        Me.FormatGroup.Controls.Add(Me.Format_JPG)
        Me.FormatGroup.Controls.Add(Me.Format_BMP)
        Me.FormatGroup.Controls.Add(Me.Format_WMF)
        Me.FormatGroup.Location = New System.Drawing.Point(12, 12)
        Me.FormatGroup.Name = "FormatGroup"
        Me.FormatGroup.Size = New System.Drawing.Size(400, 60)
        Me.FormatGroup.TabIndex = 1
        Me.FormatGroup.TabStop = False
        Me.FormatGroup.Text = "Export Format"
        '
        'Format_PNG
        '
        Me.Format_PNG.AutoSize = True
        Me.Format_PNG.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Format_PNG.Location = New System.Drawing.Point(332, 24)
        Me.Format_PNG.Name = "Format_PNG"
        Me.Format_PNG.Size = New System.Drawing.Size(50, 21)
        Me.Format_PNG.TabIndex = 3
        Me.Format_PNG.Text = "png"
        Me.Format_PNG.UseVisualStyleBackColor = True
        '
        'Format_JPG
        '
        Me.Format_JPG.AutoSize = True
        Me.Format_JPG.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Format_JPG.Location = New System.Drawing.Point(231, 24)
        Me.Format_JPG.Name = "Format_JPG"
        Me.Format_JPG.Size = New System.Drawing.Size(45, 21)
        Me.Format_JPG.TabIndex = 2
        Me.Format_JPG.Text = "jpg"
        Me.Format_JPG.UseVisualStyleBackColor = True
        '
        'Format_BMP
        '
        Me.Format_BMP.AutoSize = True
        Me.Format_BMP.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Format_BMP.Location = New System.Drawing.Point(123, 24)
        Me.Format_BMP.Name = "Format_BMP"
        Me.Format_BMP.Size = New System.Drawing.Size(53, 21)
        Me.Format_BMP.TabIndex = 1
        Me.Format_BMP.Text = "bmp"
        Me.Format_BMP.UseVisualStyleBackColor = True
        '
        'Format_WMF
        '
        Me.Format_WMF.AutoSize = True
        Me.Format_WMF.Checked = True
        Me.Format_WMF.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Format_WMF.Location = New System.Drawing.Point(18, 24)
        Me.Format_WMF.Name = "Format_WMF"
        Me.Format_WMF.Size = New System.Drawing.Size(50, 21)
        Me.Format_WMF.TabIndex = 0
        Me.Format_WMF.TabStop = True
        Me.Format_WMF.Text = "wmf"
        Me.Format_WMF.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PCBrowseButton)
        Me.GroupBox1.Controls.Add(Me.PCDirBox)
        Me.GroupBox1.Controls.Add(Me.To_Clip)
        Me.GroupBox1.Controls.Add(Me.To_File)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 81)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 90)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Export to..."
        '
        'PCBrowseButton
        '
        Me.PCBrowseButton.Enabled = False
        Me.PCBrowseButton.Location = New System.Drawing.Point(327, 50)
        Me.PCBrowseButton.Name = "PCBrowseButton"
        Me.PCBrowseButton.Size = New System.Drawing.Size(67, 23)
        Me.PCBrowseButton.TabIndex = 3
        Me.PCBrowseButton.Text = "Browse"
        Me.PCBrowseButton.UseVisualStyleBackColor = True
        '
        'PCDirBox
        '
        Me.PCDirBox.Enabled = False
        Me.PCDirBox.Location = New System.Drawing.Point(68, 51)
        Me.PCDirBox.MaxLength = 512
        Me.PCDirBox.Name = "PCDirBox"
        Me.PCDirBox.Size = New System.Drawing.Size(249, 20)
        Me.PCDirBox.TabIndex = 2
        '
        'To_Clip
        '
        Me.To_Clip.AutoSize = True
        Me.To_Clip.Checked = True
        Me.To_Clip.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.To_Clip.Location = New System.Drawing.Point(18, 24)
        Me.To_Clip.Name = "To_Clip"
        Me.To_Clip.Size = New System.Drawing.Size(86, 21)
        Me.To_Clip.TabIndex = 0
        Me.To_Clip.TabStop = True
        Me.To_Clip.Text = "Clipboard"
        Me.To_Clip.UseVisualStyleBackColor = True
        '
        'To_File
        '
        Me.To_File.AutoSize = True
        Me.To_File.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.To_File.Location = New System.Drawing.Point(18, 51)
        Me.To_File.Name = "To_File"
        Me.To_File.Size = New System.Drawing.Size(52, 21)
        Me.To_File.TabIndex = 1
        Me.To_File.Text = "File:"
        Me.To_File.UseVisualStyleBackColor = True
        '
        'SaveAsGraphicDialog
        '
        Me.SaveAsGraphicDialog.Filter = "Graphics files (*.wmf, *.bmp, *.jpg, *.png)|*.wmf;*.bmp;*.jpg;*.png|All files (*.*)" & _
            "|*.*"
        '
        'ExportDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 222)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.FormatGroup)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExportDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export Graph..."
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.FormatGroup.ResumeLayout(False)
        Me.FormatGroup.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents FormatGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Format_PNG As System.Windows.Forms.RadioButton
    Friend WithEvents Format_JPG As System.Windows.Forms.RadioButton
    Friend WithEvents Format_BMP As System.Windows.Forms.RadioButton
    Friend WithEvents Format_WMF As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents To_File As System.Windows.Forms.RadioButton
    Friend WithEvents To_Clip As System.Windows.Forms.RadioButton
    Friend WithEvents SaveAsGraphicDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PCBrowseButton As System.Windows.Forms.Button
    Friend WithEvents PCDirBox As System.Windows.Forms.TextBox

End Class
