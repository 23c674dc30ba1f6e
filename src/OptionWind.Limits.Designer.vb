Partial Class OptionWind
    Inherits System.Windows.Forms.Form

    Friend WithEvents PickUpper As System.Windows.Forms.RadioButton
    Friend WithEvents PickLower As System.Windows.Forms.RadioButton
    Friend WithEvents Limits2Page As System.Windows.Forms.TabPage
    Friend WithEvents RefXLabel As System.Windows.Forms.Label
    Friend WithEvents RefYLabel As System.Windows.Forms.Label
    Friend WithEvents OK5 As System.Windows.Forms.Button
    Friend WithEvents Cancel5 As System.Windows.Forms.Button
    Friend WithEvents LimitPointGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PrevButton As System.Windows.Forms.Button
    Friend WithEvents NextButton As System.Windows.Forms.Button
    Friend WithEvents Yrel_Box2 As System.Windows.Forms.CheckBox
    Friend WithEvents Yrel_Box1 As System.Windows.Forms.CheckBox
    Friend WithEvents Yrel_Label1 As System.Windows.Forms.Label
    Friend WithEvents Yrel_Box3 As System.Windows.Forms.CheckBox
    Friend WithEvents Yrel_Box4 As System.Windows.Forms.CheckBox
    Friend WithEvents Yrel_Box5 As System.Windows.Forms.CheckBox
    Friend WithEvents LimEn2 As System.Windows.Forms.CheckBox
    Friend WithEvents LimEn1 As System.Windows.Forms.CheckBox
    Friend WithEvents LimX1 As System.Windows.Forms.TextBox
    Friend WithEvents VisCheckLimitLabel As System.Windows.Forms.Label
    Friend WithEvents LimY3 As System.Windows.Forms.TextBox
    Friend WithEvents LabelL3 As System.Windows.Forms.Label
    Friend WithEvents LimY1 As System.Windows.Forms.TextBox
    Friend WithEvents LimEn3 As System.Windows.Forms.CheckBox
    Friend WithEvents LimX4 As System.Windows.Forms.TextBox
    Friend WithEvents LabelL1 As System.Windows.Forms.Label
    Friend WithEvents LimX3 As System.Windows.Forms.TextBox
    Friend WithEvents LabelL5 As System.Windows.Forms.Label
    Friend WithEvents LimEn4 As System.Windows.Forms.CheckBox
    Friend WithEvents LimXLabel As System.Windows.Forms.Label
    Friend WithEvents LabelL2 As System.Windows.Forms.Label
    Friend WithEvents LimY5 As System.Windows.Forms.TextBox
    Friend WithEvents LimY4 As System.Windows.Forms.TextBox
    Friend WithEvents LimYLabel As System.Windows.Forms.Label
    Friend WithEvents LimY2 As System.Windows.Forms.TextBox
    Friend WithEvents LimEn5 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelL4 As System.Windows.Forms.Label
    Friend WithEvents LimX2 As System.Windows.Forms.TextBox
    Friend WithEvents LimX5 As System.Windows.Forms.TextBox
    Friend WithEvents Xrel_Box As System.Windows.Forms.CheckBox
    Friend WithEvents LimitNameBox As System.Windows.Forms.TextBox
    Friend WithEvents RefInstruction1 As System.Windows.Forms.Label
    Friend WithEvents RefInstruction2 As System.Windows.Forms.Label
    Friend WithEvents CustomWarning As System.Windows.Forms.Label
    Friend WithEvents Yrel_Label2 As System.Windows.Forms.Label
    Friend WithEvents AdvancedLimitGroup As System.Windows.Forms.GroupBox
    Friend WithEvents LimitNameLabel As System.Windows.Forms.Label
    Friend WithEvents YLimRawUnits As System.Windows.Forms.RadioButton
    Friend WithEvents YlimUnits_Label As System.Windows.Forms.Label
    Friend WithEvents YlimDisplayUnits As System.Windows.Forms.RadioButton

    Friend Property O_Options() As GraphOptions
        Get
            Return LocalOptions
        End Get
        Set(ByVal value As GraphOptions)
            LocalOptions = value
        End Set
    End Property
End Class
