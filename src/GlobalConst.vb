''' <summary>
''' Holds the program's compile-time constants together with one shared set of built-in limit-line
''' definitions. The Integer constants act as enumeration values and list positions, and the path
''' strings name fixed folders. Predefs is created once, when the class's shared fields are first
''' initialized, and its constructor calls each builder method in turn to fill every LimitDef field.
''' Each multi-point definition is a table of X/Y points running from -10000 up to GlobalMaxFreq,
''' with a level of 0 at X 0, and most are mirror images about that centre. CableClass is a small
''' value type whose setters trim, cap or clamp each value as it is assigned.
''' </summary>
Friend Class GlobalConst
    Friend Const SplashDelay As Integer = 3000

    Friend Const AmountToZoom As Double = 2.0
    Friend Const LimitPerPage As Integer = 5

    Friend Const Const_CopyrightInfo As String = "Copyright Example Corp. Copyright 2013"
    Friend Const GlobalMinFreq As Double = 0.0
    Friend Const GlobalMaxFreq As Double = 10000.0
    Friend Const ProENull As Double = -999.0
    Friend Const XNull As Double = -21000.0

    ''' <summary>
    ''' The four table IDs are declared out of numeric order, but together they cover 0 through 3
    ''' with no gaps or repeats.
    ''' </summary>
    Friend Const Marker_Table As Integer = 0
    Friend Const Sweep_Table As Integer = 3
    Friend Const PassFail_Table As Integer = 2
    Friend Const LimitDef_Table As Integer = 1

    Friend Const MaxTime As Integer = 20
    ''' <summary>
    ''' These equal the Directory (16) and ReadOnly (1) bits of the Visual Basic FileAttribute
    ''' enumeration, so they can be tested with And in the same way as those flags.
    ''' </summary>
    Friend Const _Dir As Integer = 16
    Friend Const _ReadOnly As Integer = 1

    ''' <summary>
    ''' Each "External" path differs from its partner only in its root folder. The sub-folder names
    ''' are the same on both roots.
    ''' </summary>
    Friend Const TracesPath As String = "\FlashFX Disk\My Traces"
    Friend Const ExternalTracesPath As String = "\Hard Disk\My Traces"
    Friend Const PicturesPath As String = "\FlashFX Disk\My Pictures"
    Friend Const ExternalPicturesPath As String = "\Hard Disk\My Pictures"
    Friend Const SetupPath As String = "\FlashFX Disk\My Setups"
    Friend Const CalPath As String = "\FlashFX Disk\My Cals"
    Friend Const SystemPath As String = "\FlashFX Disk"

    Friend Const NumDivs As Integer = 10
    Friend Const NumLimitLines As Integer = 1
    Friend Const NumLimitPoints As Integer = 29
    Friend Const NumMarkers As Integer = 5
    ''' <summary>
    ''' MostPoints and SpecAnPoints hold the same count, 11265, so code that sizes a buffer from
    ''' either one gets the same length.
    ''' </summary>
    Friend Const MostPoints As Integer = 11265
    Friend Const SpecAnPoints As Integer = 11265
    Friend Const LimLength As Integer = 31
    Friend Const NumLimitMasks As Integer = 100
    ''' <summary>
    ''' The six bounds form three contiguous, non-overlapping index ranges: 0–5 (six slots), 6–37
    ''' (32 slots) and 38–69 (32 slots). A single table indexed by all of them needs 70 entries.
    ''' </summary>
    Friend Const StartMarker As Integer = 0
    Friend Const EndMarker As Integer = 5
    Friend Const StartUpper As Integer = 6
    Friend Const EndUpper As Integer = 37
    Friend Const StartLower As Integer = 38
    Friend Const EndLower As Integer = 69
    Friend Const NumDigitsInRound As Integer = 6
    ''' <summary>
    ''' Dividing by this scales a value down by one million, so 915,000,000 becomes 915.
    ''' </summary>
    Friend Const FreqUnitRatio As Double = 1000000.0
    Friend Const MinPowerdBm As Double = -500.0
    ''' <summary>
    ''' This floor agrees with MinPowerdBm: -500 dBm is 10^-50 mW, which is 10^-53 W.
    ''' </summary>
    Friend Const MinPowerW As Double = 1.0E-53
    Friend Const MinPowerV As Double = 2.0E-26
    Friend Const MinAntFactor As Double = -160.0
    Friend Const MinReturnLoss As Double = -100.0
    Friend Const SpeedOfLight As Double = 300.0
    ''' <summary>
    ''' This is computed at compile time from SpeedOfLight and gives 150. Editing SpeedOfLight
    ''' changes both constants.
    ''' </summary>
    Friend Const SpeedOfLightDiv2 As Double = SpeedOfLight / 2.0

    Friend Const Const_NumRecentFiles As Integer = 5

    Friend Const Const_TraceFileSize As Integer = (18000)

    ''' <summary>
    ''' Revision 5 is the newest, and each ParserN pair gives the major/minor numbers that go with
    ''' revision N: 5 gives 1.2, 4 gives 1.1 and 3 gives 1.0.
    ''' </summary>
    Friend Const Const_LatestFormatRev As Integer = (5)
    Friend Const Const_Parser5_Major As Integer = 1
    Friend Const Const_Parser5_Minor As Integer = 2
    Friend Const Const_Parser4_Major As Integer = 1
    Friend Const Const_Parser4_Minor As Integer = 1
    Friend Const Const_Parser3_Major As Integer = 1
    Friend Const Const_Parser3_Minor As Integer = 0


    'Must update SetupSettings Properties when adding items here
    Friend Const ID_ClassVNA As Integer = 1
    Friend Const ID_ClassSpecAn As Integer = 2

    ''' <summary>
    ''' The measurement IDs run from 20 to 29 but skip 24 and 25. A bare number in that gap is not
    ''' one of these measurements.
    ''' </summary>
    Friend Const ID_GenSpecAn As Integer = 20
    Friend Const ID_OccBW As Integer = 21
    Friend Const ID_ChanPow As Integer = 22
    Friend Const ID_AdjChanPow As Integer = 23
    Friend Const ID_Demod As Integer = 26
    Friend Const ID_CarToInt As Integer = 27
    Friend Const ID_TimeDom As Integer = 28
    Friend Const ID_FieldStr As Integer = 29

    'Do not modify these values - a lot of other program logic depends on them
    Friend Const ID_Match As Integer = 1
    Friend Const ID_DTF As Integer = 2
    Friend Const ID_Cable As Integer = 3
    Friend Const ID_Gain As Integer = 4

    ''' <summary>
    ''' These unit IDs are not contiguous (0, 6, 8, 9, 10, 16), so they cannot double as zero-based
    ''' list positions the way the bandwidth indices below do.
    ''' </summary>
    Friend Const ID_dBm As Integer = 0
    Friend Const ID_W As Integer = 6
    Friend Const ID_dBuV As Integer = 8
    Friend Const ID_dBmV As Integer = 9
    Friend Const ID_dBV As Integer = 10
    Friend Const ID_V As Integer = 16

    Friend Const ID_AvgPower As Integer = 0
    Friend Const ID_Sample As Integer = 1
    Friend Const ID_NegPeak As Integer = 2
    Friend Const ID_PosPeak As Integer = 3

    ''' <summary>
    ''' The demodulation IDs start at 1, unlike the detector and trace-mode IDs around them, which
    ''' start at 0.
    ''' </summary>
    Friend Const ID_DemodAM As Integer = 1
    Friend Const ID_DemodWideFM As Integer = 2
    Friend Const ID_DemodNarrowFM As Integer = 3

    ''' <summary>
    ''' These trace modes reuse the numbers 0 to 3 that the detector IDs just above also use, so a
    ''' stored value alone does not say which list it belongs to.
    ''' </summary>
    Friend Const ID_ClearWrite As Integer = 0
    Friend Const ID_PeakMaxHold As Integer = 1
    Friend Const ID_PeakMinHold As Integer = 2
    Friend Const ID_AvgOn As Integer = 3

    'Update all listboxes if these change
    Friend Const RBW100Hz As Integer = 0
    Friend Const RBW300Hz As Integer = 1
    Friend Const RBW1kHz As Integer = 2
    Friend Const RBW3kHz As Integer = 3
    Friend Const RBW10kHz As Integer = 4
    Friend Const RBW30kHz As Integer = 5
    Friend Const RBW100kHz As Integer = 6
    Friend Const RBW300kHz As Integer = 7
    Friend Const RBW1MHz As Integer = 8

    'Update all listboxes if these change
    Friend Const VBW10Hz As Integer = 0
    Friend Const VBW30Hz As Integer = 1
    Friend Const VBW100Hz As Integer = 2
    Friend Const VBW300Hz As Integer = 3
    Friend Const VBW1kHz As Integer = 4
    Friend Const VBW3kHz As Integer = 5
    Friend Const VBW10kHz As Integer = 6
    Friend Const VBW30kHz As Integer = 7
    Friend Const VBW100kHz As Integer = 8
    Friend Const VBW300kHz As Integer = 9

    Friend Const MinScale As Integer = 1
    Friend Const MaxScale As Integer = 15

    'Add 24dB preamp
    Friend Const ID_AutoAtten As Integer = 0
    Friend Const ID_0dBAtten As Integer = 1
    Friend Const ID_10dBAtten As Integer = 2
    Friend Const ID_20dBAtten As Integer = 3
    Friend Const ID_30dBAtten As Integer = 4
    Friend Const ID_24dBPreamp As Integer = 5

    'Sets the type of channel and adjacent channel power scale
    Friend Const ID_Percent As Integer = 0
    Friend Const ID_dBc As Integer = 1

    'Sets the markers position on the spectrum analyzer display
    Friend Const ID_MDisplayOff As Integer = 0
    Friend Const ID_TopRight As Integer = 1
    Friend Const ID_BotRight As Integer = 2
    Friend Const ID_BotLeft As Integer = 3
    Friend Const ID_TopLeft As Integer = 4

    'Sets the amount of light set to the display
    Friend Const ID_AutoLight As Integer = 0
    Friend Const ID_HighLight As Integer = 1
    Friend Const ID_MedLight As Integer = 2
    Friend Const ID_LowLight As Integer = 3
    Friend Const ID_CustomLight As Integer = 4

    Friend Const MaxDataSeg As Integer = 200

    ''' <summary>
    ''' The values 20 to 25 also appear among the measurement IDs above, so only the context in
    ''' which a number is read tells these apart.
    ''' </summary>
    Friend Const ID_GenericdB As Integer = 20
    Friend Const ID_VSWR As Integer = 21
    Friend Const ID_RLdB As Integer = 22
    Friend Const ID_Rho As Integer = 23
    Friend Const MatchEff As Integer = 24
    Friend Const ReflectPercent As Integer = 25

    'Used in standard setups.xml
    Friend Const ID_CableLossdB As Integer = 299
    Friend Const ID_GaindB As Integer = 298

    ''' <summary>
    ''' Feet is 0, which is also the default value of an unassigned Integer. A unit field that has
    ''' never been set therefore reads as feet.
    ''' </summary>
    Friend Const ID_Meters As Integer = 1
    Friend Const ID_Feet As Integer = 0
    ''' <summary>
    ''' This is 1 / 0.3048. For example, 10 meters times this is about 32.81 feet, and dividing feet
    ''' by it converts back to meters.
    ''' </summary>
    Friend Const MeterToFeet As Double = 3.28083989501312

    ''' <summary>
    ''' The smoothing levels are ordered from none (0) to high (3), so a larger value means more
    ''' smoothing.
    ''' </summary>
    Friend Const SmoothNone As Integer = 0
    Friend Const SmoothLow As Integer = 1
    Friend Const SmoothMed As Integer = 2
    Friend Const SmoothHigh As Integer = 3

    Friend Const ID_12V As Integer = 0
    Friend Const ID_24V As Integer = 1

#Region "Predefined Limit Lines"
    Friend Const _Line As String = "LINE"
    Friend Const _IBOC_AM As String = "IBOC AM"
    Friend Const _IBOC_FM As String = "IBOC FM"
    Friend Const _DTV_Upper As String = "DTV Upper"
    Friend Const _Cell22_917 As String = "Cell22.917"
    Friend Const _Part90_A As String = "Part90-A"
    Friend Const _Part90_B As String = "Part90-B"
    Friend Const _Part90_C As String = "Part90-C"
    Friend Const _Part90_D As String = "Part90-D"
    Friend Const _Part90_E As String = "Part90-E"
    Friend Const _DTV_Lower As String = "DTV Lower"
    Friend Const _NRSC2A_AM As String = "NRSC2A AM"

    ''' <summary>
    ''' ReadOnly fixes only this reference. The LimitDef fields inside stay assignable, and calling
    ''' one of the public builder methods replaces that single definition with a newly built one,
    ''' discarding any changes made to it.
    ''' </summary>
    Friend Shared ReadOnly Predefs As New PredefinedLimits
    Friend Class PredefinedLimits
        ''' <summary>
        ''' Each field stays Nothing until its builder runs. The constructor runs all twelve
        ''' builders, so every field is set once construction finishes.
        ''' </summary>
        Friend Line As LimitDef
        Friend IBOC_AM As LimitDef
        Friend IBOC_FM As LimitDef
        Friend DTV_Upper As LimitDef
        Friend Cell22_917 As LimitDef
        Friend Part90_A As LimitDef
        Friend Part90_B As LimitDef
        Friend Part90_C As LimitDef
        Friend Part90_D As LimitDef
        Friend Part90_E As LimitDef
        Friend DTV_Lower As LimitDef
        Friend NRSC2A_AM As LimitDef

        ''' <summary>
        ''' Builds a single-point definition at (0, 0) with both relative flags set, the simplest
        ''' shape in the set.
        ''' </summary>
        Public Sub NewLine()
            Line = New LimitDef(0)
            Line.Name = _Line
            Line.Custom = False
            Line.Xrel = True
            Line.Yrel(0) = True
            Line.X(0) = 0.0
            Line.Y(0) = 0.0
        End Sub
        Public Sub NewIBOC_AM()
            Dim i As Integer

            ' The constructor argument, 22, matches the highest point index assigned below. The X
            ' and Y tables are filled from index 0 through 22.
            IBOC_AM = New LimitDef(22)
            IBOC_AM.Name = _IBOC_AM
            IBOC_AM.Custom = False
            IBOC_AM.Xrel = True
            ' The loop bound comes from the object's own NumPoints rather than the literal 22, so
            ' the flag fill follows whatever size the LimitDef reports.
            For i = 0 To IBOC_AM.NumPoints
                IBOC_AM.Yrel(i) = True
            Next
            ' The first point sits at -10000 and the last at GlobalMaxFreq (10000), so the
            ' outermost level extends across the whole span on both sides of zero.
            IBOC_AM.X(0) = -10000.0
            IBOC_AM.X(1) = -0.075
            IBOC_AM.X(2) = -0.0305
            IBOC_AM.X(3) = -0.025
            IBOC_AM.X(4) = -0.0158
            ' Repeated X values form vertical steps. At -0.0152, points 5 and 6 share an X, so the
            ' shape rises straight from -39 to -28 there.
            IBOC_AM.X(5) = -0.0152
            IBOC_AM.X(6) = -0.0152
            IBOC_AM.X(7) = -0.01
            IBOC_AM.X(8) = -0.01
            IBOC_AM.X(9) = -0.005
            IBOC_AM.X(10) = -0.005
            ' The centre point, index 11, has level 0, and the two sides mirror each other. For
            ' example, X(1) = -0.075 and X(21) = 0.075 both have level -85.
            IBOC_AM.X(11) = 0.0
            IBOC_AM.X(12) = 0.005
            IBOC_AM.X(13) = 0.005
            IBOC_AM.X(14) = 0.01
            IBOC_AM.X(15) = 0.01
            IBOC_AM.X(16) = 0.0152
            IBOC_AM.X(17) = 0.0152
            IBOC_AM.X(18) = 0.0158
            IBOC_AM.X(19) = 0.025
            IBOC_AM.X(20) = 0.0305
            IBOC_AM.X(21) = 0.075
            IBOC_AM.X(22) = GlobalMaxFreq
            IBOC_AM.Y(0) = -85.0
            IBOC_AM.Y(1) = -85.0
            IBOC_AM.Y(2) = -72.0
            IBOC_AM.Y(3) = -65.0
            IBOC_AM.Y(4) = -65.0
            IBOC_AM.Y(5) = -39.0
            IBOC_AM.Y(6) = -28.0
            IBOC_AM.Y(7) = -28.0
            IBOC_AM.Y(8) = -32.0
            IBOC_AM.Y(9) = -32.0
            IBOC_AM.Y(10) = 0.0
            IBOC_AM.Y(11) = 0.0
            IBOC_AM.Y(12) = 0.0
            IBOC_AM.Y(13) = -32.0
            IBOC_AM.Y(14) = -32.0
            IBOC_AM.Y(15) = -28.0
            IBOC_AM.Y(16) = -28.0
            IBOC_AM.Y(17) = -39.0
            IBOC_AM.Y(18) = -65.0
            IBOC_AM.Y(19) = -65.0
            IBOC_AM.Y(20) = -72.0
            IBOC_AM.Y(21) = -85.0
            IBOC_AM.Y(22) = -85.0
        End Sub
        Public Sub NewIBOC_FM()
            Dim i As Integer

            ' This builds 17 points, indices 0 to 16, with the centre at index 8. The level is 0
            ' within ±0.1, then -40 out to ±0.2, then slopes through -61.4 and -74.4 to -80 beyond
            ' ±0.6.
            IBOC_FM = New LimitDef(16)
            IBOC_FM.Name = _IBOC_FM
            IBOC_FM.Custom = False
            IBOC_FM.Xrel = True
            For i = 0 To IBOC_FM.NumPoints
                IBOC_FM.Yrel(i) = True
            Next
            IBOC_FM.X(0) = -10000.0
            IBOC_FM.X(1) = -0.6
            IBOC_FM.X(2) = -0.54
            IBOC_FM.X(3) = -0.25
            IBOC_FM.X(4) = -0.2
            IBOC_FM.X(5) = -0.2
            IBOC_FM.X(6) = -0.1
            IBOC_FM.X(7) = -0.1
            IBOC_FM.X(8) = 0.0
            IBOC_FM.X(9) = 0.1
            IBOC_FM.X(10) = 0.1
            IBOC_FM.X(11) = 0.2
            IBOC_FM.X(12) = 0.2
            IBOC_FM.X(13) = 0.25
            IBOC_FM.X(14) = 0.54
            IBOC_FM.X(15) = 0.6
            IBOC_FM.X(16) = GlobalMaxFreq
            IBOC_FM.Y(0) = -80.0
            IBOC_FM.Y(1) = -80.0
            IBOC_FM.Y(2) = -74.4
            IBOC_FM.Y(3) = -74.4
            IBOC_FM.Y(4) = -61.4
            IBOC_FM.Y(5) = -40.0
            IBOC_FM.Y(6) = -40.0
            IBOC_FM.Y(7) = 0.0
            IBOC_FM.Y(8) = 0.0
            IBOC_FM.Y(9) = 0.0
            IBOC_FM.Y(10) = -40.0
            IBOC_FM.Y(11) = -40.0
            IBOC_FM.Y(12) = -61.4
            IBOC_FM.Y(13) = -74.4
            IBOC_FM.Y(14) = -74.4
            IBOC_FM.Y(15) = -80.0
            IBOC_FM.Y(16) = -80.0
        End Sub
        Public Sub NewDTV_Upper()
            Dim i As Integer

            ' This builds 15 points, but the shape is not symmetric. The left side has four points
            ' beyond the centre steps, while the right side has six.
            DTV_Upper = New LimitDef(14)
            DTV_Upper.Name = _DTV_Upper
            DTV_Upper.Custom = False
            DTV_Upper.Xrel = True
            For i = 0 To DTV_Upper.NumPoints
                DTV_Upper.Yrel(i) = True
            Next
            DTV_Upper.X(0) = -10000.0
            DTV_Upper.X(1) = -200.0
            DTV_Upper.X(2) = -40.0
            DTV_Upper.X(3) = -9.0
            DTV_Upper.X(4) = -3.25
            DTV_Upper.X(5) = -3.25
            DTV_Upper.X(6) = 0.0
            DTV_Upper.X(7) = 3.25
            DTV_Upper.X(8) = 3.25
            DTV_Upper.X(9) = 9.0
            DTV_Upper.X(10) = 40.0
            ' On the right side, the level returns to -44 between X 90 and 1500, then a pair of
            ' points at X 1500 drops it back to -64 out to GlobalMaxFreq.
            DTV_Upper.X(11) = 90.0
            DTV_Upper.X(12) = 1500.0
            DTV_Upper.X(13) = 1500.0
            DTV_Upper.X(14) = GlobalMaxFreq
            DTV_Upper.Y(0) = -44.0
            DTV_Upper.Y(1) = -44.0
            DTV_Upper.Y(2) = -64.0
            DTV_Upper.Y(3) = -64.0
            DTV_Upper.Y(4) = -18.0
            DTV_Upper.Y(5) = 0.0
            DTV_Upper.Y(6) = 0.0
            DTV_Upper.Y(7) = 0.0
            DTV_Upper.Y(8) = -18.0
            DTV_Upper.Y(9) = -64.0
            DTV_Upper.Y(10) = -64.0
            DTV_Upper.Y(11) = -44.0
            DTV_Upper.Y(12) = -44.0
            DTV_Upper.Y(13) = -64.0
            DTV_Upper.Y(14) = -64.0
        End Sub
        Public Sub NewCell22_917()
            Dim i As Integer

            ' This builds eleven points centred on index 5. The level is 0 within ±0.02, -26 out
            ' to ±0.045, and -60 beyond that.
            Cell22_917 = New LimitDef(10)
            Cell22_917.Name = _Cell22_917
            Cell22_917.Custom = False
            Cell22_917.Xrel = True
            For i = 0 To Cell22_917.NumPoints
                Cell22_917.Yrel(i) = True
            Next
            Cell22_917.X(0) = -10000.0
            Cell22_917.X(1) = -0.045
            Cell22_917.X(2) = -0.045
            Cell22_917.X(3) = -0.02
            Cell22_917.X(4) = -0.02
            Cell22_917.X(5) = 0.0
            Cell22_917.X(6) = 0.02
            Cell22_917.X(7) = 0.02
            Cell22_917.X(8) = 0.045
            Cell22_917.X(9) = 0.045
            Cell22_917.X(10) = GlobalMaxFreq
            Cell22_917.Y(0) = -60.0
            Cell22_917.Y(1) = -60.0
            Cell22_917.Y(2) = -26.0
            Cell22_917.Y(3) = -26.0
            Cell22_917.Y(4) = 0.0
            Cell22_917.Y(5) = 0.0
            Cell22_917.Y(6) = 0.0
            Cell22_917.Y(7) = -26.0
            Cell22_917.Y(8) = -26.0
            Cell22_917.Y(9) = -60.0
            Cell22_917.Y(10) = -60.0
        End Sub
        Public Sub NewPart90_A()
            Dim i As Integer

            ' This builds three steps on each side: 0 inside ±0.01, -25 out to ±0.03, -35 out to
            ' ±0.05, and -43 beyond.
            Part90_A = New LimitDef(14)
            Part90_A.Name = _Part90_A
            Part90_A.Custom = False
            Part90_A.Xrel = True
            For i = 0 To Part90_A.NumPoints
                Part90_A.Yrel(i) = True
            Next
            Part90_A.X(0) = -10000.0
            Part90_A.X(1) = -0.05
            Part90_A.X(2) = -0.05
            Part90_A.X(3) = -0.03
            Part90_A.X(4) = -0.03
            Part90_A.X(5) = -0.01
            Part90_A.X(6) = -0.01
            Part90_A.X(7) = 0.0
            Part90_A.X(8) = 0.01
            Part90_A.X(9) = 0.01
            Part90_A.X(10) = 0.03
            Part90_A.X(11) = 0.03
            Part90_A.X(12) = 0.05
            Part90_A.X(13) = 0.05
            Part90_A.X(14) = GlobalMaxFreq
            Part90_A.Y(0) = -43.0
            Part90_A.Y(1) = -43.0
            Part90_A.Y(2) = -35.0
            Part90_A.Y(3) = -35.0
            Part90_A.Y(4) = -25.0
            Part90_A.Y(5) = -25.0
            Part90_A.Y(6) = 0.0
            Part90_A.Y(7) = 0.0
            Part90_A.Y(8) = 0.0
            Part90_A.Y(9) = -25.0
            Part90_A.Y(10) = -25.0
            Part90_A.Y(11) = -35.0
            Part90_A.Y(12) = -35.0
            Part90_A.Y(13) = -43.0
            Part90_A.Y(14) = -43.0
        End Sub
        Public Sub NewPart90_B()
            ' The outline matches Part90_A, except that the middle step ends at ±0.02 instead of
            ' ±0.03 and the outermost level is -13 instead of -43.
            Part90_B = New LimitDef(14)
            Part90_B.Name = _Part90_B
            Part90_B.Custom = False
            Part90_B.Xrel = True
            ' Yrel is set point by point here. It is False on indices 0, 1, 13 and 14, which carry
            ' the outer -13 level, and True on indices 2 through 12, so the outer level is flagged
            ' differently from the rest of the mask.
            Part90_B.Yrel(0) = False
            Part90_B.Yrel(1) = False
            Part90_B.Yrel(2) = True
            Part90_B.Yrel(3) = True
            Part90_B.Yrel(4) = True
            Part90_B.Yrel(5) = True
            Part90_B.Yrel(6) = True
            Part90_B.Yrel(7) = True
            Part90_B.Yrel(8) = True
            Part90_B.Yrel(9) = True
            Part90_B.Yrel(10) = True
            Part90_B.Yrel(11) = True
            Part90_B.Yrel(12) = True
            Part90_B.Yrel(13) = False
            Part90_B.Yrel(14) = False
            Part90_B.X(0) = -10000.0
            Part90_B.X(1) = -0.05
            Part90_B.X(2) = -0.05
            Part90_B.X(3) = -0.02
            Part90_B.X(4) = -0.02
            Part90_B.X(5) = -0.01
            Part90_B.X(6) = -0.01
            Part90_B.X(7) = 0.0
            Part90_B.X(8) = 0.01
            Part90_B.X(9) = 0.01
            Part90_B.X(10) = 0.02
            Part90_B.X(11) = 0.02
            Part90_B.X(12) = 0.05
            Part90_B.X(13) = 0.05
            Part90_B.X(14) = GlobalMaxFreq
            Part90_B.Y(0) = -13.0
            Part90_B.Y(1) = -13.0
            Part90_B.Y(2) = -35.0
            Part90_B.Y(3) = -35.0
            Part90_B.Y(4) = -25.0
            Part90_B.Y(5) = -25.0
            Part90_B.Y(6) = 0.0
            Part90_B.Y(7) = 0.0
            Part90_B.Y(8) = 0.0
            Part90_B.Y(9) = -25.0
            Part90_B.Y(10) = -25.0
            Part90_B.Y(11) = -35.0
            Part90_B.Y(12) = -35.0
            Part90_B.Y(13) = -13.0
            Part90_B.Y(14) = -13.0
        End Sub
        Public Sub NewPart90_C()
            Dim i As Integer

            ' Unlike the masks before it, this one has sloped edges. Points 3–4 and 10–11 have
            ' distinct X values (0.02 and 0.01 apart from the centre) with levels -35 and -25, so
            ' the level changes across that span instead of stepping.
            Part90_C = New LimitDef(14)
            Part90_C.Name = _Part90_C
            Part90_C.Custom = False
            Part90_C.Xrel = True
            For i = 0 To Part90_C.NumPoints
                Part90_C.Yrel(i) = True
            Next
            Part90_C.X(0) = -10000.0
            Part90_C.X(1) = -0.05
            Part90_C.X(2) = -0.05
            Part90_C.X(3) = -0.02
            Part90_C.X(4) = -0.01
            Part90_C.X(5) = -0.005
            Part90_C.X(6) = -0.005
            Part90_C.X(7) = 0.0
            Part90_C.X(8) = 0.005
            Part90_C.X(9) = 0.005
            Part90_C.X(10) = 0.01
            Part90_C.X(11) = 0.02
            Part90_C.X(12) = 0.05
            Part90_C.X(13) = 0.05
            Part90_C.X(14) = GlobalMaxFreq
            ' This evaluates to -(43 + 13.01) = -56.01, and the value is relative because every
            ' Yrel is True here.
            Part90_C.Y(0) = -(43.0 + 10.0 * Math.Log10(20.0))
            Part90_C.Y(1) = -(43.0 + 10.0 * Math.Log10(20.0))
            Part90_C.Y(2) = -35.0
            Part90_C.Y(3) = -35.0
            Part90_C.Y(4) = -25.0
            Part90_C.Y(5) = -25.0
            Part90_C.Y(6) = 0.0
            Part90_C.Y(7) = 0.0
            Part90_C.Y(8) = 0.0
            Part90_C.Y(9) = -25.0
            Part90_C.Y(10) = -25.0
            Part90_C.Y(11) = -35.0
            Part90_C.Y(12) = -35.0
            Part90_C.Y(13) = -(43.0 + 10.0 * Math.Log10(20.0))
            Part90_C.Y(14) = -(43.0 + 10.0 * Math.Log10(20.0))
        End Sub
        Public Sub NewPart90_D()
            ' This builds nine points centred on index 4. The level is 0 within ±0.005625 and -20
            ' everywhere outside that.
            Part90_D = New LimitDef(8)
            Part90_D.Name = _Part90_D
            Part90_D.Custom = False
            Part90_D.Xrel = True
            ' The -20 level appears with both flag values. Points 2 and 6 are True, while points
            ' 0, 1, 7 and 8 are False, even though all six have Y -20.
            Part90_D.Yrel(0) = False
            Part90_D.Yrel(1) = False
            Part90_D.Yrel(2) = True
            Part90_D.Yrel(3) = True
            Part90_D.Yrel(4) = True
            Part90_D.Yrel(5) = True
            Part90_D.Yrel(6) = True
            Part90_D.Yrel(7) = False
            Part90_D.Yrel(8) = False
            Part90_D.X(0) = -10000.0
            Part90_D.X(1) = -0.0125
            Part90_D.X(2) = -0.005625
            Part90_D.X(3) = -0.005625
            Part90_D.X(4) = 0.0
            Part90_D.X(5) = 0.005625
            Part90_D.X(6) = 0.005625
            Part90_D.X(7) = 0.0125
            Part90_D.X(8) = GlobalMaxFreq
            Part90_D.Y(0) = -20.0
            Part90_D.Y(1) = -20.0
            Part90_D.Y(2) = -20.0
            Part90_D.Y(3) = 0.0
            Part90_D.Y(4) = 0.0
            Part90_D.Y(5) = 0.0
            Part90_D.Y(6) = -20.0
            Part90_D.Y(7) = -20.0
            Part90_D.Y(8) = -20.0
        End Sub
        Public Sub NewPart90_E()
            ' This builds nine points centred on index 4. The flag pattern matches Part90_D: False
            ' on the two outermost points at each end, True on the inner five.
            Part90_E = New LimitDef(8)
            Part90_E.Name = _Part90_E
            Part90_E.Custom = False
            Part90_E.Xrel = True
            Part90_E.Yrel(0) = False
            Part90_E.Yrel(1) = False
            Part90_E.Yrel(2) = True
            Part90_E.Yrel(3) = True
            Part90_E.Yrel(4) = True
            Part90_E.Yrel(5) = True
            Part90_E.Yrel(6) = True
            Part90_E.Yrel(7) = False
            Part90_E.Yrel(8) = False
            Part90_E.X(0) = -10000.0
            ' Between ±0.003 and ±0.0046, the level slopes from -30 back up to -25, so the
            ' outermost level is higher than the one next to the centre.
            Part90_E.X(1) = -0.0046
            Part90_E.X(2) = -0.003
            Part90_E.X(3) = -0.003
            Part90_E.X(4) = 0.0
            Part90_E.X(5) = 0.003
            Part90_E.X(6) = 0.003
            Part90_E.X(7) = 0.0046
            Part90_E.X(8) = GlobalMaxFreq
            Part90_E.Y(0) = -25.0
            Part90_E.Y(1) = -25.0
            Part90_E.Y(2) = -30.0
            Part90_E.Y(3) = 0.0
            Part90_E.Y(4) = 0.0
            Part90_E.Y(5) = 0.0
            Part90_E.Y(6) = -30.0
            Part90_E.Y(7) = -25.0
            Part90_E.Y(8) = -25.0
        End Sub
        Public Sub NewDTV_Lower()
            Dim i As Integer

            ' This builds eleven points centred on index 5. The level is 0 within ±2.69 and -2 out
            ' to ±3.
            DTV_Lower = New LimitDef(10)
            DTV_Lower.Name = _DTV_Lower
            DTV_Lower.Custom = False
            DTV_Lower.Xrel = True
            For i = 0 To DTV_Lower.NumPoints
                DTV_Lower.Yrel(i) = True
            Next
            DTV_Lower.X(0) = -10000.0
            DTV_Lower.X(1) = -3.0
            DTV_Lower.X(2) = -3.0
            DTV_Lower.X(3) = -2.69
            DTV_Lower.X(4) = -2.69
            DTV_Lower.X(5) = 0.0
            DTV_Lower.X(6) = 2.69
            DTV_Lower.X(7) = 2.69
            DTV_Lower.X(8) = 3.0
            DTV_Lower.X(9) = 3.0
            DTV_Lower.X(10) = GlobalMaxFreq
            ' Beyond ±3 the level is -300, far below every other level used in this set of masks.
            DTV_Lower.Y(0) = -300.0
            DTV_Lower.Y(1) = -300.0
            DTV_Lower.Y(2) = -2.0
            DTV_Lower.Y(3) = -2.0
            DTV_Lower.Y(4) = 0.0
            DTV_Lower.Y(5) = 0.0
            DTV_Lower.Y(6) = 0.0
            DTV_Lower.Y(7) = -2.0
            DTV_Lower.Y(8) = -2.0
            DTV_Lower.Y(9) = -300.0
            DTV_Lower.Y(10) = -300.0
        End Sub
        Public Sub NewNRSC2A_AM()
            Dim i As Integer

            ' This builds 19 points centred on index 9. The level is 0 within ±0.0102, -25 out to
            ' ±0.02, and -35 out to ±0.03.
            NRSC2A_AM = New LimitDef(18)
            NRSC2A_AM.Name = _NRSC2A_AM
            NRSC2A_AM.Custom = False
            NRSC2A_AM.Xrel = True
            For i = 0 To NRSC2A_AM.NumPoints
                NRSC2A_AM.Yrel(i) = True
            Next
            NRSC2A_AM.X(0) = -10000.0
            NRSC2A_AM.X(1) = -0.075
            NRSC2A_AM.X(2) = -0.075
            ' Points 3 and 4 have different X values, so from ±0.03 to ±0.06 the level slopes from
            ' -35 down to -65. It then holds -65 to ±0.075 and drops to -80 beyond.
            NRSC2A_AM.X(3) = -0.06
            NRSC2A_AM.X(4) = -0.03
            NRSC2A_AM.X(5) = -0.02
            NRSC2A_AM.X(6) = -0.02
            NRSC2A_AM.X(7) = -0.0102
            NRSC2A_AM.X(8) = -0.0102
            NRSC2A_AM.X(9) = 0.0
            NRSC2A_AM.X(10) = 0.0102
            NRSC2A_AM.X(11) = 0.0102
            NRSC2A_AM.X(12) = 0.02
            NRSC2A_AM.X(13) = 0.02
            NRSC2A_AM.X(14) = 0.03
            NRSC2A_AM.X(15) = 0.06
            NRSC2A_AM.X(16) = 0.075
            NRSC2A_AM.X(17) = 0.075
            NRSC2A_AM.X(18) = GlobalMaxFreq
            NRSC2A_AM.Y(0) = -80.0
            NRSC2A_AM.Y(1) = -80.0
            NRSC2A_AM.Y(2) = -65.0
            NRSC2A_AM.Y(3) = -65.0
            NRSC2A_AM.Y(4) = -35.0
            NRSC2A_AM.Y(5) = -35.0
            NRSC2A_AM.Y(6) = -25.0
            NRSC2A_AM.Y(7) = -25.0
            NRSC2A_AM.Y(8) = 0.0
            NRSC2A_AM.Y(9) = 0.0
            NRSC2A_AM.Y(10) = 0.0
            NRSC2A_AM.Y(11) = -25.0
            NRSC2A_AM.Y(12) = -25.0
            NRSC2A_AM.Y(13) = -35.0
            NRSC2A_AM.Y(14) = -35.0
            NRSC2A_AM.Y(15) = -65.0
            NRSC2A_AM.Y(16) = -65.0
            NRSC2A_AM.Y(17) = -80.0
            NRSC2A_AM.Y(18) = -80.0
        End Sub
        ''' <summary>
        ''' Each builder writes only its own field, so the call order carries no dependency. Adding
        ''' a shape needs a field, a name constant, a builder and a call here.
        ''' </summary>
        Public Sub New()
            NewLine()
            NewIBOC_AM()
            NewIBOC_FM()
            NewDTV_Upper()
            NewCell22_917()
            NewPart90_A()
            NewPart90_B()
            NewPart90_C()
            NewPart90_D()
            NewPart90_E()
            NewDTV_Lower()
            NewNRSC2A_AM()
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Because this is a Structure, assignment copies the whole value. A newly declared instance
    ''' has Name Nothing and Vp and Loss of 0.0, because the clamping runs only in the setters; a Vp
    ''' of 0.0 is below the setter's minimum.
    ''' </summary>
    Friend Structure CableClass
        Private _Name As String '20 chars max
        Private _Vp As Double '0.1-1.0
        Private _Loss As Double '0.0-10.0

        Public Property Name() As String
            Get
                Name = Me._Name
            End Get
            Set(ByVal Value As String)
                ' The value is trimmed first and then cut to its first 20 characters. A
                ' 25-character name keeps 20 characters, and "  RG-8  " is stored as "RG-8".
                Me._Name = Microsoft.VisualBasic.Left(Trim(Value), 20)
            End Set
        End Property

        Public Property Vp() As Double
            Get
                Vp = Me._Vp
            End Get

            Set(ByVal Value As Double)
                ' Out-of-range input is clamped to the nearest limit and stored exactly, for
                ' example 0.05 becomes 0.1 and 1.3 becomes 1.0. Only in-range values pass through
                ' Convert.RoundFloat.
                If Value < 0.1 Then
                    Me._Vp = 0.1
                ElseIf Value > 1.0 Then
                    Me._Vp = 1.0
                Else
                    Me._Vp = Convert.RoundFloat(Value)
                End If
            End Set
        End Property

        Public Property Loss() As Double
            Get
                Loss = Me._Loss
            End Get

            Set(ByVal Value As Double)
                ' Loss follows the same pattern: -2.0 is stored as 0.0 and 12.5 as 10.0, and only
                ' values from 0.0 to 10.0 go through Convert.RoundFloat.
                If Value < 0.0 Then
                    Me._Loss = 0.0
                ElseIf Value > 10.0 Then
                    Me._Loss = 10.0
                Else
                    Me._Loss = Convert.RoundFloat(Value)
                End If
            End Set
        End Property
    End Structure
End Class
