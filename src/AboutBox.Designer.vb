<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutBox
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

    Friend WithEvents OKButton As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutBox))
        Me.OKButton = New System.Windows.Forms.Button()
        Me.LogoBox = New System.Windows.Forms.PictureBox()
        Me.LinkLabelWeb = New System.Windows.Forms.LinkLabel()
        Me.ContactInfoTextBox = New System.Windows.Forms.TextBox()
        CType(Me.LogoBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.Location = New System.Drawing.Point(124, 367)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "&OK"
        '
        'LogoBox
        '
        Me.LogoBox.Image = Global.SignalHawkPCTool.My.Resources.Graphics.BTGlogo
        Me.LogoBox.Location = New System.Drawing.Point(11, 12)
        Me.LogoBox.Name = "LogoBox"
        Me.LogoBox.Size = New System.Drawing.Size(300, 181)
        Me.LogoBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.LogoBox.TabIndex = 1
        Me.LogoBox.TabStop = False
        '
        'LinkLabelWeb
        '
        Me.LinkLabelWeb.AutoSize = True
        Me.LinkLabelWeb.Location = New System.Drawing.Point(55, 322)
        Me.LinkLabelWeb.Name = "LinkLabelWeb"
        Me.LinkLabelWeb.Size = New System.Drawing.Size(123, 13)
        Me.LinkLabelWeb.TabIndex = 8
        Me.LinkLabelWeb.TabStop = True
        Me.LinkLabelWeb.Text = "www.northwind-devices.example"
        '
        'ContactInfoTextBox
        '
        Me.ContactInfoTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.ContactInfoTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ContactInfoTextBox.Location = New System.Drawing.Point(13, 205)
        Me.ContactInfoTextBox.Multiline = True
        Me.ContactInfoTextBox.Name = "ContactInfoTextBox"
        Me.ContactInfoTextBox.ReadOnly = True
        Me.ContactInfoTextBox.Size = New System.Drawing.Size(298, 137)
        Me.ContactInfoTextBox.TabIndex = 17
        Me.ContactInfoTextBox.Text = resources.GetString("ContactInfoTextBox.Text")
        '
        'AboutBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(323, 400)
        Me.Controls.Add(Me.LinkLabelWeb)
        Me.Controls.Add(Me.ContactInfoTextBox)
        Me.Controls.Add(Me.LogoBox)
        Me.Controls.Add(Me.OKButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutBox"
        Me.Padding = New System.Windows.Forms.Padding(9)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        CType(Me.LogoBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LogoBox As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabelWeb As System.Windows.Forms.LinkLabel
    Friend WithEvents ContactInfoTextBox As System.Windows.Forms.TextBox

End Class
