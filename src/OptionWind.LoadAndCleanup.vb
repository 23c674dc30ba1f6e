' Loads a graph window's display settings into this options dialog, shows it modally, and on OK
' cleans up the edited limit lines and hands the results back to the caller. OpenFromGraphWind
' copies the window's G_Options into O_Options and fills every tab from it. It sets up unit
' choices and marker labels by measurement class and ID, and loads limit masks from a CSV file
' (ReadMaskFile) or from a built-in list of names. After OK, FormCleanup runs CleanLimPoints and
' CleanLimLines, then CompactCount, SortPoints and TriplePoint on each enabled line, and restores
' axis values to their stored scale. O_Options, O_Limit, LimEnState, ScaleB and Local_Offsets are
' shared across these methods. ScaleB must be set during loading, because FormCleanup uses it to
' undo the Y scaling.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Math
Imports Microsoft.VisualBasic

Partial Friend Class OptionWind
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Legends and Offsets are ByRef. Offsets is replaced only when the dialog ends with OK, and
    ''' Legends only when FormCleanup also finds RenameFlag set. WhichTab chooses the starting tab
    ''' and the Enter/Escape buttons, and a value not listed below leaves both unchanged.
    ''' </summary>
    Friend Sub OpenFromGraphWind(ByVal WhichTab As String, ByRef Legends() As String, ByRef Offsets() As Double)
        ' With Option Strict Off this is an implicit conversion, so it throws at run time if the
        ' active MDI child is not a GraphWind.
        Dim GraphWind As GraphWind = MainForm.ActiveMdiChild
        Dim CurrentTrace As Integer = 0
        Dim MarkerNum As Integer = 0

        ' Loading stays True while all controls are filled and is cleared only just before
        ' ShowDialog.
        Loading = True
        ' The dialog edits its own copy of the offsets; only OK hands it back to the caller.
        Local_Offsets = CType(Offsets.Clone(), Double())

        ' Load into local arrays
        CopyClass(O_Options, GraphWind.G_Options)

        NameEditBox.Text = ""
        With O_Options
            ' The loop runs to NumTraces inclusive, so NumTraces is the last trace index, not a
            ' count, and Legends needs NumTraces + 1 entries.
            For CurrentTrace = 0 To .NumTraces
                MarkersTraceList.Items.Add(Legends(CurrentTrace))
                ScaleTraceList.Items.Add(Legends(CurrentTrace))
                NameEditBox.Text &= Legends(CurrentTrace) & vbCrLf
            Next

            ' Distance-to-fault plots use distance on X, in meters or feet, and hide the offset
            ' group; all other measurements show MHz and the offsets.
            If .MeasID = GlobalConst.ID_DTF Then
                If .DistanceUnits = GlobalConst.ID_Meters Then
                    Xunits.Text = "m"
                Else
                    Xunits.Text = "ft"
                End If

                OffsetGroupBox.Visible = False
            Else
                Xunits.Text = "MHz"
                OffsetGroupBox.Visible = True
            End If

            XminvalBox.Text = .Xmin.ToString("G")
            XmaxvalBox.Text = .Xmax.ToString("G")
            XautoCheck.Checked = .Xauto

            ' Y bounds are shown multiplied by 10^ScaleB and are divided back in FormCleanup. For
            ' example, if ScaleB were 3, a Ymax of 0.0025 would be shown as 2.5 and returned as
            ' 2.5 × 10^-3 = 0.0025.
            ScaleB = FindExponent(Max(Abs(.Ymax), Abs(.Ymin)))
            Yunits.Text = ScaleLabel(.MeasClass, .MeasID, .Units, ScaleB, ScaleB)

            ' These assignments overwrite O_Options.Ymin and Ymax with the display-scale values,
            ' so until FormCleanup runs they are not in stored units.
            .Ymin = RoundFloat(.Ymin * 10 ^ ScaleB)
            .Ymax = RoundFloat(.Ymax * 10 ^ ScaleB)
            YminvalBox.Text = .Ymin.ToString("G")
            YmaxvalBox.Text = .Ymax.ToString("G")
            YautoCheck.Checked = .Yauto

            ' ActiveTraceNum is used both as the list index and as the Offsets index, so it must
            ' lie within 0 to NumTraces.
            ScaleTraceList.SelectedIndex = .ActiveTraceNum
            OffsetBox.Text = Offsets(.ActiveTraceNum).ToString("G")

            ' The class decides the captions of the six unit radio buttons, and Units decides
            ' which one is checked; an unrecognised Units value falls back to the first button.
            Select Case .MeasClass
                Case GlobalConst.ID_ClassSpecAn
                    PickUnit1.Visible = True
                    PickUnit1.Text = "dBm"
                    PickUnit2.Visible = True
                    PickUnit2.Text = "Watts"
                    PickUnit3.Visible = True
                    PickUnit3.Text = "Volts"
                    PickUnit4.Visible = True
                    PickUnit4.Text = "dBuV"
                    PickUnit5.Visible = True
                    PickUnit5.Text = "dBmV"
                    PickUnit6.Visible = True
                    PickUnit6.Text = "dBV"

                    Select Case .Units
                        Case GlobalConst.ID_dBm
                            PickUnit1.Checked = True
                        Case GlobalConst.ID_W
                            PickUnit2.Checked = True
                        Case GlobalConst.ID_dBuV
                            PickUnit4.Checked = True
                        Case GlobalConst.ID_dBmV
                            PickUnit5.Checked = True
                        Case GlobalConst.ID_dBV
                            PickUnit6.Checked = True
                        Case GlobalConst.ID_V
                            PickUnit3.Checked = True
                        Case Else
                            PickUnit1.Checked = True
                    End Select
                Case GlobalConst.ID_ClassVNA
                    Select Case .MeasID
                        Case GlobalConst.ID_Match, GlobalConst.ID_DTF, GlobalConst.ID_Cable
                            PickUnit1.Visible = True
                            PickUnit1.Text = "Return Loss dB"
                            PickUnit2.Visible = True
                            PickUnit2.Text = "VSWR"
                            PickUnit3.Visible = True
                            PickUnit3.Text = "Rho"
                            PickUnit4.Visible = True
                            PickUnit4.Text = "Match Eff %"
                            PickUnit5.Visible = True
                            PickUnit5.Text = "Reflect %"
                            ' Distance-to-fault hides the sixth choice, so its unit list has five
                            ' entries while match and cable have six.
                            If .MeasID <> GlobalConst.ID_DTF Then
                                PickUnit6.Visible = True
                                PickUnit6.Text = "Cable Loss dB"
                            Else
                                PickUnit6.Visible = False
                            End If

                            Select Case .Units
                                Case GlobalConst.ID_RLdB
                                    PickUnit1.Checked = True
                                Case GlobalConst.ID_VSWR
                                    PickUnit2.Checked = True
                                Case GlobalConst.ID_Rho
                                    PickUnit3.Checked = True
                                Case GlobalConst.MatchEff
                                    PickUnit4.Checked = True
                                Case GlobalConst.ReflectPercent
                                    PickUnit5.Checked = True
                                Case GlobalConst.ID_CableLossdB
                                    PickUnit6.Checked = True
                                Case Else
                                    PickUnit1.Checked = True
                            End Select
                        Case GlobalConst.ID_Gain
                            PickUnit1.Visible = True
                            PickUnit1.Text = "Gain/Loss dB"
                            PickUnit2.Visible = False
                            PickUnit3.Visible = False
                            PickUnit4.Visible = False
                            PickUnit5.Visible = False
                            PickUnit6.Visible = False
                            PickUnit1.Checked = True
                        Case Else
                            ' An unrecognised VNA measurement or measurement class only shows a
                            ' numbered message; loading goes on with the unit buttons left as they
                            ' were.
                            MsgBox("Error 3010")
                    End Select
                Case Else
                    MsgBox("Error 3020")
            End Select

            ' FontSize and GridLines are used directly as list indices, so they must fall within
            ' the number of items in each box.
            TextSizeBox.SelectedIndex = .FontSize
            GridBox.SelectedIndex = .GridLines
            MarkPointCheck.Checked = .MarkDatapoints

            MarkersTraceList.SelectedIndex = .ActiveTraceNum

            ' Marker controls are found by name. MarkerNum runs from 0 to EndMarker and maps to
            ' the suffix MarkerNum + 1, and because + binds tighter than &, the names come out as
            ' "FreqBoxM1", "FreqBoxM2" and so on. A missing name makes Controls.Item return
            ' Nothing, and the line then throws.
            For MarkerNum = 0 To GlobalConst.EndMarker
                MarkerGroupBox.Controls.Item("FreqBoxM" & MarkerNum + 1).Text = .MFreq(MarkerNum).ToString("G")
                CType(MarkerGroupBox.Controls.Item("TypeBoxM" & MarkerNum + 1), ComboBox).SelectedIndex = .MType(MarkerNum)
                CType(MarkerGroupBox.Controls.Item("DeltaBoxM" & MarkerNum + 1), ComboBox).SelectedIndex = .MDelta(MarkerNum)
                CType(MarkerGroupBox.Controls.Item("VisCheckM" & MarkerNum + 1), CheckBox).Checked = .MState(MarkerNum)
            Next MarkerNum

            Dim OldRLimitName As String = ""

            Select Case .MeasClass
                ' VNA limits have no predefined masks or relative-Y controls, so those are hidden
                ' and the list gets only a blank first entry.
                Case GlobalConst.ID_ClassVNA
                    PredefLimitList.Items.Insert(0, "")
                    PredefLabel.Visible = False
                    PredefLimitList.Visible = False
                    RefYBox.Visible = False
                    RefYLabel.Visible = False
                    Yrel_Label1.Visible = False
                    Yrel_Label2.Visible = False
                    Yrel_Box1.Visible = False
                    Yrel_Box2.Visible = False
                    Yrel_Box3.Visible = False
                    Yrel_Box4.Visible = False
                    Yrel_Box5.Visible = False

                    Select Case .MeasID
                        Case GlobalConst.ID_Match, GlobalConst.ID_Cable
                            RefInstruction1.Text = "Relative limit points are all relative"
                            RefInstruction2.Text = "to this frequency."
                            YlimUnits_Label.Visible = True
                            YLimRawUnits.Visible = True
                            YlimDisplayUnits.Visible = True
                        Case GlobalConst.ID_Gain
                            RefInstruction1.Text = "Relative limit points are all relative"
                            RefInstruction2.Text = "to this frequency."
                            YlimUnits_Label.Visible = False
                            YLimRawUnits.Visible = False
                            YlimDisplayUnits.Visible = False
                        ' Distance-to-fault hides the whole reference-X group and relabels the X
                        ' fields in meters or feet, to match the axis units set earlier.
                        Case GlobalConst.ID_DTF
                            RefInstruction1.Visible = False
                            RefInstruction2.Visible = False
                            RefXBox.Visible = False
                            RefXLabel.Visible = False
                            ReferenceLabel.Visible = False
                            Xrel_Box.Visible = False
                            YlimUnits_Label.Visible = True
                            YLimRawUnits.Visible = True
                            YlimDisplayUnits.Visible = True

                            If .DistanceUnits = GlobalConst.ID_Meters Then
                                LimXLabel.Text = "X (m)"
                                MLocLabel.Text = "Dist (m)"
                            Else
                                LimXLabel.Text = "X (ft)"
                                MLocLabel.Text = "Dist (ft)"
                            End If
                    End Select
                Case GlobalConst.ID_ClassSpecAn
                    RefYLabel.Text = "dBm"
                    Yrel_Label2.Text = "power?"
                    ' The blank entry stays only if the CSV cannot be opened, because ReadMaskFile
                    ' clears the list once the file opens and LoadDefaultLimitMasks always clears
                    ' it.
                    PredefLimitList.Items.Insert(0, "")

                    ' UseDefaultMask records which source filled PredefLimitList: False for the
                    ' CSV file, True for the built-in names.
                    If ReadMaskFile() Then
                        UseDefaultMask = False
                    Else
                        LoadDefaultLimitMasks()
                        UseDefaultMask = True
                    End If
            End Select

            ' O_Limit(0) and O_Limit(1) are the working copies of the two stored limit lines. They
            ' are copied back into LStored only after OK, once FormCleanup has processed them.
            CopyClass(O_Limit(0), .LStored(0), True)
            CopyClass(O_Limit(1), .LStored(1), True)
            LoadCustoms()

            LimitIndex = 0
            LoadEnValid(0)
            LoadEnValid(1)
            Option_LoadLimit()

            TitleBox.Text = .Title
            TitleVisCheck.Checked = .ShowTitle
            SubtitleBox.Text = .Subtitle
            SubtitleVisCheck.Checked = .ShowSubtitle
            NameVisCheck.Checked = .ShowTraceName
            DateVisCheck.Checked = .ShowTraceDate
            SerialVisCheck.Checked = .ShowSerialNum
            UserVisCheck.Checked = .ShowSHUser

            ' Some measurements take over markers for their own purposes. Their marker rows are
            ' disabled and relabelled: two rows for occupied bandwidth and channel power, and six
            ' for adjacent channel power.
            Select Case .MeasID
                Case GlobalConst.ID_OccBW
                    FreqBoxM1.Enabled = False
                    FreqBoxM2.Enabled = False
                    VisCheckM1.Enabled = False
                    VisCheckM2.Enabled = False
                    TypeBoxM1.Enabled = False
                    TypeBoxM2.Enabled = False
                    DeltaBoxM1.Enabled = False
                    DeltaBoxM2.Enabled = False
                    LabelM1.Text = "BW 1:"
                    LabelM2.Text = "BW 2:"
                Case GlobalConst.ID_ChanPow
                    FreqBoxM1.Enabled = False
                    FreqBoxM2.Enabled = False
                    VisCheckM1.Enabled = False
                    VisCheckM2.Enabled = False
                    TypeBoxM1.Enabled = False
                    TypeBoxM2.Enabled = False
                    DeltaBoxM1.Enabled = False
                    DeltaBoxM2.Enabled = False
                    LabelM1.Text = "Chan Start:"
                    LabelM2.Text = "Chan Stop:"
                Case GlobalConst.ID_AdjChanPow
                    FreqBoxM1.Enabled = False
                    FreqBoxM2.Enabled = False
                    VisCheckM1.Enabled = False
                    VisCheckM2.Enabled = False
                    TypeBoxM1.Enabled = False
                    TypeBoxM2.Enabled = False
                    DeltaBoxM1.Enabled = False
                    DeltaBoxM2.Enabled = False
                    LabelM1.Text = "Chan Start:"
                    LabelM2.Text = "Chan Stop:"
                    FreqBoxM3.Enabled = False
                    FreqBoxM4.Enabled = False
                    VisCheckM3.Enabled = False
                    VisCheckM4.Enabled = False
                    TypeBoxM3.Enabled = False
                    TypeBoxM4.Enabled = False
                    DeltaBoxM3.Enabled = False
                    DeltaBoxM4.Enabled = False
                    LabelM3.Text = "Low Chan:"
                    LabelM4.Text = "Low Chan:"
                    FreqBoxM5.Enabled = False
                    FreqBoxM6.Enabled = False
                    VisCheckM5.Enabled = False
                    VisCheckM6.Enabled = False
                    TypeBoxM5.Enabled = False
                    TypeBoxM6.Enabled = False
                    DeltaBoxM5.Enabled = False
                    DeltaBoxM6.Enabled = False
                    LabelM5.Text = "High Chan:"
                    LabelM6.Text = "High Chan:"
                Case GlobalConst.ID_CarToInt
                    ' Do Nothing
                Case GlobalConst.ID_TimeDom
                    MLocLabel.Text = "Time (s)"
                    LimXLabel.Text = "X Value (s)"
                    Xunits.Text = "sec"
                Case GlobalConst.ID_FieldStr
                    PickUnit1.Text = "dBm/m"
                    PickUnit2.Text = "Watts/m"
                    PickUnit3.Text = "Volts/m"
                    PickUnit4.Text = "dBuV/m"
                    PickUnit5.Text = "dBmV/m"
                    PickUnit6.Text = "dBV/m"
            End Select

            ' The user and serial checkboxes are loaded from the options above but are always
            ' hidden here.
            UserVisCheck.Visible = False
            SerialVisCheck.Visible = False

            ' Each tab has its own OK/Cancel pair, so the Enter and Escape buttons follow the tab
            ' that opens first.
            Select Case WhichTab
                Case "rscale", "options"
                    OptionTabs.SelectedIndex = 0
                    Me.AcceptButton = OK1
                    Me.CancelButton = Cancel1
                Case "rplot"
                    OptionTabs.SelectedIndex = 1
                    Me.AcceptButton = OK2
                    Me.CancelButton = Cancel2
                Case "rmarker"
                    OptionTabs.SelectedIndex = 2
                    Me.AcceptButton = OK3
                    Me.CancelButton = Cancel3
            End Select

            Loading = False
            ' ShowDialog blocks until one of the OK or Cancel handlers sets DialogResult and
            ' closes the form.
            ShowDialog()

            ' Only OK commits anything. FormCleanup runs first, so LStored receives lines that
            ' have already been compacted, sorted and merged. The caller's Offsets is swapped for
            ' the locally edited array.
            If DialogResult = Windows.Forms.DialogResult.OK Then
                FormCleanup(Legends)
                Offsets = Local_Offsets
                CopyClass(.LStored(0), O_Limit(0), False)
                CopyClass(.LStored(1), O_Limit(1), False)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Builds LimitMask and PredefLimitList from LimitMaskTypeSettings.csv. After a header line,
    ''' each mask has a main row holding the name, point count n, stop X, Y, unit and, in columns 7
    ''' to 9, ref unit, locked frequency and limit type. The main row is followed by n − 1 rows,
    ''' each giving X, Y and unit in columns 2 to 4. Returns True only if the whole file was read;
    ''' an open or parse failure returns False.
    ''' </summary>
    Private Function ReadMaskFile() As Boolean

        Dim FilePath As String
        Dim TypeFile As StreamReader
        Dim TempString() As String
        Dim LineNumber As Integer = 0

        Dim MaskNumber As Integer = 0
        FilePath = MainForm.ProgramDataDir & MainForm.MyPCToolDir & "\My Lists\LimitMaskTypeSettings.csv"
        Dim I As Integer
        Dim ReturnValue As Boolean
        Dim Delimiters As Char() = New Char() {","}

        LineNumber = 0

        ' This first Try only tests whether the file can be opened. On failure, Exit Function
        ' returns the Boolean default, False, and the caller falls back to the built-in names.
        Try
            TypeFile = New StreamReader(FilePath)
        Catch
            PredefLimitList.Items.Add("Can Open file.")
            ReturnValue = False

            Exit Function
        End Try

        Try
            '
            'Clear predefined limit mask List
            '
            PredefLimitList.Items.Clear()
            '
            ' Load the first Limit the consists of the LINE
            '
            If IsNothing(LimitMask(MaskNumber)) Then
                ' Slot 0 and the "Line" list entry are created only while LimitMask(0) is still
                ' Nothing. Otherwise MaskNumber stays 0 and the first CSV row fills slot 0.
                LimitMask(MaskNumber) = New LimitDef(GlobalConst.NumLimitPoints)
                '
                ' Create Line
                '
                PredefLimitList.Items.Add("Line")
                LimitMask(MaskNumber).Custom = False
                LimitMask(MaskNumber).Xrel = True
                LimitMask(MaskNumber).Name = "Line"
                LimitMask(MaskNumber).NumPoints = 1
                ' -10000 and, for multi-point masks, 10000 bracket the mask in X, and Ref X/Y of
                ' -999 act as the "not set" value that FormCleanup replaces.
                LimitMask(MaskNumber).X(0) = -10000
                LimitMask(MaskNumber).X(1) = 0
                LimitMask(MaskNumber).Y(0) = 0
                LimitMask(MaskNumber).Y(1) = 0
                LimitMask(MaskNumber).Unit(0) = "dBc"
                LimitMask(MaskNumber).RefX = -999
                LimitMask(MaskNumber).RefY = -999
                LimitMask(MaskNumber).RefUnit = "dBc"
                LimitMask(MaskNumber).LockedFreq = 0
                LimitMask(MaskNumber).LimitType = 0
                MaskNumber += 1

            End If
            '
            ' Load Types into
            ' Predefined Limit List and into 
            'Limit Mask
            '
            TypeFile.Close()
            ' The test reader is closed and a fresh one is opened, so reading starts at the header
            ' line.
            TypeFile = New StreamReader(FilePath)
            Dim Ln As String = TypeFile.ReadLine 'Read header
            LineNumber += 1
            Do
                Ln = TypeFile.ReadLine()
                LineNumber += 1
                ' Rows of three characters or fewer, such as blank lines, are skipped without
                ' ending the loop.
                If Ln.Length > 3 Then
                    TempString = Ln.Split(Delimiters)
                    PredefLimitList.Items.Add(TempString(0))                ' Type Name

                    If IsNothing(LimitMask(MaskNumber)) Then
                        LimitMask(MaskNumber) = New LimitDef(GlobalConst.NumLimitPoints)
                    End If
                    LimitMask(MaskNumber).Custom = False
                    LimitMask(MaskNumber).Xrel = True
                    LimitMask(MaskNumber).Name = TempString(0)                    ' Type Name
                    ' NumPoints stores the last point index, not a count. With n = 3: point 0 is X
                    ' = -10000, point 1 comes from this row, points 2 and 3 come from the next two
                    ' rows, and point 4 is the closing point, so NumPoints is 4.
                    LimitMask(MaskNumber).NumPoints = CInt(TempString(1)) + 1
                    LimitMask(MaskNumber).X(0) = -10000                           ' Start X

                    ' File X values are divided by 1,000,000; for example, 12500 becomes 0.0125.
                    LimitMask(MaskNumber).X(1) = CDbl(TempString(2)) / 1000000.0  ' Stop  X       
                    LimitMask(MaskNumber).Y(0) = CDbl(TempString(3))              ' Start Y
                    LimitMask(MaskNumber).Y(1) = CDbl(TempString(3))              ' Stop  Y

                    LimitMask(MaskNumber).Unit(0) = TempString(4)                 ' Units
                    LimitMask(MaskNumber).RefX = -999                             ' Ref x
                    LimitMask(MaskNumber).RefY = -999                             ' Ref y
                    LimitMask(MaskNumber).RefUnit = TempString(7)                 ' Ref Unit 
                    LimitMask(MaskNumber).LockedFreq = CInt(TempString(8))        ' Locked Frequency
                    LimitMask(MaskNumber).LimitType = CInt(TempString(9))         ' Limit Type

                    '
                    'Create additional Points
                    '
                    If LimitMask(MaskNumber).NumPoints > 1 Then
                        For I = 2 To LimitMask(MaskNumber).NumPoints - 1
                            Ln = TypeFile.ReadLine()
                            LineNumber += 1
                            TempString = Ln.Split(Delimiters)
                            LimitMask(MaskNumber).X(I) = CDbl(TempString(2)) / 1000000.0  ' Stop  X       
                            LimitMask(MaskNumber).Y(I) = CDbl(TempString(3))              ' Stop  Y
                            LimitMask(MaskNumber).Unit(I) = TempString(4)                 ' Units

                        Next I
                        '
                        ' Set Gating point at end of line
                        LimitMask(MaskNumber).X(I) = 10000
                        ' The closing point repeats the Y of the last file point, so the mask
                        ' stays level out to X = 10000.
                        LimitMask(MaskNumber).Y(I) = LimitMask(MaskNumber).Y(I - 1)
                        '
                        'Set all points to relative
                        '
                        For I = 0 To LimitMask(MaskNumber).NumPoints
                            ' Yrel is set to True only for masks with at least two file points; a
                            ' mask with n = 0 keeps whatever Yrel values its LimitDef already had.
                            LimitMask(MaskNumber).Yrel(I) = True
                        Next I

                    End If

                    MaskNumber += 1
                    ' Going past NumLimitMasks adds a notice item to the list, but reading
                    ' continues.
                    If MaskNumber > GlobalConst.NumLimitMasks Then
                        PredefLimitList.Items.Add("Limit Mask Number(100) exceeded.")
                    End If

                End If

            Loop While TypeFile.Peek <> -1 ' Read until end of the file

        Catch ex As Exception
            Dim ErrorMessage As String = ""
            ' LineNumber is 0 only for failures before the header is read, such as in Clear or the
            ' creation of the Line mask, so those get the general message.
            If LineNumber > 0 Then
                ErrorMessage = "LimitMaskTypeSettings.csv: Error at line: "
                ErrorMessage = ErrorMessage & LineNumber
                MessageBox.Show(ErrorMessage)
            Else
                ErrorMessage = "LimitMaskTypeSettings.csv: Error reading the file. "
                MessageBox.Show(ErrorMessage)
            End If

            PredefLimitList.Items.Add("An Exception Occurred")
            Return False

        Finally
            ' The reader is closed on both the success and the failure path; Return True below is
            ' reached only when the loop finishes.
            TypeFile.Close()
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Fills the list with fixed mask names only. LimitMask is not changed here, and the function
    ''' always returns False.
    ''' </summary>
    Private Function LoadDefaultLimitMasks() As Boolean

        PredefLimitList.Items.Clear()
        PredefLimitList.Items.Add("LINE")
        PredefLimitList.Items.Add("IBOC AM")
        PredefLimitList.Items.Add("IBOC FM")
        PredefLimitList.Items.Add("DTV Upper")
        PredefLimitList.Items.Add("Cell22.917")
        PredefLimitList.Items.Add("Part90-A")
        PredefLimitList.Items.Add("Part90-B")
        PredefLimitList.Items.Add("Part90-C")
        PredefLimitList.Items.Add("Part90-D")
        PredefLimitList.Items.Add("Part90-E")
        PredefLimitList.Items.Add("DTV Lower")
        PredefLimitList.Items.Add("NRSC2A AM")


        Return False
    End Function

    ''' <summary>
    ''' All six tabs share this handler. LoadLimits runs with the same sender and e before the
    ''' result is set, and setting DialogResult ends the modal ShowDialog in OpenFromGraphWind.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles OK1.Click, OK2.Click, OK3.Click, OK4.Click, OK5.Click, OK6.Click

        LoadLimits(sender, e)

        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Cancel leaves the caller's data alone, because OpenFromGraphWind commits only on OK.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Cancel1.Click, Cancel2.Click, Cancel3.Click, Cancel4.Click, Cancel5.Click, Cancel6.Click

        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' The order matters. Point cleanup must run before line cleanup, because CleanLimLines reads
    ''' the enable states that CleanLimPoints may clear. Compact, sort and merge then run only on
    ''' lines still enabled.
    ''' </summary>
    Private Sub FormCleanup(ByRef Legends() As String)

        Dim I, LineNum As Integer
        Dim AlreadySorted As Boolean = False
        Dim LegendLine As String = ""
        Dim LfNum As Integer

        With O_Options

            CleanLimPoints()
            CleanLimLines()

            ' Sort Coords

            For LineNum = 0 To 1
                If .LState(LineNum) Then
                    ' CompactCount packs the enabled points to the front, so SortPoints and
                    ' TriplePoint see indices 0 to NumPoints with no gaps.
                    CompactCount(LineNum)
                    AlreadySorted = SortPoints(LineNum)
                    TriplePoint(LineNum, AlreadySorted)
                End If
            Next LineNum

            For LineNum = 0 To 1
                If O_Limit(LineNum).Xrel Then
                    ' A RefX below -998 counts as unset and becomes the rounded midpoint of the X
                    ' range; for example, Xmin 100 and Xmax 200 give 150 before FreqRound. This
                    ' uses the bounds before the swap below.
                    If O_Limit(LineNum).RefX < -998 Then O_Limit(LineNum).RefX = FreqRound((.Xmin + .Xmax) / 2)
                End If

                ' The first point marked relative sets a missing RefY. It takes the top of the Y
                ' range, undoes the display scaling with 10^-ScaleB, and converts it from the
                ' display Units into RawDataUnits. Exit For makes sure only one point does this.
                For I = 0 To O_Limit(LineNum).NumPoints
                    If O_Limit(LineNum).Yrel(I) AndAlso O_Limit(LineNum).RefY < -998 Then
                        O_Limit(LineNum).RefY = U1toU2(.Ymax * 10 ^ (-ScaleB), .Units, .RawDataUnits, 0, 0)
                        Exit For
                    End If
                Next I
            Next LineNum


            ' Reversed X bounds are swapped, and the old Xmin is raised to at least 0.01 before it
            ' becomes Xmax. For example, Xmin 0 and Xmax -5 give Xmin -5 and Xmax 0.01.
            If .Xmin > .Xmax Then
                Dim Temp As Double = .Xmin
                If Temp < 0.01 Then Temp = 0.01
                .Xmin = .Xmax
                .Xmax = Temp
            End If

            If .Ymin > .Ymax Then
                Dim Temp As Double
                Temp = .Ymin
                .Ymin = .Ymax
                .Ymax = Temp
            End If

            'Convert back to original units
            .Ymax = RoundFloat(.Ymax * 10 ^ (-ScaleB))
            .Ymin = RoundFloat(.Ymin * 10 ^ (-ScaleB))

            ' Adding CRLF on every pass makes sure IndexOf finds a line end. For example, "A" CRLF
            ' "B" with NumTraces 1 gives "A", then "B". Blank lines become "Trace n", with n
            ' counted from 1, and lines beyond NumTraces are ignored.
            If RenameFlag = True Then
                LegendLine = NameEditBox.Text
                For I = 0 To .NumTraces
                    LegendLine &= vbCrLf
                    LfNum = LegendLine.IndexOf(vbCrLf)
                    Legends(I) = Strings.Left(LegendLine, LfNum)
                    If Legends(I) = "" Then Legends(I) = "Trace " & (I + 1)
                    LegendLine = Strings.Right(LegendLine, LegendLine.Length - LfNum - 2)
                Next I
            End If

        End With

    End Sub

    ''' <summary>
    ''' Every slot of both lines ends up either as an enabled, rounded point or as a disabled
    ''' XNull/ProENull pair. An enabled point with X &lt; -20999 or Y &lt; -998 is treated as unset
    ''' and is disabled.
    ''' </summary>
    Private Sub CleanLimPoints()

        Dim I, LineNum As Integer

        For LineNum = 0 To 1
            For I = 0 To GlobalConst.NumLimitPoints
                If LimEnState(LineNum, I) Then
                    If O_Limit(LineNum).X(I) < -20999 Or O_Limit(LineNum).Y(I) < -998 Then
                        LimEnState(LineNum, I) = False
                        O_Limit(LineNum).X(I) = GlobalConst.XNull
                        O_Limit(LineNum).Y(I) = GlobalConst.ProENull

                    Else
                        ' Relative X values use RoundRelativeFreq and absolute X values use
                        ' FreqRound, following the line's Xrel flag.
                        If O_Limit(LineNum).Xrel Then O_Limit(LineNum).X(I) = RoundRelativeFreq(O_Limit(LineNum).X(I)) _
                            Else O_Limit(LineNum).X(I) = FreqRound(O_Limit(LineNum).X(I))

                        ' Y is passed through U1toU2 with RawDataUnits as both its source and
                        ' target units.
                        O_Limit(LineNum).Y(I) = U1toU2(O_Limit(LineNum).Y(I), O_Options.RawDataUnits, _
                                                       O_Options.RawDataUnits, 0, 0)

                    End If
                Else
                    O_Limit(LineNum).X(I) = GlobalConst.XNull
                    O_Limit(LineNum).Y(I) = GlobalConst.ProENull

                End If
            Next I
        Next LineNum

    End Sub

    ''' <summary>
    ''' Turns off any enabled line with no enabled point left. This can only switch LState from True
    ''' to False, never the other way.
    ''' </summary>
    Private Sub CleanLimLines()

        Dim LineNum, I As Integer
        Dim LineState As Boolean

        For LineNum = 0 To 1
            If O_Options.LState(LineNum) Then
                LineState = False
                For I = 0 To GlobalConst.NumLimitPoints
                    If LimEnState(LineNum, I) Then
                        LineState = True
                        Exit For
                    End If
                Next I
                O_Options.LState(LineNum) = LineState
            End If
        Next LineNum

    End Sub

    ''' <summary>
    ''' Copies the enabled points, in their original order, to the front of a new LimitDef; for
    ''' example, enabled slots 1, 4 and 5 become indices 0, 1 and 2, with NumPoints 2. Only Custom,
    ''' Name, RefX, RefY, Xrel and each point's X, Y and Yrel are set on the new object before it is
    ''' copied into O_Limit.
    ''' </summary>
    Private Sub CompactCount(ByVal LineNum As Integer)

        Dim I, NumPoints As Integer

        NumPoints = -1
        Dim LimitDef As New LimitDef(GlobalConst.NumLimitPoints)
        LimitDef.Custom = O_Limit(LineNum).Custom
        LimitDef.Name = O_Limit(LineNum).Name
        LimitDef.RefX = O_Limit(LineNum).RefX
        LimitDef.RefY = O_Limit(LineNum).RefY
        LimitDef.Xrel = O_Limit(LineNum).Xrel

        NumPoints = -1
        For I = 0 To GlobalConst.NumLimitPoints
            If LimEnState(LineNum, I) Then
                NumPoints += 1
                LimitDef.X(NumPoints) = O_Limit(LineNum).X(I)
                LimitDef.Y(NumPoints) = O_Limit(LineNum).Y(I)
                LimitDef.Yrel(NumPoints) = O_Limit(LineNum).Yrel(I)
            End If
        Next I

        LimitDef.NumPoints = NumPoints

        CopyClass(O_Limit(LineNum), LimitDef, False)

    End Sub

    ''' <summary>
    ''' Returns True when X already never decreases, including a one-point line. Otherwise it
    ''' reorders X, Y and Yrel in place and returns False. NumPoints is the last index, so each
    ''' array has NumPoints + 1 slots.
    ''' </summary>
    Private Function SortPoints(ByVal LineNum As Integer) As Boolean

        Dim CustomNumPoints As Integer = O_Limit(LineNum).NumPoints
        Dim AlreadySorted As Boolean = True
        Dim OldX(CustomNumPoints), OldY(CustomNumPoints), NewX(CustomNumPoints), NewY(CustomNumPoints) As Double
        Dim OldRel(CustomNumPoints), NewRel(CustomNumPoints) As Boolean
        Dim Placed As New Collection
        Dim LowestNum, I, K As Integer
        Dim LowestValue As Double

        If CustomNumPoints = 0 Then Return True

        ' AlreadySorted is True when X never decreases. In that case the arrays are left untouched.
        For I = 1 To CustomNumPoints
            If O_Limit(LineNum).X(I) < O_Limit(LineNum).X(I - 1) Then AlreadySorted = False : Exit For
        Next I

        If Not AlreadySorted Then

            For I = 0 To CustomNumPoints
                OldX(I) = O_Limit(LineNum).X(I)
                OldY(I) = O_Limit(LineNum).Y(I)
                OldRel(I) = O_Limit(LineNum).Yrel(I)
            Next I

            ' This is a selection sort that moves X, Y and Yrel together. The test is a strict
            ' less-than, so points with equal X keep their original order. Placed holds, keyed
            ' by index text, the indices already placed.
            For K = 0 To CustomNumPoints

                I = 0
                ' Finds the lowest index not yet placed; this becomes the starting candidate for
                ' this pass.
                Do While Placed.Contains(I.ToString)
                    I += 1
                Loop

                LowestValue = OldX(I)
                LowestNum = I

                For I = LowestNum + 1 To CustomNumPoints
                    If Not Placed.Contains(I.ToString) Then
                        If OldX(I) < LowestValue Then LowestValue = OldX(I) : LowestNum = I
                    End If
                Next I

                ' For example, X = 5, 3, 5 comes out as index 1 (3), then index 0 (5), then index
                ' 2 (5).
                NewX(K) = OldX(LowestNum)
                NewY(K) = OldY(LowestNum)
                NewRel(K) = OldRel(LowestNum)

                ' The Collection key is the index as text, which is what Contains checks in the
                ' loops above.
                Placed.Add(LowestNum, LowestNum.ToString)
            Next K

            For I = 0 To CustomNumPoints

                O_Limit(LineNum).X(I) = NewX(I)
                O_Limit(LineNum).Y(I) = NewY(I)
                O_Limit(LineNum).Yrel(I) = NewRel(I)

            Next I

        End If

        Return AlreadySorted

    End Function

    ''' <summary>
    ''' Walks the sorted line and merges each run of three or more points that share one X. A run of
    ''' exactly two points at one X is kept, which gives a vertical step. For example, X = 1, 2, 2,
    ''' 2, 3 at point 1 gives BlockEnd 3, and the three points at X = 2 are merged.
    ''' </summary>
    Private Sub TriplePoint(ByVal LineNum As Integer, ByVal Sorted As Boolean)

        Dim CurrentPoint, BlockEnd As Integer
        Dim Ymin, Ymax As Double
        CurrentPoint = 0
        Do

            BlockEnd = FindBlockEnd(LineNum, CurrentPoint)

            ' The test is true only when BlockEnd is at least CurrentPoint + 2, which means three
            ' or more points share this X.
            If CurrentPoint + 1 < BlockEnd Then

                MiniMax(LineNum, CurrentPoint, BlockEnd, Ymin, Ymax)

                ' When one block covers the whole line, every point shares one X, so MakeFlatLimit handles
                ' it and the walk stops.
                If CurrentPoint = 0 AndAlso BlockEnd = O_Limit(LineNum).NumPoints Then
                    MakeFlatLimit(LineNum, Ymin, Ymax)
                    Exit Do
                End If

                ' If all points in the run share one Y, they become one point; otherwise they
                ' become a minimum and a maximum point. ReCompact then runs after either kind of
                ' merge.
                If Ymin = Ymax Then
                    MergeToOnePoint(LineNum, CurrentPoint, BlockEnd, Ymin)
                Else
                    MergeToTwoPoints(LineNum, CurrentPoint, BlockEnd, Ymin, Ymax)
                End If
                ReCompact(LineNum)

            End If

            ' The loop condition reads NumPoints again each pass, because merging makes the line
            ' shorter while it is being walked.
            CurrentPoint += 1
        Loop While CurrentPoint <= O_Limit(LineNum).NumPoints - 1

    End Sub

    ''' <summary>
    ''' Returns the last index whose X is less than 1e-6 above the X at BlockStart; this is
    ''' BlockStart itself when the next point differs. For example, X = 10, 10.0000005, 10.00001
    ''' from start 0 returns 1. Because the points are sorted, the first larger X ends the run.
    ''' </summary>
    Private Function FindBlockEnd(ByVal LineNum As Integer, ByVal BlockStart As Integer) As Integer

        Dim I, BlockEnd As Integer
        Dim TempDiff As Double

        BlockEnd = BlockStart

        For I = BlockStart + 1 To O_Limit(LineNum).NumPoints
            TempDiff = O_Limit(LineNum).X(I) - O_Limit(LineNum).X(BlockStart)
            If TempDiff >= 0.000001 Then Exit For
            BlockEnd += 1
        Next I

        Return BlockEnd

    End Function

    ''' <summary>
    ''' Compares the run's Y values on one scale by adding RefY to the relative ones. For example, a
    ''' relative -3 with RefY 10 becomes 7; with an absolute 5 in the same run, the result is Ymin 5
    ''' and Ymax 7, returned in that shared scale.
    ''' </summary>
    Private Sub MiniMax(ByVal LineNum As Integer, ByVal BlockStart As Integer, ByVal BlockEnd As Integer, _
                        ByRef Ymin As Double, ByRef Ymax As Double)

        Dim I As Integer
        Dim RelativeY(BlockEnd - BlockStart) As Double

        For I = BlockStart To BlockEnd
            If O_Limit(LineNum).Yrel(I) Then
                RelativeY(I - BlockStart) = O_Limit(LineNum).Y(I) + O_Limit(LineNum).RefY
            Else
                RelativeY(I - BlockStart) = O_Limit(LineNum).Y(I)
            End If
        Next I

        Ymin = RelativeY(0)
        Ymax = RelativeY(0)
        For I = 1 To RelativeY.Length - 1
            ' The Else If is enough, because a value below the current Ymin cannot also be above
            ' Ymax.
            If RelativeY(I) < Ymin Then Ymin = RelativeY(I) Else If RelativeY(I) > Ymax Then Ymax = RelativeY(I)
        Next I

    End Sub

End Class
