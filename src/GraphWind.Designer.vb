<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphWind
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GraphWind))
        Me.Pesgo1 = New Gigasoft.ProEssentials.Pesgo
        Me.Pepso1 = New Gigasoft.ProEssentials.Pepso
        Me.SuspendLayout()
        '
        'Pesgo1
        '
        Me.Pesgo1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pesgo1.Location = New System.Drawing.Point(0, 0)
        Me.Pesgo1.Name = "Pesgo1"
        Me.Pesgo1.Size = New System.Drawing.Size(592, 273)
        Me.Pesgo1.TabIndex = 0
        Me.Pesgo1.Text = "Pesgo1"
        '
        'Pepso1
        '
        Me.Pepso1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pepso1.Location = New System.Drawing.Point(0, 0)
        Me.Pepso1.Name = "Pepso1"
        Me.Pepso1.Size = New System.Drawing.Size(592, 273)
        Me.Pepso1.TabIndex = 0
        Me.Pepso1.Text = "Pepso1"
        Me.Pepso1.Visible = False
        '
        'GraphWind
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 273)
        Me.Controls.Add(Me.Pesgo1)
        Me.Controls.Add(Me.Pepso1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "GraphWind"
        Me.ShowInTaskbar = False
        Me.Text = "Form2"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Pesgo1 As Gigasoft.ProEssentials.Pesgo
    Friend WithEvents Pepso1 As Gigasoft.ProEssentials.Pepso
End Class
