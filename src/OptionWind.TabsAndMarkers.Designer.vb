Partial Class OptionWind
    Inherits System.Windows.Forms.Form

    Friend WithEvents OptionTabs As System.Windows.Forms.TabControl
    Friend WithEvents MarkersPage As System.Windows.Forms.TabPage
    Friend WithEvents ScalePage As System.Windows.Forms.TabPage
    Friend WithEvents UnitsPage As System.Windows.Forms.TabPage
    Friend WithEvents LabelsPage As System.Windows.Forms.TabPage
    Friend WithEvents TypeBoxM6 As System.Windows.Forms.ComboBox
    Friend WithEvents TypeBoxM5 As System.Windows.Forms.ComboBox
    Friend WithEvents DeltaBoxM6 As System.Windows.Forms.ComboBox
    Friend WithEvents DeltaBoxM5 As System.Windows.Forms.ComboBox
    Friend WithEvents DeltaBoxM4 As System.Windows.Forms.ComboBox
    Friend WithEvents DeltaBoxM3 As System.Windows.Forms.ComboBox
    Friend WithEvents DeltaBoxM2 As System.Windows.Forms.ComboBox
    Friend WithEvents TypeBoxM1 As System.Windows.Forms.ComboBox
    Friend WithEvents DeltaBoxM1 As System.Windows.Forms.ComboBox
    Friend WithEvents TypeBoxM4 As System.Windows.Forms.ComboBox
    Friend WithEvents TypeBoxM3 As System.Windows.Forms.ComboBox
    Friend WithEvents TypeBoxM2 As System.Windows.Forms.ComboBox
    Friend WithEvents MarkersTraceList As System.Windows.Forms.ComboBox
    Friend WithEvents FreqBoxM6 As System.Windows.Forms.TextBox
    Friend WithEvents FreqBoxM5 As System.Windows.Forms.TextBox
    Friend WithEvents FreqBoxM4 As System.Windows.Forms.TextBox
    Friend WithEvents FreqBoxM3 As System.Windows.Forms.TextBox
    Friend WithEvents FreqBoxM2 As System.Windows.Forms.TextBox
    Friend WithEvents FreqBoxM1 As System.Windows.Forms.TextBox
    Friend WithEvents VisCheckM6 As System.Windows.Forms.CheckBox
    Friend WithEvents VisCheckM5 As System.Windows.Forms.CheckBox
    Friend WithEvents VisCheckM4 As System.Windows.Forms.CheckBox
    Friend WithEvents VisCheckM3 As System.Windows.Forms.CheckBox
    Friend WithEvents VisCheckM2 As System.Windows.Forms.CheckBox
    Friend WithEvents VisCheckM1 As System.Windows.Forms.CheckBox
    Friend WithEvents OK3 As System.Windows.Forms.Button
    Friend WithEvents Cancel3 As System.Windows.Forms.Button
    Friend WithEvents OK4 As System.Windows.Forms.Button
    Friend WithEvents Cancel4 As System.Windows.Forms.Button
    Friend WithEvents OK2 As System.Windows.Forms.Button
    Friend WithEvents Cancel2 As System.Windows.Forms.Button
    Friend WithEvents OK6 As System.Windows.Forms.Button
    Friend WithEvents Cancel6 As System.Windows.Forms.Button
    Friend WithEvents OK1 As System.Windows.Forms.Button
    Friend WithEvents Cancel1 As System.Windows.Forms.Button
    Friend WithEvents MarkerGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MarkersSelectTraceLabel As System.Windows.Forms.Label
    Friend WithEvents MVisLabel As System.Windows.Forms.Label
    Friend WithEvents MTypeLabel As System.Windows.Forms.Label
    Friend WithEvents MDeltaLabel As System.Windows.Forms.Label
    Friend WithEvents MLocLabel As System.Windows.Forms.Label
    Friend WithEvents LabelM6 As System.Windows.Forms.Label
    Friend WithEvents LabelM5 As System.Windows.Forms.Label
    Friend WithEvents LabelM4 As System.Windows.Forms.Label
    Friend WithEvents LabelM3 As System.Windows.Forms.Label
    Friend WithEvents LabelM2 As System.Windows.Forms.Label
    Friend WithEvents LabelM1 As System.Windows.Forms.Label

End Class
