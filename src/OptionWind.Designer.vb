Partial Class OptionWind
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OptionTabs = New System.Windows.Forms.TabControl()
        Me.ScalePage = New System.Windows.Forms.TabPage()
        Me.OffsetGroupBox = New System.Windows.Forms.GroupBox()
        Me.ScaleSelectTraceLabel = New System.Windows.Forms.Label()
        Me.ScaleTraceList = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OffsetBox = New System.Windows.Forms.TextBox()
        Me.XgroupBox = New System.Windows.Forms.GroupBox()
        Me.XautoCheck = New System.Windows.Forms.CheckBox()
        Me.Xunits = New System.Windows.Forms.Label()
        Me.XminLabel = New System.Windows.Forms.Label()
        Me.XminvalBox = New System.Windows.Forms.TextBox()
        Me.XmaxLabel = New System.Windows.Forms.Label()
        Me.XmaxvalBox = New System.Windows.Forms.TextBox()
        Me.YgroupBox = New System.Windows.Forms.GroupBox()
        Me.Yunits = New System.Windows.Forms.Label()
        Me.YautoCheck = New System.Windows.Forms.CheckBox()
        Me.YminLabel = New System.Windows.Forms.Label()
        Me.YminvalBox = New System.Windows.Forms.TextBox()
        Me.YmaxLabel = New System.Windows.Forms.Label()
        Me.YmaxvalBox = New System.Windows.Forms.TextBox()
        Me.OK1 = New System.Windows.Forms.Button()
        Me.Cancel1 = New System.Windows.Forms.Button()
        Me.UnitsPage = New System.Windows.Forms.TabPage()
        Me.UnitsGroupBox = New System.Windows.Forms.GroupBox()
        Me.PickUnit1 = New System.Windows.Forms.RadioButton()
        Me.PickUnit2 = New System.Windows.Forms.RadioButton()
        Me.PickUnit3 = New System.Windows.Forms.RadioButton()
        Me.PickUnit4 = New System.Windows.Forms.RadioButton()
        Me.PickUnit5 = New System.Windows.Forms.RadioButton()
        Me.PickUnit6 = New System.Windows.Forms.RadioButton()
        Me.PlotGroupBox = New System.Windows.Forms.GroupBox()
        Me.TextSizeLabel = New System.Windows.Forms.Label()
        Me.TextSizeBox = New System.Windows.Forms.ComboBox()
        Me.GridLabel = New System.Windows.Forms.Label()
        Me.GridBox = New System.Windows.Forms.ComboBox()
        Me.MarkPointLabel = New System.Windows.Forms.Label()
        Me.MarkPointCheck = New System.Windows.Forms.CheckBox()
        Me.OK2 = New System.Windows.Forms.Button()
        Me.Cancel2 = New System.Windows.Forms.Button()
        Me.MarkersPage = New System.Windows.Forms.TabPage()
        Me.MarkerGroupBox = New System.Windows.Forms.GroupBox()
        Me.MarkersSelectTraceLabel = New System.Windows.Forms.Label()
        Me.MarkersTraceList = New System.Windows.Forms.ComboBox()
        Me.MLocLabel = New System.Windows.Forms.Label()
        Me.MVisLabel = New System.Windows.Forms.Label()
        Me.MTypeLabel = New System.Windows.Forms.Label()
        Me.MDeltaLabel = New System.Windows.Forms.Label()
        Me.LabelM1 = New System.Windows.Forms.Label()
        Me.FreqBoxM1 = New System.Windows.Forms.TextBox()
        Me.VisCheckM1 = New System.Windows.Forms.CheckBox()
        Me.TypeBoxM1 = New System.Windows.Forms.ComboBox()
        Me.DeltaBoxM1 = New System.Windows.Forms.ComboBox()
        Me.LabelM2 = New System.Windows.Forms.Label()
        Me.FreqBoxM2 = New System.Windows.Forms.TextBox()
        Me.VisCheckM2 = New System.Windows.Forms.CheckBox()
        Me.TypeBoxM2 = New System.Windows.Forms.ComboBox()
        Me.DeltaBoxM2 = New System.Windows.Forms.ComboBox()
        Me.LabelM3 = New System.Windows.Forms.Label()
        Me.FreqBoxM3 = New System.Windows.Forms.TextBox()
        Me.VisCheckM3 = New System.Windows.Forms.CheckBox()
        Me.TypeBoxM3 = New System.Windows.Forms.ComboBox()
        Me.DeltaBoxM3 = New System.Windows.Forms.ComboBox()
        Me.LabelM4 = New System.Windows.Forms.Label()
        Me.FreqBoxM4 = New System.Windows.Forms.TextBox()
        Me.VisCheckM4 = New System.Windows.Forms.CheckBox()
        Me.TypeBoxM4 = New System.Windows.Forms.ComboBox()
        Me.DeltaBoxM4 = New System.Windows.Forms.ComboBox()
        Me.LabelM5 = New System.Windows.Forms.Label()
        Me.FreqBoxM5 = New System.Windows.Forms.TextBox()
        Me.VisCheckM5 = New System.Windows.Forms.CheckBox()
        Me.TypeBoxM5 = New System.Windows.Forms.ComboBox()
        Me.DeltaBoxM5 = New System.Windows.Forms.ComboBox()
        Me.LabelM6 = New System.Windows.Forms.Label()
        Me.FreqBoxM6 = New System.Windows.Forms.TextBox()
        Me.VisCheckM6 = New System.Windows.Forms.CheckBox()
        Me.TypeBoxM6 = New System.Windows.Forms.ComboBox()
        Me.DeltaBoxM6 = New System.Windows.Forms.ComboBox()
        Me.OK3 = New System.Windows.Forms.Button()
        Me.Cancel3 = New System.Windows.Forms.Button()
        Me.Limits1Page = New System.Windows.Forms.TabPage()
        Me.SimpleLimitGroupBox = New System.Windows.Forms.GroupBox()
        Me.RefInstruction2 = New System.Windows.Forms.Label()
        Me.RefInstruction1 = New System.Windows.Forms.Label()
        Me.RefXLabel = New System.Windows.Forms.Label()
        Me.RefYLabel = New System.Windows.Forms.Label()
        Me.RefXBox = New System.Windows.Forms.TextBox()
        Me.RefYBox = New System.Windows.Forms.TextBox()
        Me.ReferenceLabel = New System.Windows.Forms.Label()
        Me.PickUpper = New System.Windows.Forms.RadioButton()
        Me.PickLower = New System.Windows.Forms.RadioButton()
        Me.PredefLabel = New System.Windows.Forms.Label()
        Me.LimitVisCheck = New System.Windows.Forms.CheckBox()
        Me.PredefLimitList = New System.Windows.Forms.ComboBox()
        Me.OK4 = New System.Windows.Forms.Button()
        Me.Cancel4 = New System.Windows.Forms.Button()
        Me.Limits2Page = New System.Windows.Forms.TabPage()
        Me.AdvancedLimitGroup = New System.Windows.Forms.GroupBox()
        Me.YlimUnits_Label = New System.Windows.Forms.Label()
        Me.YlimDisplayUnits = New System.Windows.Forms.RadioButton()
        Me.YLimRawUnits = New System.Windows.Forms.RadioButton()
        Me.Xrel_Box = New System.Windows.Forms.CheckBox()
        Me.CustomWarning = New System.Windows.Forms.Label()
        Me.LimitNameBox = New System.Windows.Forms.TextBox()
        Me.LimitNameLabel = New System.Windows.Forms.Label()
        Me.OK5 = New System.Windows.Forms.Button()
        Me.Cancel5 = New System.Windows.Forms.Button()
        Me.LimitPointGroupBox = New System.Windows.Forms.GroupBox()
        Me.Yrel_Label2 = New System.Windows.Forms.Label()
        Me.PrevButton = New System.Windows.Forms.Button()
        Me.NextButton = New System.Windows.Forms.Button()
        Me.LabelL2 = New System.Windows.Forms.Label()
        Me.Yrel_Box2 = New System.Windows.Forms.CheckBox()
        Me.LimX5 = New System.Windows.Forms.TextBox()
        Me.Yrel_Box1 = New System.Windows.Forms.CheckBox()
        Me.LimX2 = New System.Windows.Forms.TextBox()
        Me.Yrel_Label1 = New System.Windows.Forms.Label()
        Me.LabelL4 = New System.Windows.Forms.Label()
        Me.Yrel_Box3 = New System.Windows.Forms.CheckBox()
        Me.LimEn5 = New System.Windows.Forms.CheckBox()
        Me.Yrel_Box4 = New System.Windows.Forms.CheckBox()
        Me.LimY2 = New System.Windows.Forms.TextBox()
        Me.Yrel_Box5 = New System.Windows.Forms.CheckBox()
        Me.LimYLabel = New System.Windows.Forms.Label()
        Me.LimEn2 = New System.Windows.Forms.CheckBox()
        Me.LimY4 = New System.Windows.Forms.TextBox()
        Me.LimEn1 = New System.Windows.Forms.CheckBox()
        Me.LimY5 = New System.Windows.Forms.TextBox()
        Me.LimX1 = New System.Windows.Forms.TextBox()
        Me.LimXLabel = New System.Windows.Forms.Label()
        Me.VisCheckLimitLabel = New System.Windows.Forms.Label()
        Me.LimEn4 = New System.Windows.Forms.CheckBox()
        Me.LimY3 = New System.Windows.Forms.TextBox()
        Me.LabelL5 = New System.Windows.Forms.Label()
        Me.LabelL3 = New System.Windows.Forms.Label()
        Me.LimX3 = New System.Windows.Forms.TextBox()
        Me.LimY1 = New System.Windows.Forms.TextBox()
        Me.LabelL1 = New System.Windows.Forms.Label()
        Me.LimEn3 = New System.Windows.Forms.CheckBox()
        Me.LimX4 = New System.Windows.Forms.TextBox()
        Me.LabelsPage = New System.Windows.Forms.TabPage()
        Me.LabelGroupBox = New System.Windows.Forms.GroupBox()
        Me.NameEditBox = New System.Windows.Forms.TextBox()
        Me.ShowHideLabel = New System.Windows.Forms.Label()
        Me.UserVisCheck = New System.Windows.Forms.CheckBox()
        Me.SerialVisCheck = New System.Windows.Forms.CheckBox()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.TitleBox = New System.Windows.Forms.TextBox()
        Me.TitleVisCheck = New System.Windows.Forms.CheckBox()
        Me.SubtitleLabel = New System.Windows.Forms.Label()
        Me.DateVisCheck = New System.Windows.Forms.CheckBox()
        Me.SubtitleBox = New System.Windows.Forms.TextBox()
        Me.SubtitleVisCheck = New System.Windows.Forms.CheckBox()
        Me.NameVisCheck = New System.Windows.Forms.CheckBox()
        Me.OK6 = New System.Windows.Forms.Button()
        Me.Cancel6 = New System.Windows.Forms.Button()
        Me.ConfigTextBox = New System.Windows.Forms.TextBox()
        Me.DirectoryTextBox = New System.Windows.Forms.TextBox()
        Me.OptionTabs.SuspendLayout()
        Me.ScalePage.SuspendLayout()
        Me.OffsetGroupBox.SuspendLayout()
        Me.XgroupBox.SuspendLayout()
        Me.YgroupBox.SuspendLayout()
        Me.UnitsPage.SuspendLayout()
        Me.UnitsGroupBox.SuspendLayout()
        Me.PlotGroupBox.SuspendLayout()
        Me.MarkersPage.SuspendLayout()
        Me.MarkerGroupBox.SuspendLayout()
        Me.Limits1Page.SuspendLayout()
        Me.SimpleLimitGroupBox.SuspendLayout()
        Me.Limits2Page.SuspendLayout()
        Me.AdvancedLimitGroup.SuspendLayout()
        Me.LimitPointGroupBox.SuspendLayout()
        Me.LabelsPage.SuspendLayout()
        Me.LabelGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'OptionTabs
        '
        Me.OptionTabs.Controls.Add(Me.ScalePage)
        Me.OptionTabs.Controls.Add(Me.UnitsPage)
        Me.OptionTabs.Controls.Add(Me.MarkersPage)
        Me.OptionTabs.Controls.Add(Me.Limits1Page)
        Me.OptionTabs.Controls.Add(Me.Limits2Page)
        Me.OptionTabs.Controls.Add(Me.LabelsPage)
        Me.OptionTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OptionTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionTabs.Location = New System.Drawing.Point(0, 0)
        Me.OptionTabs.Name = "OptionTabs"
        Me.OptionTabs.SelectedIndex = 0
        Me.OptionTabs.Size = New System.Drawing.Size(362, 406)
        Me.OptionTabs.TabIndex = 0
        '
        'ScalePage
        '
        Me.ScalePage.Controls.Add(Me.OffsetGroupBox)
        Me.ScalePage.Controls.Add(Me.XgroupBox)
        Me.ScalePage.Controls.Add(Me.YgroupBox)
        Me.ScalePage.Controls.Add(Me.OK1)
        Me.ScalePage.Controls.Add(Me.Cancel1)
        Me.ScalePage.Location = New System.Drawing.Point(4, 22)
        Me.ScalePage.Name = "ScalePage"
        Me.ScalePage.Padding = New System.Windows.Forms.Padding(5, 10, 5, 10)
        Me.ScalePage.Size = New System.Drawing.Size(354, 380)
        Me.ScalePage.TabIndex = 2
        Me.ScalePage.Text = "Scale"
        Me.ScalePage.UseVisualStyleBackColor = True
        '
        'OffsetGroupBox
        '
        Me.OffsetGroupBox.Controls.Add(Me.ScaleSelectTraceLabel)
        Me.OffsetGroupBox.Controls.Add(Me.ScaleTraceList)
        Me.OffsetGroupBox.Controls.Add(Me.Label2)
        Me.OffsetGroupBox.Controls.Add(Me.OffsetBox)
        Me.OffsetGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OffsetGroupBox.Location = New System.Drawing.Point(10, 215)
        Me.OffsetGroupBox.Name = "OffsetGroupBox"
        Me.OffsetGroupBox.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.OffsetGroupBox.Size = New System.Drawing.Size(330, 85)
        Me.OffsetGroupBox.TabIndex = 63
        Me.OffsetGroupBox.TabStop = False
        Me.OffsetGroupBox.Text = "Offset"
        '
        'ScaleSelectTraceLabel
        '
        Me.ScaleSelectTraceLabel.AutoSize = True
        Me.ScaleSelectTraceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ScaleSelectTraceLabel.Location = New System.Drawing.Point(51, 18)
        Me.ScaleSelectTraceLabel.Name = "ScaleSelectTraceLabel"
        Me.ScaleSelectTraceLabel.Size = New System.Drawing.Size(44, 13)
        Me.ScaleSelectTraceLabel.TabIndex = 51
        Me.ScaleSelectTraceLabel.Text = "Trace:"
        Me.ScaleSelectTraceLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ScaleTraceList
        '
        Me.ScaleTraceList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScaleTraceList.Location = New System.Drawing.Point(105, 15)
        Me.ScaleTraceList.Name = "ScaleTraceList"
        Me.ScaleTraceList.Size = New System.Drawing.Size(176, 21)
        Me.ScaleTraceList.TabIndex = 50
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(23, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 49
        Me.Label2.Text = "Offset (dB):"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'OffsetBox
        '
        Me.OffsetBox.Location = New System.Drawing.Point(105, 51)
        Me.OffsetBox.MaxLength = 20
        Me.OffsetBox.Name = "OffsetBox"
        Me.OffsetBox.Size = New System.Drawing.Size(95, 20)
        Me.OffsetBox.TabIndex = 9
        '
        'XgroupBox
        '
        Me.XgroupBox.Controls.Add(Me.XautoCheck)
        Me.XgroupBox.Controls.Add(Me.Xunits)
        Me.XgroupBox.Controls.Add(Me.XminLabel)
        Me.XgroupBox.Controls.Add(Me.XminvalBox)
        Me.XgroupBox.Controls.Add(Me.XmaxLabel)
        Me.XgroupBox.Controls.Add(Me.XmaxvalBox)
        Me.XgroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XgroupBox.Location = New System.Drawing.Point(10, 13)
        Me.XgroupBox.Name = "XgroupBox"
        Me.XgroupBox.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.XgroupBox.Size = New System.Drawing.Size(330, 85)
        Me.XgroupBox.TabIndex = 58
        Me.XgroupBox.TabStop = False
        Me.XgroupBox.Text = "X-axis Scale"
        '
        'XautoCheck
        '
        Me.XautoCheck.AutoSize = True
        Me.XautoCheck.Location = New System.Drawing.Point(26, 33)
        Me.XautoCheck.Name = "XautoCheck"
        Me.XautoCheck.Size = New System.Drawing.Size(82, 17)
        Me.XautoCheck.TabIndex = 5
        Me.XautoCheck.Text = "Autoscale"
        Me.XautoCheck.UseVisualStyleBackColor = True
        '
        'Xunits
        '
        Me.Xunits.AutoSize = True
        Me.Xunits.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Xunits.Location = New System.Drawing.Point(262, 34)
        Me.Xunits.Name = "Xunits"
        Me.Xunits.Size = New System.Drawing.Size(32, 13)
        Me.Xunits.TabIndex = 61
        Me.Xunits.Text = "MHz"
        '
        'XminLabel
        '
        Me.XminLabel.AutoSize = True
        Me.XminLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XminLabel.Location = New System.Drawing.Point(124, 18)
        Me.XminLabel.Name = "XminLabel"
        Me.XminLabel.Size = New System.Drawing.Size(31, 13)
        Me.XminLabel.TabIndex = 49
        Me.XminLabel.Text = "Min:"
        '
        'XminvalBox
        '
        Me.XminvalBox.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.XminvalBox.Location = New System.Drawing.Point(161, 15)
        Me.XminvalBox.MaxLength = 20
        Me.XminvalBox.Name = "XminvalBox"
        Me.XminvalBox.Size = New System.Drawing.Size(95, 20)
        Me.XminvalBox.TabIndex = 6
        '
        'XmaxLabel
        '
        Me.XmaxLabel.AutoSize = True
        Me.XmaxLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XmaxLabel.Location = New System.Drawing.Point(121, 54)
        Me.XmaxLabel.Name = "XmaxLabel"
        Me.XmaxLabel.Size = New System.Drawing.Size(34, 13)
        Me.XmaxLabel.TabIndex = 51
        Me.XmaxLabel.Text = "Max:"
        '
        'XmaxvalBox
        '
        Me.XmaxvalBox.Location = New System.Drawing.Point(161, 51)
        Me.XmaxvalBox.MaxLength = 20
        Me.XmaxvalBox.Name = "XmaxvalBox"
        Me.XmaxvalBox.Size = New System.Drawing.Size(95, 20)
        Me.XmaxvalBox.TabIndex = 7
        '
        'YgroupBox
        '
        Me.YgroupBox.Controls.Add(Me.Yunits)
        Me.YgroupBox.Controls.Add(Me.YautoCheck)
        Me.YgroupBox.Controls.Add(Me.YminLabel)
        Me.YgroupBox.Controls.Add(Me.YminvalBox)
        Me.YgroupBox.Controls.Add(Me.YmaxLabel)
        Me.YgroupBox.Controls.Add(Me.YmaxvalBox)
        Me.YgroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YgroupBox.Location = New System.Drawing.Point(10, 115)
        Me.YgroupBox.Name = "YgroupBox"
        Me.YgroupBox.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.YgroupBox.Size = New System.Drawing.Size(330, 85)
        Me.YgroupBox.TabIndex = 59
        Me.YgroupBox.TabStop = False
        Me.YgroupBox.Text = "Y-axis Scale"
        '
        'Yunits
        '
        Me.Yunits.AutoSize = True
        Me.Yunits.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Yunits.Location = New System.Drawing.Point(262, 34)
        Me.Yunits.Name = "Yunits"
        Me.Yunits.Size = New System.Drawing.Size(31, 13)
        Me.Yunits.TabIndex = 62
        Me.Yunits.Text = "dBm"
        '
        'YautoCheck
        '
        Me.YautoCheck.AutoSize = True
        Me.YautoCheck.Location = New System.Drawing.Point(26, 33)
        Me.YautoCheck.Name = "YautoCheck"
        Me.YautoCheck.Size = New System.Drawing.Size(82, 17)
        Me.YautoCheck.TabIndex = 8
        Me.YautoCheck.Text = "Autoscale"
        Me.YautoCheck.UseVisualStyleBackColor = True
        '
        'YminLabel
        '
        Me.YminLabel.AutoSize = True
        Me.YminLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YminLabel.Location = New System.Drawing.Point(124, 18)
        Me.YminLabel.Name = "YminLabel"
        Me.YminLabel.Size = New System.Drawing.Size(31, 13)
        Me.YminLabel.TabIndex = 49
        Me.YminLabel.Text = "Min:"
        '
        'YminvalBox
        '
        Me.YminvalBox.Location = New System.Drawing.Point(161, 15)
        Me.YminvalBox.MaxLength = 20
        Me.YminvalBox.Name = "YminvalBox"
        Me.YminvalBox.Size = New System.Drawing.Size(95, 20)
        Me.YminvalBox.TabIndex = 9
        '
        'YmaxLabel
        '
        Me.YmaxLabel.AutoSize = True
        Me.YmaxLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YmaxLabel.Location = New System.Drawing.Point(121, 54)
        Me.YmaxLabel.Name = "YmaxLabel"
        Me.YmaxLabel.Size = New System.Drawing.Size(34, 13)
        Me.YmaxLabel.TabIndex = 51
        Me.YmaxLabel.Text = "Max:"
        '
        'YmaxvalBox
        '
        Me.YmaxvalBox.Location = New System.Drawing.Point(161, 51)
        Me.YmaxvalBox.MaxLength = 20
        Me.YmaxvalBox.Name = "YmaxvalBox"
        Me.YmaxvalBox.Size = New System.Drawing.Size(95, 20)
        Me.YmaxvalBox.TabIndex = 10
        '
        'OK1
        '
        Me.OK1.Location = New System.Drawing.Point(35, 345)
        Me.OK1.Name = "OK1"
        Me.OK1.Size = New System.Drawing.Size(75, 25)
        Me.OK1.TabIndex = 25
        Me.OK1.Text = "OK"
        '
        'Cancel1
        '
        Me.Cancel1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel1.Location = New System.Drawing.Point(255, 345)
        Me.Cancel1.Name = "Cancel1"
        Me.Cancel1.Size = New System.Drawing.Size(75, 25)
        Me.Cancel1.TabIndex = 25
        Me.Cancel1.Text = "Cancel"
        '
        'UnitsPage
        '
        Me.UnitsPage.Controls.Add(Me.UnitsGroupBox)
        Me.UnitsPage.Controls.Add(Me.PlotGroupBox)
        Me.UnitsPage.Controls.Add(Me.OK2)
        Me.UnitsPage.Controls.Add(Me.Cancel2)
        Me.UnitsPage.Location = New System.Drawing.Point(4, 22)
        Me.UnitsPage.Name = "UnitsPage"
        Me.UnitsPage.Padding = New System.Windows.Forms.Padding(5, 10, 5, 10)
        Me.UnitsPage.Size = New System.Drawing.Size(354, 380)
        Me.UnitsPage.TabIndex = 3
        Me.UnitsPage.Text = "Units"
        Me.UnitsPage.UseVisualStyleBackColor = True
        '
        'UnitsGroupBox
        '
        Me.UnitsGroupBox.Controls.Add(Me.PickUnit1)
        Me.UnitsGroupBox.Controls.Add(Me.PickUnit2)
        Me.UnitsGroupBox.Controls.Add(Me.PickUnit3)
        Me.UnitsGroupBox.Controls.Add(Me.PickUnit4)
        Me.UnitsGroupBox.Controls.Add(Me.PickUnit5)
        Me.UnitsGroupBox.Controls.Add(Me.PickUnit6)
        Me.UnitsGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UnitsGroupBox.Location = New System.Drawing.Point(12, 13)
        Me.UnitsGroupBox.Name = "UnitsGroupBox"
        Me.UnitsGroupBox.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.UnitsGroupBox.Size = New System.Drawing.Size(330, 90)
        Me.UnitsGroupBox.TabIndex = 37
        Me.UnitsGroupBox.TabStop = False
        Me.UnitsGroupBox.Text = "Units"
        '
        'PickUnit1
        '
        Me.PickUnit1.AutoSize = True
        Me.PickUnit1.Location = New System.Drawing.Point(13, 20)
        Me.PickUnit1.Name = "PickUnit1"
        Me.PickUnit1.Size = New System.Drawing.Size(49, 17)
        Me.PickUnit1.TabIndex = 0
        Me.PickUnit1.TabStop = True
        Me.PickUnit1.Text = "dBm"
        Me.PickUnit1.UseVisualStyleBackColor = True
        '
        'PickUnit2
        '
        Me.PickUnit2.AutoSize = True
        Me.PickUnit2.Location = New System.Drawing.Point(13, 40)
        Me.PickUnit2.Name = "PickUnit2"
        Me.PickUnit2.Size = New System.Drawing.Size(58, 17)
        Me.PickUnit2.TabIndex = 1
        Me.PickUnit2.TabStop = True
        Me.PickUnit2.Text = "Watts"
        Me.PickUnit2.UseVisualStyleBackColor = True
        '
        'PickUnit3
        '
        Me.PickUnit3.AutoSize = True
        Me.PickUnit3.Location = New System.Drawing.Point(13, 60)
        Me.PickUnit3.Name = "PickUnit3"
        Me.PickUnit3.Size = New System.Drawing.Size(53, 17)
        Me.PickUnit3.TabIndex = 2
        Me.PickUnit3.TabStop = True
        Me.PickUnit3.Text = "Volts"
        Me.PickUnit3.UseVisualStyleBackColor = True
        '
        'PickUnit4
        '
        Me.PickUnit4.AutoSize = True
        Me.PickUnit4.Location = New System.Drawing.Point(160, 20)
        Me.PickUnit4.Name = "PickUnit4"
        Me.PickUnit4.Size = New System.Drawing.Size(48, 17)
        Me.PickUnit4.TabIndex = 3
        Me.PickUnit4.TabStop = True
        Me.PickUnit4.Text = "dBV"
        Me.PickUnit4.UseVisualStyleBackColor = True
        '
        'PickUnit5
        '
        Me.PickUnit5.AutoSize = True
        Me.PickUnit5.Location = New System.Drawing.Point(160, 40)
        Me.PickUnit5.Name = "PickUnit5"
        Me.PickUnit5.Size = New System.Drawing.Size(48, 17)
        Me.PickUnit5.TabIndex = 4
        Me.PickUnit5.TabStop = True
        Me.PickUnit5.Text = "V/m"
        Me.PickUnit5.UseVisualStyleBackColor = True
        '
        'PickUnit6
        '
        Me.PickUnit6.AutoSize = True
        Me.PickUnit6.Location = New System.Drawing.Point(160, 60)
        Me.PickUnit6.Name = "PickUnit6"
        Me.PickUnit6.Size = New System.Drawing.Size(55, 17)
        Me.PickUnit6.TabIndex = 5
        Me.PickUnit6.TabStop = True
        Me.PickUnit6.Text = "dB/m"
        Me.PickUnit6.UseVisualStyleBackColor = True
        '
        'PlotGroupBox
        '
        Me.PlotGroupBox.Controls.Add(Me.TextSizeLabel)
        Me.PlotGroupBox.Controls.Add(Me.TextSizeBox)
        Me.PlotGroupBox.Controls.Add(Me.GridLabel)
        Me.PlotGroupBox.Controls.Add(Me.GridBox)
        Me.PlotGroupBox.Controls.Add(Me.MarkPointLabel)
        Me.PlotGroupBox.Controls.Add(Me.MarkPointCheck)
        Me.PlotGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PlotGroupBox.Location = New System.Drawing.Point(10, 125)
        Me.PlotGroupBox.Name = "PlotGroupBox"
        Me.PlotGroupBox.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.PlotGroupBox.Size = New System.Drawing.Size(330, 114)
        Me.PlotGroupBox.TabIndex = 36
        Me.PlotGroupBox.TabStop = False
        Me.PlotGroupBox.Text = "Drawing Options"
        '
        'TextSizeLabel
        '
        Me.TextSizeLabel.AutoSize = True
        Me.TextSizeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextSizeLabel.Location = New System.Drawing.Point(13, 21)
        Me.TextSizeLabel.Name = "TextSizeLabel"
        Me.TextSizeLabel.Size = New System.Drawing.Size(60, 13)
        Me.TextSizeLabel.TabIndex = 44
        Me.TextSizeLabel.Text = "Text Size"
        '
        'TextSizeBox
        '
        Me.TextSizeBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TextSizeBox.FormattingEnabled = True
        Me.TextSizeBox.Items.AddRange(New Object() {"Large", "Medium", "Small"})
        Me.TextSizeBox.Location = New System.Drawing.Point(13, 37)
        Me.TextSizeBox.Name = "TextSizeBox"
        Me.TextSizeBox.Size = New System.Drawing.Size(140, 21)
        Me.TextSizeBox.TabIndex = 1
        '
        'GridLabel
        '
        Me.GridLabel.AutoSize = True
        Me.GridLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridLabel.Location = New System.Drawing.Point(172, 21)
        Me.GridLabel.Name = "GridLabel"
        Me.GridLabel.Size = New System.Drawing.Size(64, 13)
        Me.GridLabel.TabIndex = 42
        Me.GridLabel.Text = "Grid Lines"
        '
        'GridBox
        '
        Me.GridBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GridBox.FormattingEnabled = True
        Me.GridBox.Items.AddRange(New Object() {"Both", "Vertical", "Horizontal", "None"})
        Me.GridBox.Location = New System.Drawing.Point(172, 37)
        Me.GridBox.Name = "GridBox"
        Me.GridBox.Size = New System.Drawing.Size(140, 21)
        Me.GridBox.TabIndex = 3
        '
        'MarkPointLabel
        '
        Me.MarkPointLabel.AutoSize = True
        Me.MarkPointLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MarkPointLabel.Location = New System.Drawing.Point(38, 75)
        Me.MarkPointLabel.Name = "MarkPointLabel"
        Me.MarkPointLabel.Size = New System.Drawing.Size(100, 13)
        Me.MarkPointLabel.TabIndex = 39
        Me.MarkPointLabel.Text = "Mark Datapoints"
        '
        'MarkPointCheck
        '
        Me.MarkPointCheck.AutoSize = True
        Me.MarkPointCheck.Location = New System.Drawing.Point(17, 75)
        Me.MarkPointCheck.Name = "MarkPointCheck"
        Me.MarkPointCheck.Size = New System.Drawing.Size(15, 14)
        Me.MarkPointCheck.TabIndex = 4
        Me.MarkPointCheck.UseVisualStyleBackColor = True
        '
        'OK2
        '
        Me.OK2.Location = New System.Drawing.Point(35, 345)
        Me.OK2.Name = "OK2"
        Me.OK2.Size = New System.Drawing.Size(75, 25)
        Me.OK2.TabIndex = 25
        Me.OK2.Text = "OK"
        '
        'Cancel2
        '
        Me.Cancel2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel2.Location = New System.Drawing.Point(255, 345)
        Me.Cancel2.Name = "Cancel2"
        Me.Cancel2.Size = New System.Drawing.Size(75, 25)
        Me.Cancel2.TabIndex = 25
        Me.Cancel2.Text = "Cancel"
        '
        'MarkersPage
        '
        Me.MarkersPage.Controls.Add(Me.MarkerGroupBox)
        Me.MarkersPage.Controls.Add(Me.OK3)
        Me.MarkersPage.Controls.Add(Me.Cancel3)
        Me.MarkersPage.Location = New System.Drawing.Point(4, 22)
        Me.MarkersPage.Name = "MarkersPage"
        Me.MarkersPage.Padding = New System.Windows.Forms.Padding(5, 10, 5, 10)
        Me.MarkersPage.Size = New System.Drawing.Size(354, 380)
        Me.MarkersPage.TabIndex = 0
        Me.MarkersPage.Text = "Markers"
        Me.MarkersPage.UseVisualStyleBackColor = True
        '
        'MarkerGroupBox
        '
        Me.MarkerGroupBox.Controls.Add(Me.MarkersSelectTraceLabel)
        Me.MarkerGroupBox.Controls.Add(Me.MarkersTraceList)
        Me.MarkerGroupBox.Controls.Add(Me.MLocLabel)
        Me.MarkerGroupBox.Controls.Add(Me.MVisLabel)
        Me.MarkerGroupBox.Controls.Add(Me.MTypeLabel)
        Me.MarkerGroupBox.Controls.Add(Me.MDeltaLabel)
        Me.MarkerGroupBox.Controls.Add(Me.LabelM1)
        Me.MarkerGroupBox.Controls.Add(Me.FreqBoxM1)
        Me.MarkerGroupBox.Controls.Add(Me.VisCheckM1)
        Me.MarkerGroupBox.Controls.Add(Me.TypeBoxM1)
        Me.MarkerGroupBox.Controls.Add(Me.DeltaBoxM1)
        Me.MarkerGroupBox.Controls.Add(Me.LabelM2)
        Me.MarkerGroupBox.Controls.Add(Me.FreqBoxM2)
        Me.MarkerGroupBox.Controls.Add(Me.VisCheckM2)
        Me.MarkerGroupBox.Controls.Add(Me.TypeBoxM2)
        Me.MarkerGroupBox.Controls.Add(Me.DeltaBoxM2)
        Me.MarkerGroupBox.Controls.Add(Me.LabelM3)
        Me.MarkerGroupBox.Controls.Add(Me.FreqBoxM3)
        Me.MarkerGroupBox.Controls.Add(Me.VisCheckM3)
        Me.MarkerGroupBox.Controls.Add(Me.TypeBoxM3)
        Me.MarkerGroupBox.Controls.Add(Me.DeltaBoxM3)
        Me.MarkerGroupBox.Controls.Add(Me.LabelM4)
        Me.MarkerGroupBox.Controls.Add(Me.FreqBoxM4)
        Me.MarkerGroupBox.Controls.Add(Me.VisCheckM4)
        Me.MarkerGroupBox.Controls.Add(Me.TypeBoxM4)
        Me.MarkerGroupBox.Controls.Add(Me.DeltaBoxM4)
        Me.MarkerGroupBox.Controls.Add(Me.LabelM5)
        Me.MarkerGroupBox.Controls.Add(Me.FreqBoxM5)
        Me.MarkerGroupBox.Controls.Add(Me.VisCheckM5)
        Me.MarkerGroupBox.Controls.Add(Me.TypeBoxM5)
        Me.MarkerGroupBox.Controls.Add(Me.DeltaBoxM5)
        Me.MarkerGroupBox.Controls.Add(Me.LabelM6)
        Me.MarkerGroupBox.Controls.Add(Me.FreqBoxM6)
        Me.MarkerGroupBox.Controls.Add(Me.VisCheckM6)
        Me.MarkerGroupBox.Controls.Add(Me.TypeBoxM6)
        Me.MarkerGroupBox.Controls.Add(Me.DeltaBoxM6)
        Me.MarkerGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MarkerGroupBox.Location = New System.Drawing.Point(10, 13)
        Me.MarkerGroupBox.Name = "MarkerGroupBox"
        Me.MarkerGroupBox.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.MarkerGroupBox.Size = New System.Drawing.Size(330, 285)
        Me.MarkerGroupBox.TabIndex = 35
        Me.MarkerGroupBox.TabStop = False
        '
        'MarkersSelectTraceLabel
        '
        Me.MarkersSelectTraceLabel.AutoSize = True
        Me.MarkersSelectTraceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MarkersSelectTraceLabel.Location = New System.Drawing.Point(55, 22)
        Me.MarkersSelectTraceLabel.Name = "MarkersSelectTraceLabel"
        Me.MarkersSelectTraceLabel.Size = New System.Drawing.Size(44, 13)
        Me.MarkersSelectTraceLabel.TabIndex = 36
        Me.MarkersSelectTraceLabel.Text = "Trace:"
        '
        'MarkersTraceList
        '
        Me.MarkersTraceList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MarkersTraceList.Location = New System.Drawing.Point(105, 20)
        Me.MarkersTraceList.Name = "MarkersTraceList"
        Me.MarkersTraceList.Size = New System.Drawing.Size(176, 21)
        Me.MarkersTraceList.TabIndex = 0
        '
        'MLocLabel
        '
        Me.MLocLabel.AutoSize = True
        Me.MLocLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MLocLabel.Location = New System.Drawing.Point(92, 61)
        Me.MLocLabel.Name = "MLocLabel"
        Me.MLocLabel.Size = New System.Drawing.Size(66, 13)
        Me.MLocLabel.TabIndex = 37
        Me.MLocLabel.Text = "Frequency"
        Me.MLocLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MVisLabel
        '
        Me.MVisLabel.AutoSize = True
        Me.MVisLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MVisLabel.Location = New System.Drawing.Point(159, 61)
        Me.MVisLabel.Name = "MVisLabel"
        Me.MVisLabel.Size = New System.Drawing.Size(46, 13)
        Me.MVisLabel.TabIndex = 40
        Me.MVisLabel.Text = "On/Off"
        '
        'MTypeLabel
        '
        Me.MTypeLabel.AutoSize = True
        Me.MTypeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MTypeLabel.Location = New System.Drawing.Point(210, 61)
        Me.MTypeLabel.Name = "MTypeLabel"
        Me.MTypeLabel.Size = New System.Drawing.Size(35, 13)
        Me.MTypeLabel.TabIndex = 39
        Me.MTypeLabel.Text = "Type"
        '
        'MDeltaLabel
        '
        Me.MDeltaLabel.AutoSize = True
        Me.MDeltaLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MDeltaLabel.Location = New System.Drawing.Point(274, 61)
        Me.MDeltaLabel.Name = "MDeltaLabel"
        Me.MDeltaLabel.Size = New System.Drawing.Size(37, 13)
        Me.MDeltaLabel.TabIndex = 38
        Me.MDeltaLabel.Text = "Delta"
        '
        'LabelM1
        '
        Me.LabelM1.AutoSize = True
        Me.LabelM1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelM1.Location = New System.Drawing.Point(13, 87)
        Me.LabelM1.Name = "LabelM1"
        Me.LabelM1.Size = New System.Drawing.Size(61, 13)
        Me.LabelM1.TabIndex = 41
        Me.LabelM1.Text = "Marker 1:"
        Me.LabelM1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FreqBoxM1
        '
        Me.FreqBoxM1.Location = New System.Drawing.Point(87, 86)
        Me.FreqBoxM1.MaxLength = 20
        Me.FreqBoxM1.Name = "FreqBoxM1"
        Me.FreqBoxM1.Size = New System.Drawing.Size(80, 20)
        Me.FreqBoxM1.TabIndex = 1
        '
        'VisCheckM1
        '
        Me.VisCheckM1.AutoSize = True
        Me.VisCheckM1.Location = New System.Drawing.Point(173, 89)
        Me.VisCheckM1.Name = "VisCheckM1"
        Me.VisCheckM1.Size = New System.Drawing.Size(15, 14)
        Me.VisCheckM1.TabIndex = 2
        Me.VisCheckM1.UseVisualStyleBackColor = True
        '
        'TypeBoxM1
        '
        Me.TypeBoxM1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TypeBoxM1.FormattingEnabled = True
        Me.TypeBoxM1.Items.AddRange(New Object() {"Triangle", "Line"})
        Me.TypeBoxM1.Location = New System.Drawing.Point(194, 85)
        Me.TypeBoxM1.Name = "TypeBoxM1"
        Me.TypeBoxM1.Size = New System.Drawing.Size(75, 21)
        Me.TypeBoxM1.TabIndex = 3
        '
        'DeltaBoxM1
        '
        Me.DeltaBoxM1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DeltaBoxM1.FormattingEnabled = True
        Me.DeltaBoxM1.Items.AddRange(New Object() {"Off", "1", "2", "3", "4", "5", "6"})
        Me.DeltaBoxM1.Location = New System.Drawing.Point(274, 85)
        Me.DeltaBoxM1.Name = "DeltaBoxM1"
        Me.DeltaBoxM1.Size = New System.Drawing.Size(45, 21)
        Me.DeltaBoxM1.TabIndex = 4
        '
        'LabelM2
        '
        Me.LabelM2.AutoSize = True
        Me.LabelM2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelM2.Location = New System.Drawing.Point(14, 119)
        Me.LabelM2.Name = "LabelM2"
        Me.LabelM2.Size = New System.Drawing.Size(61, 13)
        Me.LabelM2.TabIndex = 44
        Me.LabelM2.Text = "Marker 2:"
        Me.LabelM2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FreqBoxM2
        '
        Me.FreqBoxM2.Location = New System.Drawing.Point(87, 118)
        Me.FreqBoxM2.MaxLength = 20
        Me.FreqBoxM2.Name = "FreqBoxM2"
        Me.FreqBoxM2.Size = New System.Drawing.Size(80, 20)
        Me.FreqBoxM2.TabIndex = 5
        '
        'VisCheckM2
        '
        Me.VisCheckM2.AutoSize = True
        Me.VisCheckM2.Location = New System.Drawing.Point(173, 121)
        Me.VisCheckM2.Name = "VisCheckM2"
        Me.VisCheckM2.Size = New System.Drawing.Size(15, 14)
        Me.VisCheckM2.TabIndex = 6
        Me.VisCheckM2.UseVisualStyleBackColor = True
        '
        'TypeBoxM2
        '
        Me.TypeBoxM2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TypeBoxM2.FormattingEnabled = True
        Me.TypeBoxM2.Items.AddRange(New Object() {"Triangle", "Line"})
        Me.TypeBoxM2.Location = New System.Drawing.Point(194, 117)
        Me.TypeBoxM2.Name = "TypeBoxM2"
        Me.TypeBoxM2.Size = New System.Drawing.Size(75, 21)
        Me.TypeBoxM2.TabIndex = 7
        '
        'DeltaBoxM2
        '
        Me.DeltaBoxM2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DeltaBoxM2.FormattingEnabled = True
        Me.DeltaBoxM2.Items.AddRange(New Object() {"Off", "1", "2", "3", "4", "5", "6"})
        Me.DeltaBoxM2.Location = New System.Drawing.Point(274, 117)
        Me.DeltaBoxM2.Name = "DeltaBoxM2"
        Me.DeltaBoxM2.Size = New System.Drawing.Size(45, 21)
        Me.DeltaBoxM2.TabIndex = 8
        '
        'LabelM3
        '
        Me.LabelM3.AutoSize = True
        Me.LabelM3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelM3.Location = New System.Drawing.Point(14, 151)
        Me.LabelM3.Name = "LabelM3"
        Me.LabelM3.Size = New System.Drawing.Size(61, 13)
        Me.LabelM3.TabIndex = 43
        Me.LabelM3.Text = "Marker 3:"
        Me.LabelM3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FreqBoxM3
        '
        Me.FreqBoxM3.Location = New System.Drawing.Point(87, 150)
        Me.FreqBoxM3.MaxLength = 20
        Me.FreqBoxM3.Name = "FreqBoxM3"
        Me.FreqBoxM3.Size = New System.Drawing.Size(80, 20)
        Me.FreqBoxM3.TabIndex = 9
        '
        'VisCheckM3
        '
        Me.VisCheckM3.AutoSize = True
        Me.VisCheckM3.Location = New System.Drawing.Point(173, 153)
        Me.VisCheckM3.Name = "VisCheckM3"
        Me.VisCheckM3.Size = New System.Drawing.Size(15, 14)
        Me.VisCheckM3.TabIndex = 10
        Me.VisCheckM3.UseVisualStyleBackColor = True
        '
        'TypeBoxM3
        '
        Me.TypeBoxM3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TypeBoxM3.FormattingEnabled = True
        Me.TypeBoxM3.Items.AddRange(New Object() {"Triangle", "Line"})
        Me.TypeBoxM3.Location = New System.Drawing.Point(194, 149)
        Me.TypeBoxM3.Name = "TypeBoxM3"
        Me.TypeBoxM3.Size = New System.Drawing.Size(75, 21)
        Me.TypeBoxM3.TabIndex = 11
        '
        'DeltaBoxM3
        '
        Me.DeltaBoxM3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DeltaBoxM3.FormattingEnabled = True
        Me.DeltaBoxM3.Items.AddRange(New Object() {"Off", "1", "2", "3", "4", "5", "6"})
        Me.DeltaBoxM3.Location = New System.Drawing.Point(274, 149)
        Me.DeltaBoxM3.Name = "DeltaBoxM3"
        Me.DeltaBoxM3.Size = New System.Drawing.Size(45, 21)
        Me.DeltaBoxM3.TabIndex = 12
        '
        'LabelM4
        '
        Me.LabelM4.AutoSize = True
        Me.LabelM4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelM4.Location = New System.Drawing.Point(14, 183)
        Me.LabelM4.Name = "LabelM4"
        Me.LabelM4.Size = New System.Drawing.Size(61, 13)
        Me.LabelM4.TabIndex = 42
        Me.LabelM4.Text = "Marker 4:"
        Me.LabelM4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FreqBoxM4
        '
        Me.FreqBoxM4.Location = New System.Drawing.Point(87, 182)
        Me.FreqBoxM4.MaxLength = 20
        Me.FreqBoxM4.Name = "FreqBoxM4"
        Me.FreqBoxM4.Size = New System.Drawing.Size(80, 20)
        Me.FreqBoxM4.TabIndex = 13
        '
        'VisCheckM4
        '
        Me.VisCheckM4.AutoSize = True
        Me.VisCheckM4.Location = New System.Drawing.Point(173, 185)
        Me.VisCheckM4.Name = "VisCheckM4"
        Me.VisCheckM4.Size = New System.Drawing.Size(15, 14)
        Me.VisCheckM4.TabIndex = 14
        Me.VisCheckM4.UseVisualStyleBackColor = True
        '
        'TypeBoxM4
        '
        Me.TypeBoxM4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TypeBoxM4.FormattingEnabled = True
        Me.TypeBoxM4.Items.AddRange(New Object() {"Triangle", "Line"})
        Me.TypeBoxM4.Location = New System.Drawing.Point(194, 181)
        Me.TypeBoxM4.Name = "TypeBoxM4"
        Me.TypeBoxM4.Size = New System.Drawing.Size(75, 21)
        Me.TypeBoxM4.TabIndex = 15
        '
        'DeltaBoxM4
        '
        Me.DeltaBoxM4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DeltaBoxM4.FormattingEnabled = True
        Me.DeltaBoxM4.Items.AddRange(New Object() {"Off", "1", "2", "3", "4", "5", "6"})
        Me.DeltaBoxM4.Location = New System.Drawing.Point(274, 181)
        Me.DeltaBoxM4.Name = "DeltaBoxM4"
        Me.DeltaBoxM4.Size = New System.Drawing.Size(45, 21)
        Me.DeltaBoxM4.TabIndex = 16
        '
        'LabelM5
        '
        Me.LabelM5.AutoSize = True
        Me.LabelM5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelM5.Location = New System.Drawing.Point(14, 215)
        Me.LabelM5.Name = "LabelM5"
        Me.LabelM5.Size = New System.Drawing.Size(61, 13)
        Me.LabelM5.TabIndex = 45
        Me.LabelM5.Text = "Marker 5:"
        Me.LabelM5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FreqBoxM5
        '
        Me.FreqBoxM5.Location = New System.Drawing.Point(87, 214)
        Me.FreqBoxM5.MaxLength = 20
        Me.FreqBoxM5.Name = "FreqBoxM5"
        Me.FreqBoxM5.Size = New System.Drawing.Size(80, 20)
        Me.FreqBoxM5.TabIndex = 17
        '
        'VisCheckM5
        '
        Me.VisCheckM5.AutoSize = True
        Me.VisCheckM5.Location = New System.Drawing.Point(174, 217)
        Me.VisCheckM5.Name = "VisCheckM5"
        Me.VisCheckM5.Size = New System.Drawing.Size(15, 14)
        Me.VisCheckM5.TabIndex = 18
        Me.VisCheckM5.UseVisualStyleBackColor = True
        '
        'TypeBoxM5
        '
        Me.TypeBoxM5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TypeBoxM5.FormattingEnabled = True
        Me.TypeBoxM5.Items.AddRange(New Object() {"Triangle", "Line"})
        Me.TypeBoxM5.Location = New System.Drawing.Point(194, 213)
        Me.TypeBoxM5.Name = "TypeBoxM5"
        Me.TypeBoxM5.Size = New System.Drawing.Size(75, 21)
        Me.TypeBoxM5.TabIndex = 19
        '
        'DeltaBoxM5
        '
        Me.DeltaBoxM5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DeltaBoxM5.FormattingEnabled = True
        Me.DeltaBoxM5.Items.AddRange(New Object() {"Off", "1", "2", "3", "4", "5", "6"})
        Me.DeltaBoxM5.Location = New System.Drawing.Point(274, 213)
        Me.DeltaBoxM5.Name = "DeltaBoxM5"
        Me.DeltaBoxM5.Size = New System.Drawing.Size(45, 21)
        Me.DeltaBoxM5.TabIndex = 20
        '
        'LabelM6
        '
        Me.LabelM6.AutoSize = True
        Me.LabelM6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelM6.Location = New System.Drawing.Point(14, 247)
        Me.LabelM6.Name = "LabelM6"
        Me.LabelM6.Size = New System.Drawing.Size(61, 13)
        Me.LabelM6.TabIndex = 46
        Me.LabelM6.Text = "Marker 6:"
        Me.LabelM6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FreqBoxM6
        '
        Me.FreqBoxM6.Location = New System.Drawing.Point(87, 246)
        Me.FreqBoxM6.MaxLength = 20
        Me.FreqBoxM6.Name = "FreqBoxM6"
        Me.FreqBoxM6.Size = New System.Drawing.Size(80, 20)
        Me.FreqBoxM6.TabIndex = 21
        '
        'VisCheckM6
        '
        Me.VisCheckM6.AutoSize = True
        Me.VisCheckM6.Location = New System.Drawing.Point(174, 249)
        Me.VisCheckM6.Name = "VisCheckM6"
        Me.VisCheckM6.Size = New System.Drawing.Size(15, 14)
        Me.VisCheckM6.TabIndex = 22
        Me.VisCheckM6.UseVisualStyleBackColor = True
        '
        'TypeBoxM6
        '
        Me.TypeBoxM6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TypeBoxM6.FormattingEnabled = True
        Me.TypeBoxM6.Items.AddRange(New Object() {"Triangle", "Line"})
        Me.TypeBoxM6.Location = New System.Drawing.Point(194, 245)
        Me.TypeBoxM6.Name = "TypeBoxM6"
        Me.TypeBoxM6.Size = New System.Drawing.Size(75, 21)
        Me.TypeBoxM6.TabIndex = 23
        '
        'DeltaBoxM6
        '
        Me.DeltaBoxM6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DeltaBoxM6.FormattingEnabled = True
        Me.DeltaBoxM6.Items.AddRange(New Object() {"Off", "1", "2", "3", "4", "5", "6"})
        Me.DeltaBoxM6.Location = New System.Drawing.Point(274, 245)
        Me.DeltaBoxM6.Name = "DeltaBoxM6"
        Me.DeltaBoxM6.Size = New System.Drawing.Size(45, 21)
        Me.DeltaBoxM6.TabIndex = 24
        '
        'OK3
        '
        Me.OK3.Location = New System.Drawing.Point(35, 345)
        Me.OK3.Name = "OK3"
        Me.OK3.Size = New System.Drawing.Size(75, 25)
        Me.OK3.TabIndex = 25
        Me.OK3.Text = "OK"
        '
        'Cancel3
        '
        Me.Cancel3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel3.Location = New System.Drawing.Point(255, 345)
        Me.Cancel3.Name = "Cancel3"
        Me.Cancel3.Size = New System.Drawing.Size(75, 25)
        Me.Cancel3.TabIndex = 25
        Me.Cancel3.Text = "Cancel"
        '
        'Limits1Page
        '
        Me.Limits1Page.Controls.Add(Me.SimpleLimitGroupBox)
        Me.Limits1Page.Controls.Add(Me.OK4)
        Me.Limits1Page.Controls.Add(Me.Cancel4)
        Me.Limits1Page.Location = New System.Drawing.Point(4, 22)
        Me.Limits1Page.Name = "Limits1Page"
        Me.Limits1Page.Padding = New System.Windows.Forms.Padding(5, 10, 5, 10)
        Me.Limits1Page.Size = New System.Drawing.Size(354, 380)
        Me.Limits1Page.TabIndex = 1
        Me.Limits1Page.Text = "Limits 1"
        Me.Limits1Page.UseVisualStyleBackColor = True
        '
        'SimpleLimitGroupBox
        '
        Me.SimpleLimitGroupBox.Controls.Add(Me.RefInstruction2)
        Me.SimpleLimitGroupBox.Controls.Add(Me.RefInstruction1)
        Me.SimpleLimitGroupBox.Controls.Add(Me.RefXLabel)
        Me.SimpleLimitGroupBox.Controls.Add(Me.RefYLabel)
        Me.SimpleLimitGroupBox.Controls.Add(Me.RefXBox)
        Me.SimpleLimitGroupBox.Controls.Add(Me.RefYBox)
        Me.SimpleLimitGroupBox.Controls.Add(Me.ReferenceLabel)
        Me.SimpleLimitGroupBox.Controls.Add(Me.PickUpper)
        Me.SimpleLimitGroupBox.Controls.Add(Me.PickLower)
        Me.SimpleLimitGroupBox.Controls.Add(Me.PredefLabel)
        Me.SimpleLimitGroupBox.Controls.Add(Me.LimitVisCheck)
        Me.SimpleLimitGroupBox.Controls.Add(Me.PredefLimitList)
        Me.SimpleLimitGroupBox.Location = New System.Drawing.Point(10, 13)
        Me.SimpleLimitGroupBox.Name = "SimpleLimitGroupBox"
        Me.SimpleLimitGroupBox.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.SimpleLimitGroupBox.Size = New System.Drawing.Size(330, 245)
        Me.SimpleLimitGroupBox.TabIndex = 79
        Me.SimpleLimitGroupBox.TabStop = False
        Me.SimpleLimitGroupBox.Text = "Simple Limit Settings"
        '
        'RefInstruction2
        '
        Me.RefInstruction2.AutoSize = True
        Me.RefInstruction2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RefInstruction2.Location = New System.Drawing.Point(13, 218)
        Me.RefInstruction2.Name = "RefInstruction2"
        Me.RefInstruction2.Size = New System.Drawing.Size(132, 13)
        Me.RefInstruction2.TabIndex = 1017
        Me.RefInstruction2.Text = "are all relative to this point."
        '
        'RefInstruction1
        '
        Me.RefInstruction1.AutoSize = True
        Me.RefInstruction1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RefInstruction1.Location = New System.Drawing.Point(13, 205)
        Me.RefInstruction1.Name = "RefInstruction1"
        Me.RefInstruction1.Size = New System.Drawing.Size(224, 13)
        Me.RefInstruction1.TabIndex = 1016
        Me.RefInstruction1.Text = "Relative limit points (relative MHz or dBc units)"
        '
        'RefXLabel
        '
        Me.RefXLabel.AutoSize = True
        Me.RefXLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RefXLabel.Location = New System.Drawing.Point(108, 180)
        Me.RefXLabel.Name = "RefXLabel"
        Me.RefXLabel.Size = New System.Drawing.Size(32, 13)
        Me.RefXLabel.TabIndex = 1014
        Me.RefXLabel.Text = "MHz"
        '
        'RefYLabel
        '
        Me.RefYLabel.AutoSize = True
        Me.RefYLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RefYLabel.Location = New System.Drawing.Point(268, 180)
        Me.RefYLabel.Name = "RefYLabel"
        Me.RefYLabel.Size = New System.Drawing.Size(31, 13)
        Me.RefYLabel.TabIndex = 1015
        Me.RefYLabel.Text = "dBm"
        '
        'RefXBox
        '
        Me.RefXBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RefXBox.Location = New System.Drawing.Point(22, 177)
        Me.RefXBox.MaxLength = 20
        Me.RefXBox.Name = "RefXBox"
        Me.RefXBox.Size = New System.Drawing.Size(80, 20)
        Me.RefXBox.TabIndex = 1004
        '
        'RefYBox
        '
        Me.RefYBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RefYBox.Location = New System.Drawing.Point(152, 177)
        Me.RefYBox.MaxLength = 20
        Me.RefYBox.Name = "RefYBox"
        Me.RefYBox.Size = New System.Drawing.Size(110, 20)
        Me.RefYBox.TabIndex = 1005
        '
        'ReferenceLabel
        '
        Me.ReferenceLabel.AutoSize = True
        Me.ReferenceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceLabel.Location = New System.Drawing.Point(13, 155)
        Me.ReferenceLabel.Name = "ReferenceLabel"
        Me.ReferenceLabel.Size = New System.Drawing.Size(99, 13)
        Me.ReferenceLabel.TabIndex = 1003
        Me.ReferenceLabel.Text = "Reference Point"
        '
        'PickUpper
        '
        Me.PickUpper.AutoSize = True
        Me.PickUpper.Location = New System.Drawing.Point(38, 25)
        Me.PickUpper.Name = "PickUpper"
        Me.PickUpper.Size = New System.Drawing.Size(89, 17)
        Me.PickUpper.TabIndex = 0
        Me.PickUpper.TabStop = True
        Me.PickUpper.Text = "Upper Limit"
        Me.PickUpper.UseVisualStyleBackColor = True
        '
        'PickLower
        '
        Me.PickLower.AutoSize = True
        Me.PickLower.Location = New System.Drawing.Point(153, 25)
        Me.PickLower.Name = "PickLower"
        Me.PickLower.Size = New System.Drawing.Size(89, 17)
        Me.PickLower.TabIndex = 1
        Me.PickLower.TabStop = True
        Me.PickLower.Text = "Lower Limit"
        Me.PickLower.UseVisualStyleBackColor = True
        '
        'PredefLabel
        '
        Me.PredefLabel.AutoSize = True
        Me.PredefLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PredefLabel.Location = New System.Drawing.Point(13, 106)
        Me.PredefLabel.Name = "PredefLabel"
        Me.PredefLabel.Size = New System.Drawing.Size(108, 13)
        Me.PredefLabel.TabIndex = 999
        Me.PredefLabel.Text = "Predefined Limits:"
        '
        'LimitVisCheck
        '
        Me.LimitVisCheck.AutoSize = True
        Me.LimitVisCheck.Location = New System.Drawing.Point(72, 62)
        Me.LimitVisCheck.Name = "LimitVisCheck"
        Me.LimitVisCheck.Size = New System.Drawing.Size(121, 17)
        Me.LimitVisCheck.TabIndex = 32
        Me.LimitVisCheck.Text = "Limit Line Visible"
        Me.LimitVisCheck.UseVisualStyleBackColor = True
        '
        'PredefLimitList
        '
        Me.PredefLimitList.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.PredefLimitList.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.PredefLimitList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PredefLimitList.FormattingEnabled = True
        Me.PredefLimitList.Location = New System.Drawing.Point(127, 103)
        Me.PredefLimitList.Name = "PredefLimitList"
        Me.PredefLimitList.Size = New System.Drawing.Size(158, 21)
        Me.PredefLimitList.TabIndex = 31
        '
        'OK4
        '
        Me.OK4.Location = New System.Drawing.Point(35, 345)
        Me.OK4.Name = "OK4"
        Me.OK4.Size = New System.Drawing.Size(75, 25)
        Me.OK4.TabIndex = 25
        Me.OK4.Text = "OK"
        '
        'Cancel4
        '
        Me.Cancel4.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel4.Location = New System.Drawing.Point(255, 345)
        Me.Cancel4.Name = "Cancel4"
        Me.Cancel4.Size = New System.Drawing.Size(75, 25)
        Me.Cancel4.TabIndex = 25
        Me.Cancel4.Text = "Cancel"
        '
        'Limits2Page
        '
        Me.Limits2Page.Controls.Add(Me.AdvancedLimitGroup)
        Me.Limits2Page.Controls.Add(Me.OK5)
        Me.Limits2Page.Controls.Add(Me.Cancel5)
        Me.Limits2Page.Controls.Add(Me.LimitPointGroupBox)
        Me.Limits2Page.Location = New System.Drawing.Point(4, 22)
        Me.Limits2Page.Name = "Limits2Page"
        Me.Limits2Page.Padding = New System.Windows.Forms.Padding(3)
        Me.Limits2Page.Size = New System.Drawing.Size(354, 380)
        Me.Limits2Page.TabIndex = 6
        Me.Limits2Page.Text = "Limits 2"
        Me.Limits2Page.UseVisualStyleBackColor = True
        '
        'AdvancedLimitGroup
        '
        Me.AdvancedLimitGroup.Controls.Add(Me.YlimUnits_Label)
        Me.AdvancedLimitGroup.Controls.Add(Me.YlimDisplayUnits)
        Me.AdvancedLimitGroup.Controls.Add(Me.YLimRawUnits)
        Me.AdvancedLimitGroup.Controls.Add(Me.Xrel_Box)
        Me.AdvancedLimitGroup.Controls.Add(Me.CustomWarning)
        Me.AdvancedLimitGroup.Controls.Add(Me.LimitNameBox)
        Me.AdvancedLimitGroup.Controls.Add(Me.LimitNameLabel)
        Me.AdvancedLimitGroup.Location = New System.Drawing.Point(10, 13)
        Me.AdvancedLimitGroup.Name = "AdvancedLimitGroup"
        Me.AdvancedLimitGroup.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.AdvancedLimitGroup.Size = New System.Drawing.Size(330, 103)
        Me.AdvancedLimitGroup.TabIndex = 1053
        Me.AdvancedLimitGroup.TabStop = False
        Me.AdvancedLimitGroup.Text = "Advanced Settings"
        '
        'YlimUnits_Label
        '
        Me.YlimUnits_Label.AutoSize = True
        Me.YlimUnits_Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YlimUnits_Label.Location = New System.Drawing.Point(208, 18)
        Me.YlimUnits_Label.Name = "YlimUnits_Label"
        Me.YlimUnits_Label.Size = New System.Drawing.Size(109, 13)
        Me.YlimUnits_Label.TabIndex = 1054
        Me.YlimUnits_Label.Text = "Show Y-values in:"
        '
        'YlimDisplayUnits
        '
        Me.YlimDisplayUnits.AutoSize = True
        Me.YlimDisplayUnits.Location = New System.Drawing.Point(211, 57)
        Me.YlimDisplayUnits.Name = "YlimDisplayUnits"
        Me.YlimDisplayUnits.Size = New System.Drawing.Size(99, 17)
        Me.YlimDisplayUnits.TabIndex = 1053
        Me.YlimDisplayUnits.TabStop = True
        Me.YlimDisplayUnits.Text = "Display Units"
        Me.YlimDisplayUnits.UseVisualStyleBackColor = True
        Me.YlimDisplayUnits.Visible = False
        '
        'YLimRawUnits
        '
        Me.YLimRawUnits.AutoSize = True
        Me.YLimRawUnits.Location = New System.Drawing.Point(211, 37)
        Me.YLimRawUnits.Name = "YLimRawUnits"
        Me.YLimRawUnits.Size = New System.Drawing.Size(49, 17)
        Me.YLimRawUnits.TabIndex = 1052
        Me.YLimRawUnits.TabStop = True
        Me.YLimRawUnits.Text = "dBm"
        Me.YLimRawUnits.UseVisualStyleBackColor = True
        '
        'Xrel_Box
        '
        Me.Xrel_Box.AutoSize = True
        Me.Xrel_Box.Location = New System.Drawing.Point(15, 77)
        Me.Xrel_Box.Name = "Xrel_Box"
        Me.Xrel_Box.Size = New System.Drawing.Size(171, 17)
        Me.Xrel_Box.TabIndex = 1047
        Me.Xrel_Box.Text = "Use relative frequencies?"
        Me.Xrel_Box.UseVisualStyleBackColor = True
        '
        'CustomWarning
        '
        Me.CustomWarning.AutoSize = True
        Me.CustomWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustomWarning.ForeColor = System.Drawing.Color.Red
        Me.CustomWarning.Location = New System.Drawing.Point(26, 47)
        Me.CustomWarning.Name = "CustomWarning"
        Me.CustomWarning.Size = New System.Drawing.Size(144, 18)
        Me.CustomWarning.TabIndex = 1050
        Me.CustomWarning.Text = "Custom Limit Line"
        '
        'LimitNameBox
        '
        Me.LimitNameBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimitNameBox.Location = New System.Drawing.Point(51, 20)
        Me.LimitNameBox.MaxLength = 20
        Me.LimitNameBox.Name = "LimitNameBox"
        Me.LimitNameBox.Size = New System.Drawing.Size(135, 20)
        Me.LimitNameBox.TabIndex = 1049
        '
        'LimitNameLabel
        '
        Me.LimitNameLabel.AutoSize = True
        Me.LimitNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimitNameLabel.Location = New System.Drawing.Point(6, 23)
        Me.LimitNameLabel.Name = "LimitNameLabel"
        Me.LimitNameLabel.Size = New System.Drawing.Size(39, 13)
        Me.LimitNameLabel.TabIndex = 1048
        Me.LimitNameLabel.Text = "Name"
        '
        'OK5
        '
        Me.OK5.Location = New System.Drawing.Point(35, 345)
        Me.OK5.Name = "OK5"
        Me.OK5.Size = New System.Drawing.Size(75, 25)
        Me.OK5.TabIndex = 25
        Me.OK5.Text = "OK"
        '
        'Cancel5
        '
        Me.Cancel5.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel5.Location = New System.Drawing.Point(255, 345)
        Me.Cancel5.Name = "Cancel5"
        Me.Cancel5.Size = New System.Drawing.Size(75, 25)
        Me.Cancel5.TabIndex = 25
        Me.Cancel5.Text = "Cancel"
        '
        'LimitPointGroupBox
        '
        Me.LimitPointGroupBox.Controls.Add(Me.Yrel_Label2)
        Me.LimitPointGroupBox.Controls.Add(Me.PrevButton)
        Me.LimitPointGroupBox.Controls.Add(Me.NextButton)
        Me.LimitPointGroupBox.Controls.Add(Me.LabelL2)
        Me.LimitPointGroupBox.Controls.Add(Me.Yrel_Box2)
        Me.LimitPointGroupBox.Controls.Add(Me.LimX5)
        Me.LimitPointGroupBox.Controls.Add(Me.Yrel_Box1)
        Me.LimitPointGroupBox.Controls.Add(Me.LimX2)
        Me.LimitPointGroupBox.Controls.Add(Me.Yrel_Label1)
        Me.LimitPointGroupBox.Controls.Add(Me.LabelL4)
        Me.LimitPointGroupBox.Controls.Add(Me.Yrel_Box3)
        Me.LimitPointGroupBox.Controls.Add(Me.LimEn5)
        Me.LimitPointGroupBox.Controls.Add(Me.Yrel_Box4)
        Me.LimitPointGroupBox.Controls.Add(Me.LimY2)
        Me.LimitPointGroupBox.Controls.Add(Me.Yrel_Box5)
        Me.LimitPointGroupBox.Controls.Add(Me.LimYLabel)
        Me.LimitPointGroupBox.Controls.Add(Me.LimEn2)
        Me.LimitPointGroupBox.Controls.Add(Me.LimY4)
        Me.LimitPointGroupBox.Controls.Add(Me.LimEn1)
        Me.LimitPointGroupBox.Controls.Add(Me.LimY5)
        Me.LimitPointGroupBox.Controls.Add(Me.LimX1)
        Me.LimitPointGroupBox.Controls.Add(Me.LimXLabel)
        Me.LimitPointGroupBox.Controls.Add(Me.VisCheckLimitLabel)
        Me.LimitPointGroupBox.Controls.Add(Me.LimEn4)
        Me.LimitPointGroupBox.Controls.Add(Me.LimY3)
        Me.LimitPointGroupBox.Controls.Add(Me.LabelL5)
        Me.LimitPointGroupBox.Controls.Add(Me.LabelL3)
        Me.LimitPointGroupBox.Controls.Add(Me.LimX3)
        Me.LimitPointGroupBox.Controls.Add(Me.LimY1)
        Me.LimitPointGroupBox.Controls.Add(Me.LabelL1)
        Me.LimitPointGroupBox.Controls.Add(Me.LimEn3)
        Me.LimitPointGroupBox.Controls.Add(Me.LimX4)
        Me.LimitPointGroupBox.Location = New System.Drawing.Point(10, 122)
        Me.LimitPointGroupBox.Name = "LimitPointGroupBox"
        Me.LimitPointGroupBox.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.LimitPointGroupBox.Size = New System.Drawing.Size(330, 215)
        Me.LimitPointGroupBox.TabIndex = 1043
        Me.LimitPointGroupBox.TabStop = False
        Me.LimitPointGroupBox.Text = "Limit Points"
        '
        'Yrel_Label2
        '
        Me.Yrel_Label2.AutoSize = True
        Me.Yrel_Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Yrel_Label2.Location = New System.Drawing.Point(264, 25)
        Me.Yrel_Label2.Name = "Yrel_Label2"
        Me.Yrel_Label2.Size = New System.Drawing.Size(48, 13)
        Me.Yrel_Label2.TabIndex = 1052
        Me.Yrel_Label2.Text = "power?"
        '
        'PrevButton
        '
        Me.PrevButton.Location = New System.Drawing.Point(50, 182)
        Me.PrevButton.Name = "PrevButton"
        Me.PrevButton.Size = New System.Drawing.Size(75, 25)
        Me.PrevButton.TabIndex = 1035
        Me.PrevButton.Text = "<< Prev"
        '
        'NextButton
        '
        Me.NextButton.Location = New System.Drawing.Point(205, 182)
        Me.NextButton.Name = "NextButton"
        Me.NextButton.Size = New System.Drawing.Size(75, 25)
        Me.NextButton.TabIndex = 1036
        Me.NextButton.Text = "Next >>"
        '
        'LabelL2
        '
        Me.LabelL2.AutoSize = True
        Me.LabelL2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelL2.Location = New System.Drawing.Point(6, 72)
        Me.LabelL2.Name = "LabelL2"
        Me.LabelL2.Size = New System.Drawing.Size(25, 13)
        Me.LabelL2.TabIndex = 1019
        Me.LabelL2.Text = "12:"
        '
        'Yrel_Box2
        '
        Me.Yrel_Box2.AutoSize = True
        Me.Yrel_Box2.Location = New System.Drawing.Point(278, 74)
        Me.Yrel_Box2.Name = "Yrel_Box2"
        Me.Yrel_Box2.Size = New System.Drawing.Size(15, 14)
        Me.Yrel_Box2.TabIndex = 1039
        Me.Yrel_Box2.UseVisualStyleBackColor = True
        '
        'LimX5
        '
        Me.LimX5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimX5.Location = New System.Drawing.Point(36, 151)
        Me.LimX5.MaxLength = 20
        Me.LimX5.Name = "LimX5"
        Me.LimX5.Size = New System.Drawing.Size(70, 20)
        Me.LimX5.TabIndex = 1032
        '
        'Yrel_Box1
        '
        Me.Yrel_Box1.AutoSize = True
        Me.Yrel_Box1.Location = New System.Drawing.Point(278, 47)
        Me.Yrel_Box1.Name = "Yrel_Box1"
        Me.Yrel_Box1.Size = New System.Drawing.Size(15, 14)
        Me.Yrel_Box1.TabIndex = 1038
        Me.Yrel_Box1.UseVisualStyleBackColor = True
        '
        'LimX2
        '
        Me.LimX2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimX2.Location = New System.Drawing.Point(36, 70)
        Me.LimX2.MaxLength = 20
        Me.LimX2.Name = "LimX2"
        Me.LimX2.Size = New System.Drawing.Size(70, 20)
        Me.LimX2.TabIndex = 1020
        '
        'Yrel_Label1
        '
        Me.Yrel_Label1.AutoSize = True
        Me.Yrel_Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Yrel_Label1.Location = New System.Drawing.Point(250, 12)
        Me.Yrel_Label1.Name = "Yrel_Label1"
        Me.Yrel_Label1.Size = New System.Drawing.Size(75, 13)
        Me.Yrel_Label1.TabIndex = 1037
        Me.Yrel_Label1.Text = "Use relative"
        '
        'LabelL4
        '
        Me.LabelL4.AutoSize = True
        Me.LabelL4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelL4.Location = New System.Drawing.Point(6, 126)
        Me.LabelL4.Name = "LabelL4"
        Me.LabelL4.Size = New System.Drawing.Size(25, 13)
        Me.LabelL4.TabIndex = 1027
        Me.LabelL4.Text = "14:"
        '
        'Yrel_Box3
        '
        Me.Yrel_Box3.AutoSize = True
        Me.Yrel_Box3.Location = New System.Drawing.Point(278, 101)
        Me.Yrel_Box3.Name = "Yrel_Box3"
        Me.Yrel_Box3.Size = New System.Drawing.Size(15, 14)
        Me.Yrel_Box3.TabIndex = 1040
        Me.Yrel_Box3.UseVisualStyleBackColor = True
        '
        'LimEn5
        '
        Me.LimEn5.AutoSize = True
        Me.LimEn5.Location = New System.Drawing.Point(223, 155)
        Me.LimEn5.Name = "LimEn5"
        Me.LimEn5.Size = New System.Drawing.Size(15, 14)
        Me.LimEn5.TabIndex = 1034
        Me.LimEn5.UseVisualStyleBackColor = True
        '
        'Yrel_Box4
        '
        Me.Yrel_Box4.AutoSize = True
        Me.Yrel_Box4.Location = New System.Drawing.Point(278, 128)
        Me.Yrel_Box4.Name = "Yrel_Box4"
        Me.Yrel_Box4.Size = New System.Drawing.Size(15, 14)
        Me.Yrel_Box4.TabIndex = 1041
        Me.Yrel_Box4.UseVisualStyleBackColor = True
        '
        'LimY2
        '
        Me.LimY2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimY2.Location = New System.Drawing.Point(118, 70)
        Me.LimY2.MaxLength = 20
        Me.LimY2.Name = "LimY2"
        Me.LimY2.Size = New System.Drawing.Size(90, 20)
        Me.LimY2.TabIndex = 1021
        '
        'Yrel_Box5
        '
        Me.Yrel_Box5.AutoSize = True
        Me.Yrel_Box5.Location = New System.Drawing.Point(278, 155)
        Me.Yrel_Box5.Name = "Yrel_Box5"
        Me.Yrel_Box5.Size = New System.Drawing.Size(15, 14)
        Me.Yrel_Box5.TabIndex = 1042
        Me.Yrel_Box5.UseVisualStyleBackColor = True
        '
        'LimYLabel
        '
        Me.LimYLabel.AutoSize = True
        Me.LimYLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimYLabel.Location = New System.Drawing.Point(130, 25)
        Me.LimYLabel.Name = "LimYLabel"
        Me.LimYLabel.Size = New System.Drawing.Size(51, 13)
        Me.LimYLabel.TabIndex = 1013
        Me.LimYLabel.Text = "Y (dBm)"
        Me.LimYLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LimEn2
        '
        Me.LimEn2.AutoSize = True
        Me.LimEn2.Location = New System.Drawing.Point(223, 74)
        Me.LimEn2.Name = "LimEn2"
        Me.LimEn2.Size = New System.Drawing.Size(15, 14)
        Me.LimEn2.TabIndex = 1022
        Me.LimEn2.UseVisualStyleBackColor = True
        '
        'LimY4
        '
        Me.LimY4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimY4.Location = New System.Drawing.Point(118, 124)
        Me.LimY4.MaxLength = 20
        Me.LimY4.Name = "LimY4"
        Me.LimY4.Size = New System.Drawing.Size(90, 20)
        Me.LimY4.TabIndex = 1029
        '
        'LimEn1
        '
        Me.LimEn1.AutoSize = True
        Me.LimEn1.Location = New System.Drawing.Point(223, 47)
        Me.LimEn1.Name = "LimEn1"
        Me.LimEn1.Size = New System.Drawing.Size(15, 14)
        Me.LimEn1.TabIndex = 1018
        Me.LimEn1.UseVisualStyleBackColor = True
        '
        'LimY5
        '
        Me.LimY5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimY5.Location = New System.Drawing.Point(118, 151)
        Me.LimY5.MaxLength = 20
        Me.LimY5.Name = "LimY5"
        Me.LimY5.Size = New System.Drawing.Size(90, 20)
        Me.LimY5.TabIndex = 1033
        '
        'LimX1
        '
        Me.LimX1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimX1.Location = New System.Drawing.Point(36, 43)
        Me.LimX1.MaxLength = 20
        Me.LimX1.Name = "LimX1"
        Me.LimX1.Size = New System.Drawing.Size(70, 20)
        Me.LimX1.TabIndex = 1016
        '
        'LimXLabel
        '
        Me.LimXLabel.AutoSize = True
        Me.LimXLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimXLabel.Location = New System.Drawing.Point(41, 25)
        Me.LimXLabel.Name = "LimXLabel"
        Me.LimXLabel.Size = New System.Drawing.Size(52, 13)
        Me.LimXLabel.TabIndex = 1012
        Me.LimXLabel.Text = "X (MHz)"
        Me.LimXLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VisCheckLimitLabel
        '
        Me.VisCheckLimitLabel.AutoSize = True
        Me.VisCheckLimitLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VisCheckLimitLabel.Location = New System.Drawing.Point(207, 25)
        Me.VisCheckLimitLabel.Name = "VisCheckLimitLabel"
        Me.VisCheckLimitLabel.Size = New System.Drawing.Size(46, 13)
        Me.VisCheckLimitLabel.TabIndex = 1014
        Me.VisCheckLimitLabel.Text = "On/Off"
        Me.VisCheckLimitLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LimEn4
        '
        Me.LimEn4.AutoSize = True
        Me.LimEn4.Location = New System.Drawing.Point(223, 128)
        Me.LimEn4.Name = "LimEn4"
        Me.LimEn4.Size = New System.Drawing.Size(15, 14)
        Me.LimEn4.TabIndex = 1030
        Me.LimEn4.UseVisualStyleBackColor = True
        '
        'LimY3
        '
        Me.LimY3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimY3.Location = New System.Drawing.Point(118, 97)
        Me.LimY3.MaxLength = 20
        Me.LimY3.Name = "LimY3"
        Me.LimY3.Size = New System.Drawing.Size(90, 20)
        Me.LimY3.TabIndex = 1025
        '
        'LabelL5
        '
        Me.LabelL5.AutoSize = True
        Me.LabelL5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelL5.Location = New System.Drawing.Point(6, 153)
        Me.LabelL5.Name = "LabelL5"
        Me.LabelL5.Size = New System.Drawing.Size(25, 13)
        Me.LabelL5.TabIndex = 1031
        Me.LabelL5.Text = "15:"
        '
        'LabelL3
        '
        Me.LabelL3.AutoSize = True
        Me.LabelL3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelL3.Location = New System.Drawing.Point(6, 99)
        Me.LabelL3.Name = "LabelL3"
        Me.LabelL3.Size = New System.Drawing.Size(25, 13)
        Me.LabelL3.TabIndex = 1023
        Me.LabelL3.Text = "13:"
        '
        'LimX3
        '
        Me.LimX3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimX3.Location = New System.Drawing.Point(36, 97)
        Me.LimX3.MaxLength = 20
        Me.LimX3.Name = "LimX3"
        Me.LimX3.Size = New System.Drawing.Size(70, 20)
        Me.LimX3.TabIndex = 1024
        '
        'LimY1
        '
        Me.LimY1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimY1.Location = New System.Drawing.Point(118, 43)
        Me.LimY1.MaxLength = 20
        Me.LimY1.Name = "LimY1"
        Me.LimY1.Size = New System.Drawing.Size(90, 20)
        Me.LimY1.TabIndex = 1017
        '
        'LabelL1
        '
        Me.LabelL1.AutoSize = True
        Me.LabelL1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelL1.Location = New System.Drawing.Point(6, 45)
        Me.LabelL1.Name = "LabelL1"
        Me.LabelL1.Size = New System.Drawing.Size(25, 13)
        Me.LabelL1.TabIndex = 1015
        Me.LabelL1.Text = "11:"
        '
        'LimEn3
        '
        Me.LimEn3.AutoSize = True
        Me.LimEn3.Location = New System.Drawing.Point(223, 101)
        Me.LimEn3.Name = "LimEn3"
        Me.LimEn3.Size = New System.Drawing.Size(15, 14)
        Me.LimEn3.TabIndex = 1026
        Me.LimEn3.UseVisualStyleBackColor = True
        '
        'LimX4
        '
        Me.LimX4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimX4.Location = New System.Drawing.Point(36, 124)
        Me.LimX4.MaxLength = 20
        Me.LimX4.Name = "LimX4"
        Me.LimX4.Size = New System.Drawing.Size(70, 20)
        Me.LimX4.TabIndex = 1028
        '
        'LabelsPage
        '
        Me.LabelsPage.Controls.Add(Me.LabelGroupBox)
        Me.LabelsPage.Controls.Add(Me.OK6)
        Me.LabelsPage.Controls.Add(Me.Cancel6)
        Me.LabelsPage.Location = New System.Drawing.Point(4, 22)
        Me.LabelsPage.Name = "LabelsPage"
        Me.LabelsPage.Padding = New System.Windows.Forms.Padding(5, 10, 5, 10)
        Me.LabelsPage.Size = New System.Drawing.Size(354, 380)
        Me.LabelsPage.TabIndex = 5
        Me.LabelsPage.Text = "Labels"
        Me.LabelsPage.UseVisualStyleBackColor = True
        '
        'LabelGroupBox
        '
        Me.LabelGroupBox.Controls.Add(Me.NameEditBox)
        Me.LabelGroupBox.Controls.Add(Me.ShowHideLabel)
        Me.LabelGroupBox.Controls.Add(Me.UserVisCheck)
        Me.LabelGroupBox.Controls.Add(Me.SerialVisCheck)
        Me.LabelGroupBox.Controls.Add(Me.TitleLabel)
        Me.LabelGroupBox.Controls.Add(Me.TitleBox)
        Me.LabelGroupBox.Controls.Add(Me.TitleVisCheck)
        Me.LabelGroupBox.Controls.Add(Me.SubtitleLabel)
        Me.LabelGroupBox.Controls.Add(Me.DateVisCheck)
        Me.LabelGroupBox.Controls.Add(Me.SubtitleBox)
        Me.LabelGroupBox.Controls.Add(Me.SubtitleVisCheck)
        Me.LabelGroupBox.Controls.Add(Me.NameVisCheck)
        Me.LabelGroupBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelGroupBox.Location = New System.Drawing.Point(10, 13)
        Me.LabelGroupBox.Name = "LabelGroupBox"
        Me.LabelGroupBox.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.LabelGroupBox.Size = New System.Drawing.Size(330, 277)
        Me.LabelGroupBox.TabIndex = 59
        Me.LabelGroupBox.TabStop = False
        '
        'NameEditBox
        '
        Me.NameEditBox.Location = New System.Drawing.Point(13, 124)
        Me.NameEditBox.Multiline = True
        Me.NameEditBox.Name = "NameEditBox"
        Me.NameEditBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.NameEditBox.Size = New System.Drawing.Size(294, 92)
        Me.NameEditBox.TabIndex = 5
        Me.NameEditBox.WordWrap = False
        '
        'ShowHideLabel
        '
        Me.ShowHideLabel.AutoSize = True
        Me.ShowHideLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShowHideLabel.Location = New System.Drawing.Point(263, 12)
        Me.ShowHideLabel.Name = "ShowHideLabel"
        Me.ShowHideLabel.Size = New System.Drawing.Size(45, 13)
        Me.ShowHideLabel.TabIndex = 61
        Me.ShowHideLabel.Text = "Show?"
        '
        'UserVisCheck
        '
        Me.UserVisCheck.AutoSize = True
        Me.UserVisCheck.Location = New System.Drawing.Point(13, 245)
        Me.UserVisCheck.Name = "UserVisCheck"
        Me.UserVisCheck.Size = New System.Drawing.Size(130, 17)
        Me.UserVisCheck.TabIndex = 7
        Me.UserVisCheck.Text = "Show User Name?"
        Me.UserVisCheck.UseVisualStyleBackColor = True
        '
        'SerialVisCheck
        '
        Me.SerialVisCheck.AutoSize = True
        Me.SerialVisCheck.Location = New System.Drawing.Point(175, 222)
        Me.SerialVisCheck.Name = "SerialVisCheck"
        Me.SerialVisCheck.Size = New System.Drawing.Size(118, 17)
        Me.SerialVisCheck.TabIndex = 8
        Me.SerialVisCheck.Text = "Show Unit S/N?"
        Me.SerialVisCheck.UseVisualStyleBackColor = True
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.Location = New System.Drawing.Point(19, 12)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(32, 13)
        Me.TitleLabel.TabIndex = 49
        Me.TitleLabel.Text = "Title"
        '
        'TitleBox
        '
        Me.TitleBox.Location = New System.Drawing.Point(22, 28)
        Me.TitleBox.Name = "TitleBox"
        Me.TitleBox.Size = New System.Drawing.Size(250, 20)
        Me.TitleBox.TabIndex = 0
        '
        'TitleVisCheck
        '
        Me.TitleVisCheck.AutoSize = True
        Me.TitleVisCheck.Location = New System.Drawing.Point(278, 30)
        Me.TitleVisCheck.Name = "TitleVisCheck"
        Me.TitleVisCheck.Size = New System.Drawing.Size(15, 14)
        Me.TitleVisCheck.TabIndex = 1
        Me.TitleVisCheck.UseVisualStyleBackColor = True
        '
        'SubtitleLabel
        '
        Me.SubtitleLabel.AutoSize = True
        Me.SubtitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubtitleLabel.Location = New System.Drawing.Point(19, 54)
        Me.SubtitleLabel.Name = "SubtitleLabel"
        Me.SubtitleLabel.Size = New System.Drawing.Size(50, 13)
        Me.SubtitleLabel.TabIndex = 51
        Me.SubtitleLabel.Text = "Subtitle"
        '
        'DateVisCheck
        '
        Me.DateVisCheck.AutoSize = True
        Me.DateVisCheck.Location = New System.Drawing.Point(13, 222)
        Me.DateVisCheck.Name = "DateVisCheck"
        Me.DateVisCheck.Size = New System.Drawing.Size(132, 17)
        Me.DateVisCheck.TabIndex = 6
        Me.DateVisCheck.Text = "Show Trace Date?"
        Me.DateVisCheck.UseVisualStyleBackColor = True
        '
        'SubtitleBox
        '
        Me.SubtitleBox.Location = New System.Drawing.Point(22, 70)
        Me.SubtitleBox.Name = "SubtitleBox"
        Me.SubtitleBox.Size = New System.Drawing.Size(250, 20)
        Me.SubtitleBox.TabIndex = 2
        '
        'SubtitleVisCheck
        '
        Me.SubtitleVisCheck.AutoSize = True
        Me.SubtitleVisCheck.Location = New System.Drawing.Point(278, 73)
        Me.SubtitleVisCheck.Name = "SubtitleVisCheck"
        Me.SubtitleVisCheck.Size = New System.Drawing.Size(15, 14)
        Me.SubtitleVisCheck.TabIndex = 3
        Me.SubtitleVisCheck.UseVisualStyleBackColor = True
        '
        'NameVisCheck
        '
        Me.NameVisCheck.AutoSize = True
        Me.NameVisCheck.Location = New System.Drawing.Point(20, 101)
        Me.NameVisCheck.Name = "NameVisCheck"
        Me.NameVisCheck.Size = New System.Drawing.Size(137, 17)
        Me.NameVisCheck.TabIndex = 4
        Me.NameVisCheck.Text = "Show Trace Name?"
        Me.NameVisCheck.UseVisualStyleBackColor = True
        '
        'OK6
        '
        Me.OK6.Location = New System.Drawing.Point(35, 345)
        Me.OK6.Name = "OK6"
        Me.OK6.Size = New System.Drawing.Size(75, 25)
        Me.OK6.TabIndex = 25
        Me.OK6.Text = "OK"
        '
        'Cancel6
        '
        Me.Cancel6.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel6.Location = New System.Drawing.Point(255, 345)
        Me.Cancel6.Name = "Cancel6"
        Me.Cancel6.Size = New System.Drawing.Size(75, 25)
        Me.Cancel6.TabIndex = 25
        Me.Cancel6.Text = "Cancel"
        '
        'ConfigTextBox
        '
        Me.ConfigTextBox.Location = New System.Drawing.Point(30, 21)
        Me.ConfigTextBox.Name = "ConfigTextBox"
        Me.ConfigTextBox.Size = New System.Drawing.Size(200, 20)
        Me.ConfigTextBox.TabIndex = 0
        '
        'DirectoryTextBox
        '
        Me.DirectoryTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DirectoryTextBox.Location = New System.Drawing.Point(13, 21)
        Me.DirectoryTextBox.Name = "DirectoryTextBox"
        Me.DirectoryTextBox.Size = New System.Drawing.Size(290, 20)
        Me.DirectoryTextBox.TabIndex = 1
        '
        'OptionWind
        '
        Me.AcceptButton = Me.OK3
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.Cancel4
        Me.ClientSize = New System.Drawing.Size(362, 406)
        Me.Controls.Add(Me.OptionTabs)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionWind"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.OptionTabs.ResumeLayout(False)
        Me.ScalePage.ResumeLayout(False)
        Me.OffsetGroupBox.ResumeLayout(False)
        Me.OffsetGroupBox.PerformLayout()
        Me.XgroupBox.ResumeLayout(False)
        Me.XgroupBox.PerformLayout()
        Me.YgroupBox.ResumeLayout(False)
        Me.YgroupBox.PerformLayout()
        Me.UnitsPage.ResumeLayout(False)
        Me.UnitsGroupBox.ResumeLayout(False)
        Me.UnitsGroupBox.PerformLayout()
        Me.PlotGroupBox.ResumeLayout(False)
        Me.PlotGroupBox.PerformLayout()
        Me.MarkersPage.ResumeLayout(False)
        Me.MarkerGroupBox.ResumeLayout(False)
        Me.MarkerGroupBox.PerformLayout()
        Me.Limits1Page.ResumeLayout(False)
        Me.SimpleLimitGroupBox.ResumeLayout(False)
        Me.SimpleLimitGroupBox.PerformLayout()
        Me.Limits2Page.ResumeLayout(False)
        Me.AdvancedLimitGroup.ResumeLayout(False)
        Me.AdvancedLimitGroup.PerformLayout()
        Me.LimitPointGroupBox.ResumeLayout(False)
        Me.LimitPointGroupBox.PerformLayout()
        Me.LabelsPage.ResumeLayout(False)
        Me.LabelGroupBox.ResumeLayout(False)
        Me.LabelGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
