<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DTFWizardWind
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.CableGroup = New System.Windows.Forms.GroupBox
        Me.VPLabel2 = New System.Windows.Forms.Label
        Me.LossLabel = New System.Windows.Forms.Label
        Me.VpLabel = New System.Windows.Forms.Label
        Me.LossBox = New System.Windows.Forms.TextBox
        Me.VpBox = New System.Windows.Forms.TextBox
        Me.CableNameBox = New System.Windows.Forms.ComboBox
        Me.WindowGroup = New System.Windows.Forms.GroupBox
        Me.WindowHigh = New System.Windows.Forms.RadioButton
        Me.WindowMed = New System.Windows.Forms.RadioButton
        Me.WindowLow = New System.Windows.Forms.RadioButton
        Me.WindowNone = New System.Windows.Forms.RadioButton
        Me.DistanceGroup = New System.Windows.Forms.GroupBox
        Me.ResValue = New System.Windows.Forms.Label
        Me.ResLabel = New System.Windows.Forms.Label
        Me.MaxValue = New System.Windows.Forms.Label
        Me.StopBox = New System.Windows.Forms.TextBox
        Me.StartBox = New System.Windows.Forms.TextBox
        Me.StopLabel = New System.Windows.Forms.Label
        Me.StartLabel = New System.Windows.Forms.Label
        Me.MaxLabel = New System.Windows.Forms.Label
        Me.ApplyAllCheck = New System.Windows.Forms.CheckBox
        Me.Next_Button = New System.Windows.Forms.Button
        Me.Prev_Button = New System.Windows.Forms.Button
        Me.UnitGroup = New System.Windows.Forms.GroupBox
        Me.PickFeet = New System.Windows.Forms.RadioButton
        Me.PickMeters = New System.Windows.Forms.RadioButton
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.CableGroup.SuspendLayout()
        Me.WindowGroup.SuspendLayout()
        Me.DistanceGroup.SuspendLayout()
        Me.UnitGroup.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OK_Button.Location = New System.Drawing.Point(267, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Cancel_Button.Location = New System.Drawing.Point(9, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'CableGroup
        '
        Me.CableGroup.Controls.Add(Me.VPLabel2)
        Me.CableGroup.Controls.Add(Me.LossLabel)
        Me.CableGroup.Controls.Add(Me.VpLabel)
        Me.CableGroup.Controls.Add(Me.LossBox)
        Me.CableGroup.Controls.Add(Me.VpBox)
        Me.CableGroup.Controls.Add(Me.CableNameBox)
        Me.CableGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CableGroup.Location = New System.Drawing.Point(20, 20)
        Me.CableGroup.Name = "CableGroup"
        Me.CableGroup.Size = New System.Drawing.Size(215, 133)
        Me.CableGroup.TabIndex = 2
        Me.CableGroup.TabStop = False
        Me.CableGroup.Text = "Cable Parameters"
        '
        'VPLabel2
        '
        Me.VPLabel2.AutoSize = True
        Me.VPLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.VPLabel2.Location = New System.Drawing.Point(30, 72)
        Me.VPLabel2.Name = "VPLabel2"
        Me.VPLabel2.Size = New System.Drawing.Size(102, 13)
        Me.VPLabel2.TabIndex = 5
        Me.VPLabel2.Text = "Propagation (Vp)"
        '
        'LossLabel
        '
        Me.LossLabel.AutoSize = True
        Me.LossLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LossLabel.Location = New System.Drawing.Point(58, 101)
        Me.LossLabel.Name = "LossLabel"
        Me.LossLabel.Size = New System.Drawing.Size(74, 13)
        Me.LossLabel.TabIndex = 7
        Me.LossLabel.Text = "&Loss (dB/ft)"
        '
        'VpLabel
        '
        Me.VpLabel.AutoSize = True
        Me.VpLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.VpLabel.Location = New System.Drawing.Point(62, 53)
        Me.VpLabel.Name = "VpLabel"
        Me.VpLabel.Size = New System.Drawing.Size(67, 13)
        Me.VpLabel.TabIndex = 4
        Me.VpLabel.Text = "&Velocity of"
        '
        'LossBox
        '
        Me.LossBox.Location = New System.Drawing.Point(138, 98)
        Me.LossBox.Name = "LossBox"
        Me.LossBox.Size = New System.Drawing.Size(60, 20)
        Me.LossBox.TabIndex = 8
        Me.LossBox.Text = "0.000"
        '
        'VpBox
        '
        Me.VpBox.Location = New System.Drawing.Point(138, 56)
        Me.VpBox.Name = "VpBox"
        Me.VpBox.Size = New System.Drawing.Size(60, 20)
        Me.VpBox.TabIndex = 6
        Me.VpBox.Text = "1.000"
        '
        'CableNameBox
        '
        Me.CableNameBox.AccessibleName = "&CableName"
        Me.CableNameBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.CableNameBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CableNameBox.FormattingEnabled = True
        Me.CableNameBox.Location = New System.Drawing.Point(16, 19)
        Me.CableNameBox.MaxLength = 20
        Me.CableNameBox.Name = "CableNameBox"
        Me.CableNameBox.Size = New System.Drawing.Size(182, 21)
        Me.CableNameBox.TabIndex = 3
        Me.CableNameBox.Text = "AVA7-50 1-5/8XXXXXXX"
        '
        'WindowGroup
        '
        Me.WindowGroup.Controls.Add(Me.WindowHigh)
        Me.WindowGroup.Controls.Add(Me.WindowMed)
        Me.WindowGroup.Controls.Add(Me.WindowLow)
        Me.WindowGroup.Controls.Add(Me.WindowNone)
        Me.WindowGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.WindowGroup.Location = New System.Drawing.Point(241, 20)
        Me.WindowGroup.Name = "WindowGroup"
        Me.WindowGroup.Size = New System.Drawing.Size(122, 120)
        Me.WindowGroup.TabIndex = 9
        Me.WindowGroup.TabStop = False
        Me.WindowGroup.Text = "Window Type"
        '
        'WindowHigh
        '
        Me.WindowHigh.AutoSize = True
        Me.WindowHigh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.WindowHigh.Location = New System.Drawing.Point(12, 92)
        Me.WindowHigh.Name = "WindowHigh"
        Me.WindowHigh.Size = New System.Drawing.Size(51, 17)
        Me.WindowHigh.TabIndex = 13
        Me.WindowHigh.TabStop = True
        Me.WindowHigh.Text = "Hig&h"
        Me.WindowHigh.UseVisualStyleBackColor = True
        '
        'WindowMed
        '
        Me.WindowMed.AutoSize = True
        Me.WindowMed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.WindowMed.Location = New System.Drawing.Point(12, 69)
        Me.WindowMed.Name = "WindowMed"
        Me.WindowMed.Size = New System.Drawing.Size(49, 17)
        Me.WindowMed.TabIndex = 12
        Me.WindowMed.TabStop = True
        Me.WindowMed.Text = "Me&d"
        Me.WindowMed.UseVisualStyleBackColor = True
        '
        'WindowLow
        '
        Me.WindowLow.AutoSize = True
        Me.WindowLow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.WindowLow.Location = New System.Drawing.Point(12, 46)
        Me.WindowLow.Name = "WindowLow"
        Me.WindowLow.Size = New System.Drawing.Size(48, 17)
        Me.WindowLow.TabIndex = 11
        Me.WindowLow.TabStop = True
        Me.WindowLow.Text = "Lo&w"
        Me.WindowLow.UseVisualStyleBackColor = True
        '
        'WindowNone
        '
        Me.WindowNone.AutoSize = True
        Me.WindowNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.WindowNone.Location = New System.Drawing.Point(12, 23)
        Me.WindowNone.Name = "WindowNone"
        Me.WindowNone.Size = New System.Drawing.Size(55, 17)
        Me.WindowNone.TabIndex = 10
        Me.WindowNone.TabStop = True
        Me.WindowNone.Text = "&None"
        Me.WindowNone.UseVisualStyleBackColor = True
        '
        'DistanceGroup
        '
        Me.DistanceGroup.Controls.Add(Me.ResValue)
        Me.DistanceGroup.Controls.Add(Me.ResLabel)
        Me.DistanceGroup.Controls.Add(Me.MaxValue)
        Me.DistanceGroup.Controls.Add(Me.StopBox)
        Me.DistanceGroup.Controls.Add(Me.StartBox)
        Me.DistanceGroup.Controls.Add(Me.StopLabel)
        Me.DistanceGroup.Controls.Add(Me.StartLabel)
        Me.DistanceGroup.Controls.Add(Me.MaxLabel)
        Me.DistanceGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.DistanceGroup.Location = New System.Drawing.Point(20, 159)
        Me.DistanceGroup.Name = "DistanceGroup"
        Me.DistanceGroup.Size = New System.Drawing.Size(215, 125)
        Me.DistanceGroup.TabIndex = 14
        Me.DistanceGroup.TabStop = False
        Me.DistanceGroup.Text = "Distance Parameters"
        '
        'ResValue
        '
        Me.ResValue.AutoSize = True
        Me.ResValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ResValue.Location = New System.Drawing.Point(139, 46)
        Me.ResValue.Name = "ResValue"
        Me.ResValue.Size = New System.Drawing.Size(46, 13)
        Me.ResValue.TabIndex = 18
        Me.ResValue.Text = "16.122"
        '
        'ResLabel
        '
        Me.ResLabel.AutoSize = True
        Me.ResLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ResLabel.Location = New System.Drawing.Point(8, 46)
        Me.ResLabel.Name = "ResLabel"
        Me.ResLabel.Size = New System.Drawing.Size(121, 13)
        Me.ResLabel.TabIndex = 17
        Me.ResLabel.Text = "Resolution (ft/point)"
        '
        'MaxValue
        '
        Me.MaxValue.AutoSize = True
        Me.MaxValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.MaxValue.Location = New System.Drawing.Point(139, 23)
        Me.MaxValue.Name = "MaxValue"
        Me.MaxValue.Size = New System.Drawing.Size(46, 13)
        Me.MaxValue.TabIndex = 16
        Me.MaxValue.Text = "16.122"
        '
        'StopBox
        '
        Me.StopBox.Location = New System.Drawing.Point(138, 95)
        Me.StopBox.Name = "StopBox"
        Me.StopBox.Size = New System.Drawing.Size(60, 20)
        Me.StopBox.TabIndex = 22
        Me.StopBox.Text = "10.000"
        '
        'StartBox
        '
        Me.StartBox.Location = New System.Drawing.Point(138, 65)
        Me.StartBox.Name = "StartBox"
        Me.StartBox.Size = New System.Drawing.Size(60, 20)
        Me.StartBox.TabIndex = 20
        Me.StartBox.Text = "0.000"
        '
        'StopLabel
        '
        Me.StopLabel.AutoSize = True
        Me.StopLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.StopLabel.Location = New System.Drawing.Point(22, 98)
        Me.StopLabel.Name = "StopLabel"
        Me.StopLabel.Size = New System.Drawing.Size(107, 13)
        Me.StopLabel.TabIndex = 21
        Me.StopLabel.Text = "St&op Distance (ft)"
        '
        'StartLabel
        '
        Me.StartLabel.AutoSize = True
        Me.StartLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.StartLabel.Location = New System.Drawing.Point(21, 68)
        Me.StartLabel.Name = "StartLabel"
        Me.StartLabel.Size = New System.Drawing.Size(108, 13)
        Me.StartLabel.TabIndex = 19
        Me.StartLabel.Text = "Start Distance (ft)"
        '
        'MaxLabel
        '
        Me.MaxLabel.AutoSize = True
        Me.MaxLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.MaxLabel.Location = New System.Drawing.Point(25, 23)
        Me.MaxLabel.Name = "MaxLabel"
        Me.MaxLabel.Size = New System.Drawing.Size(104, 13)
        Me.MaxLabel.TabIndex = 15
        Me.MaxLabel.Text = "Max Distance (ft)"
        '
        'ApplyAllCheck
        '
        Me.ApplyAllCheck.AutoSize = True
        Me.ApplyAllCheck.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ApplyAllCheck.Location = New System.Drawing.Point(241, 255)
        Me.ApplyAllCheck.Name = "ApplyAllCheck"
        Me.ApplyAllCheck.Size = New System.Drawing.Size(128, 17)
        Me.ApplyAllCheck.TabIndex = 26
        Me.ApplyAllCheck.Text = "&Apply to all traces"
        Me.ApplyAllCheck.UseVisualStyleBackColor = True
        '
        'Next_Button
        '
        Me.Next_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Next_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Next_Button.Location = New System.Drawing.Point(177, 3)
        Me.Next_Button.Name = "Next_Button"
        Me.Next_Button.Size = New System.Drawing.Size(75, 23)
        Me.Next_Button.TabIndex = 28
        Me.Next_Button.Text = "Ne&xt >"
        Me.Next_Button.UseVisualStyleBackColor = True
        '
        'Prev_Button
        '
        Me.Prev_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Prev_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Prev_Button.Location = New System.Drawing.Point(91, 3)
        Me.Prev_Button.Name = "Prev_Button"
        Me.Prev_Button.Size = New System.Drawing.Size(75, 23)
        Me.Prev_Button.TabIndex = 27
        Me.Prev_Button.Text = "< &Prev"
        Me.Prev_Button.UseVisualStyleBackColor = True
        '
        'UnitGroup
        '
        Me.UnitGroup.Controls.Add(Me.PickFeet)
        Me.UnitGroup.Controls.Add(Me.PickMeters)
        Me.UnitGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.UnitGroup.Location = New System.Drawing.Point(241, 159)
        Me.UnitGroup.Name = "UnitGroup"
        Me.UnitGroup.Size = New System.Drawing.Size(122, 75)
        Me.UnitGroup.TabIndex = 23
        Me.UnitGroup.TabStop = False
        Me.UnitGroup.Text = "Distance Units"
        '
        'PickFeet
        '
        Me.PickFeet.AutoSize = True
        Me.PickFeet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PickFeet.Location = New System.Drawing.Point(12, 46)
        Me.PickFeet.Name = "PickFeet"
        Me.PickFeet.Size = New System.Drawing.Size(50, 17)
        Me.PickFeet.TabIndex = 25
        Me.PickFeet.TabStop = True
        Me.PickFeet.Text = "&Feet"
        Me.PickFeet.UseVisualStyleBackColor = True
        '
        'PickMeters
        '
        Me.PickMeters.AutoSize = True
        Me.PickMeters.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PickMeters.Location = New System.Drawing.Point(12, 23)
        Me.PickMeters.Name = "PickMeters"
        Me.PickMeters.Size = New System.Drawing.Size(63, 17)
        Me.PickMeters.TabIndex = 24
        Me.PickMeters.TabStop = True
        Me.PickMeters.Text = "&Meters"
        Me.PickMeters.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Next_Button, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Prev_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(20, 308)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(344, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'DTFWizardWind
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(385, 349)
        Me.Controls.Add(Me.UnitGroup)
        Me.Controls.Add(Me.ApplyAllCheck)
        Me.Controls.Add(Me.DistanceGroup)
        Me.Controls.Add(Me.WindowGroup)
        Me.Controls.Add(Me.CableGroup)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DTFWizardWind"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DTF Wizard: Trace 0"
        Me.CableGroup.ResumeLayout(False)
        Me.CableGroup.PerformLayout()
        Me.WindowGroup.ResumeLayout(False)
        Me.WindowGroup.PerformLayout()
        Me.DistanceGroup.ResumeLayout(False)
        Me.DistanceGroup.PerformLayout()
        Me.UnitGroup.ResumeLayout(False)
        Me.UnitGroup.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents CableGroup As System.Windows.Forms.GroupBox
    Friend WithEvents LossLabel As System.Windows.Forms.Label
    Friend WithEvents VpLabel As System.Windows.Forms.Label
    Friend WithEvents LossBox As System.Windows.Forms.TextBox
    Friend WithEvents VpBox As System.Windows.Forms.TextBox
    Friend WithEvents CableNameBox As System.Windows.Forms.ComboBox
    Friend WithEvents WindowGroup As System.Windows.Forms.GroupBox
    Friend WithEvents WindowHigh As System.Windows.Forms.RadioButton
    Friend WithEvents WindowMed As System.Windows.Forms.RadioButton
    Friend WithEvents WindowLow As System.Windows.Forms.RadioButton
    Friend WithEvents WindowNone As System.Windows.Forms.RadioButton
    Friend WithEvents DistanceGroup As System.Windows.Forms.GroupBox
    Friend WithEvents StopLabel As System.Windows.Forms.Label
    Friend WithEvents StartLabel As System.Windows.Forms.Label
    Friend WithEvents MaxLabel As System.Windows.Forms.Label
    Friend WithEvents ApplyAllCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Next_Button As System.Windows.Forms.Button
    Friend WithEvents Prev_Button As System.Windows.Forms.Button
    Friend WithEvents UnitGroup As System.Windows.Forms.GroupBox
    Friend WithEvents PickFeet As System.Windows.Forms.RadioButton
    Friend WithEvents PickMeters As System.Windows.Forms.RadioButton
    Friend WithEvents StopBox As System.Windows.Forms.TextBox
    Friend WithEvents StartBox As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents MaxValue As System.Windows.Forms.Label
    Friend WithEvents VPLabel2 As System.Windows.Forms.Label
    Friend WithEvents ResValue As System.Windows.Forms.Label
    Friend WithEvents ResLabel As System.Windows.Forms.Label

End Class
