<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&File")
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Open...")
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Save")
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Save &As...")
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Close")
        Me.ExportTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Export &Text...")
        Me.ExportGraphicToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Export &Graphic...")
        Me.GetTracesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Get T&races from Signal Hawk...")
        Me.GetPicturesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Get &Pictures from Signal Hawk...")
        Me.SendFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Se&nd Folder to Signal Hawk...")
        Me.UpgradeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Upgrade Signal Hawk...")
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("E&xit")
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Edit")
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Cu&t Trace")
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Copy Trace")
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Paste Trace")
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Tools")
        Me.SelectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Select")
        Me.ZoomInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Zoom &In")
        Me.ZoomOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Zoom &Out")
        Me.AutoscaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Autoscale")
        Me.AddMarkerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Add &marker")
        Me.AddUpperToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Add &upper limit")
        Me.AddLowerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Add &lower limit")
        Me.HideMarkerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Delete marker/limit")
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("O&ptions...")
        Me.ScaleSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("S&cale Settings...")
        Me.PlotSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("P&lot Settings...")
        Me.MarkerSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("Ma&rker Settings...")
        Me.DTFSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("D&TF Settings...")
        Me.AntennaListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("A&ntenna List...")
        Me.MeasurementsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Measurements")
        Me.MatchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Match")
        Me.DTFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&DTF")
        Me.CableLossToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Cable Loss")
        Me.SmithToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Smith Chart")
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&Help")
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&About...")
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.MatchButton = New System.Windows.Forms.ToolStripButton("Match")
        Me.DTFButton = New System.Windows.Forms.ToolStripButton("DTF")
        Me.CableButton = New System.Windows.Forms.ToolStripButton("Cable Loss")
        Me.SmithButton = New System.Windows.Forms.ToolStripButton("Smith")
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.DTFWizButton = New System.Windows.Forms.ToolStripButton("DTF Wizard")
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.CoordLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.MeasurementsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.MdiWindowListItem = Nothing
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.CloseToolStripMenuItem, New System.Windows.Forms.ToolStripSeparator, Me.ExportTextToolStripMenuItem, Me.ExportGraphicToolStripMenuItem, Me.AntennaListToolStripMenuItem, New System.Windows.Forms.ToolStripSeparator, Me.GetTracesToolStripMenuItem, Me.GetPicturesToolStripMenuItem, Me.SendFolderToolStripMenuItem, Me.UpgradeToolStripMenuItem, New System.Windows.Forms.ToolStripSeparator, Me.ExitToolStripMenuItem})
        Me.OpenToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O
        Me.SaveToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem})
        Me.CutToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X
        Me.CopyToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C
        Me.PasteToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectToolStripMenuItem, Me.ZoomInToolStripMenuItem, Me.ZoomOutToolStripMenuItem, Me.AutoscaleToolStripMenuItem, Me.AddMarkerToolStripMenuItem, Me.AddUpperToolStripMenuItem, Me.AddLowerToolStripMenuItem, Me.HideMarkerToolStripMenuItem, New System.Windows.Forms.ToolStripSeparator, Me.OptionsToolStripMenuItem, Me.ScaleSettingsToolStripMenuItem, Me.PlotSettingsToolStripMenuItem, Me.MarkerSettingsToolStripMenuItem, Me.DTFSettingsToolStripMenuItem})
        Me.SelectToolStripMenuItem.Checked = True
        Me.DTFSettingsToolStripMenuItem.Visible = False
        Me.MeasurementsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MatchToolStripMenuItem, Me.DTFToolStripMenuItem, Me.CableLossToolStripMenuItem, Me.SmithToolStripMenuItem})
        Me.MeasurementsToolStripMenuItem.Visible = False
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MatchButton, Me.DTFButton, Me.CableButton, Me.SmithButton, Me.ToolStripSeparator9, Me.DTFWizButton})
        Me.ToolStrip1.Name = "ToolStrip1"
        For Each Item As System.Windows.Forms.ToolStripItem In Me.ToolStrip1.Items
            Item.Visible = False
        Next
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CoordLabel})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'OpenFileDialog1, SaveFileDialog1
        '
        Me.OpenFileDialog1.Filter = "Signal Hawk traces (*.shf;*.shm)|*.shf;*.shm|All files (*.*)|*.*"
        Me.OpenFileDialog1.Multiselect = True
        Me.SaveFileDialog1.Filter = "Signal Hawk traces (*.shm)|*.shm|Single trace (*.shf)|*.shf"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 620)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "MainForm"
        Me.Text = "SignalHawk PCTool"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem, OpenToolStripMenuItem, SaveToolStripMenuItem, SaveAsToolStripMenuItem, CloseToolStripMenuItem, ExportTextToolStripMenuItem, ExportGraphicToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GetTracesToolStripMenuItem, GetPicturesToolStripMenuItem, SendFolderToolStripMenuItem, UpgradeToolStripMenuItem, ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem, CutToolStripMenuItem, CopyToolStripMenuItem, PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem, SelectToolStripMenuItem, ZoomInToolStripMenuItem, ZoomOutToolStripMenuItem, AutoscaleToolStripMenuItem, AddMarkerToolStripMenuItem, AddUpperToolStripMenuItem, AddLowerToolStripMenuItem, HideMarkerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem, ScaleSettingsToolStripMenuItem, PlotSettingsToolStripMenuItem, MarkerSettingsToolStripMenuItem, DTFSettingsToolStripMenuItem, AntennaListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MeasurementsToolStripMenuItem, MatchToolStripMenuItem, DTFToolStripMenuItem, CableLossToolStripMenuItem, SmithToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem, AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents MatchButton, DTFButton, CableButton, SmithButton, DTFWizButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents CoordLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
