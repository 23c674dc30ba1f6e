' Edits per-trace DTF settings one trace at a time, writing every change straight into the shared
' DTF and CableName arrays, which are indexed from 0 to NumTraces. Load reads the cable CSV into
' CableList and the combo box, picks the distance units from trace 0, then LoadSettings fills the
' controls for the current trace. Prev and Next move CurrentTrace and reload those controls. Each
' field's Validated handler parses and clamps its text, writes the result to the current trace (or
' to every trace while ToAll is set), and redisplays values read back from DTF. The Loading flag
' must be raised while controls are being filled so their change events do not write back.
Imports System.IO

Class DTFWizardWind
    ''' <summary>
    ''' Per-trace settings that every handler edits in place; CableName and TraceName must have the
    ''' same indexing, with at least NumTraces + 1 elements.
    ''' </summary>
    Friend DTF() As DTFStruct = {New DTFStruct}
    Friend CableName() As String = {""}
    Friend TraceName() As String = {""}
    ''' <summary>
    ''' Highest trace index, not a count: loops run 0 To NumTraces, and zero means a single trace.
    ''' </summary>
    Friend NumTraces As Integer
    Private CurrentTrace As Integer
    ''' <summary>
    ''' Filled in the same order as CableNameBox.Items, so a combo SelectedIndex can be used
    ''' directly as an index into this list.
    ''' </summary>
    Private CableList As New List(Of GlobalConst.CableClass)
    ''' <summary>
    ''' While True, the radio-button and cable-selection handlers skip their writes into DTF.
    ''' </summary>
    Private Loading As Boolean = True
    ''' <summary>
    ''' Smallest allowed gap between start and stop distance in the current units: 0.1 in meters,
    ''' 0.4 in feet.
    ''' </summary>
    Private MinSep As Double
    ''' <summary>
    ''' Mirrors ApplyAllCheck; when True, every edit is copied to traces 0 through NumTraces.
    ''' </summary>
    Private ToAll As Boolean
    ''' <summary>
    ''' CSV whose first line is a header and whose data lines start with name, Vp and loss fields.
    ''' </summary>
    Private ReadOnly FileName As String = (MainForm.ProgramDataDir & MainForm.MyPCToolDir & "\My Lists\" & "CableTypeSettings.csv")

    Private Sub DTFWizardWind_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Setting PickMeters.Checked below raises PickMeters_CheckedChanged, and this flag stops
        ' that handler from converting every trace's values.
        Loading = True

        'load cable defs and add to cable list
        LoadCableListFile()
        Dim TempCable As GlobalConst.CableClass
        For Each TempCable In CableList
            ' Items are added in CableList order, which keeps the index mapping that
            ' CableNameBox_SelectedIndexChanged relies on.
            CableNameBox.Items.Add(TempCable.Name)
        Next

        ' set up labels for metric/english
        If DTF(0).DistanceUnits = GlobalConst.ID_Meters Then
            PickMeters.Checked = True
            LossLabel.Text = "&Loss (dB/m)"
            MaxLabel.Text = "Max Distance (m)"
            ResLabel.Text = "Resolution (m/point)"
            StartLabel.Text = "&Start Distance (m)"
            StopLabel.Text = "St&op Distance (m)"
            MinSep = 0.1   'ten centimeters
        Else
            PickFeet.Checked = True
            LossLabel.Text = "&Loss (dB/ft)"
            MaxLabel.Text = "Max Distance (ft)"
            ResLabel.Text = "Resolution (ft/point)"
            StartLabel.Text = "&Start Distance (ft)"
            StopLabel.Text = "St&op Distance (ft)"
            MinSep = 0.4
        End If

  
        'general inits
        ApplyAllCheck.Checked = False
        Prev_Button.Enabled = False
        ' With NumTraces zero there is no second trace, so Next starts disabled.
        If NumTraces = 0 Then
            Next_Button.Enabled = False
        Else
            Next_Button.Enabled = True
        End If
        CurrentTrace = 0
        ToAll = False
        Loading = False

        ' LoadSettings raises and clears Loading itself, so it can run after Loading was reset
        ' above.
        LoadSettings(CurrentTrace)
    End Sub


    ''' <summary>
    ''' Builds CableList from the CSV; when the file is missing, cannot be opened, or any line fails
    ''' to parse, the list is replaced by a single "Air" entry with Vp 1 and loss 0.
    ''' </summary>
    Private Sub LoadCableListFile()
        Dim TempCable As GlobalConst.CableClass
        Dim InFile As StreamReader

        TempCable = New GlobalConst.CableClass
        Dim Cur As String = ""
        Dim temp As String = ""

        If Not (My.Computer.FileSystem.FileExists(FileName)) Then
            MsgBox("Cable definition file is missing.", MsgBoxStyle.Information)
            CableList.Clear()
            TempCable.Name = "Air"
            TempCable.Vp = 1
            TempCable.Loss = 0
            CableList.Add(TempCable)
            Exit Sub
        End If

        Try
            InFile = My.Computer.FileSystem.OpenTextFileReader(FileName)
        Catch ex As Exception
            MsgBox("Cannot access cable definition file.", MsgBoxStyle.Information)
            CableList.Clear()
            TempCable.Name = "Air"
            TempCable.Vp = 1
            TempCable.Loss = 0
            CableList.Add(TempCable)
            Exit Sub
        End Try

        ' read header
        Try
            ' The header line is discarded; the loop body runs at least once, so a file holding
            ' only the header reaches ReadLine at end of stream and falls back to "Air".
            InFile.ReadLine()

            Do
                Cur = Trim(InFile.ReadLine)
                ' Each field is cut off at the next comma, so the loss needs a comma after it too.
                ' For "Coax,0.66,0.1," the steps give Name "Coax", Vp "0.66", Loss "0.1"; a line
                ' with no comma makes InStr return 0, so Left gets length -1 and throws.
                temp = Trim(Strings.Left(Cur, InStr(Cur, ",", CompareMethod.Text) - 1))
                Cur = Trim(Strings.Right(Cur, Cur.Length - InStr(Cur, ",", CompareMethod.Text)))
                TempCable.Name = temp
                temp = Trim(Strings.Left(Cur, InStr(Cur, ",", CompareMethod.Text) - 1))
                Cur = Trim(Strings.Right(Cur, Cur.Length - InStr(Cur, ",", CompareMethod.Text)))
                ' The string is converted implicitly to a number here; text that is not numeric
                ' throws and sends the whole list to the fallback.
                TempCable.Vp = temp
                temp = Trim(Strings.Left(Cur, InStr(Cur, ",", CompareMethod.Text) - 1))
                Cur = Trim(Strings.Right(Cur, Cur.Length - InStr(Cur, ",", CompareMethod.Text)))
                TempCable.Loss = temp

                CableList.Add(TempCable)
            Loop Until InFile.EndOfStream
        Catch ex As Exception
            ' Any entries already read are discarded, so a single bad line anywhere leaves only
            ' "Air".
            CableList.Clear()
            TempCable.Name = "Air"
            TempCable.Vp = 1
            TempCable.Loss = 0
            CableList.Add(TempCable)
        End Try

        ' all done
        InFile.Close()
    End Sub

    Private Sub LoadSettings(ByVal Trace As Integer)

        ' This guards the radio-button and cable handlers so that filling the controls does not
        ' write back into DTF.
        Loading = True

        ' set up cable settings
        Me.Text = "DTF Wizard: " & TraceName(Trace)
        ' Setting the text can change SelectedIndex; the Loading guard stops this from overwriting
        ' the trace's stored Vp and loss with the list values.
        CableNameBox.Text = CableName(Trace)
        VpBox.Text = DTF(Trace).Vp.ToString("F3")
        LossBox.Text = DTF(Trace).CableLoss.ToString("F3")

        ' load window type
        Select Case (DTF(Trace).WindowType)
            ' A WindowType that matches none of the four constants leaves the radio buttons as
            ' they were for the previously shown trace.
            Case GlobalConst.SmoothNone
                WindowNone.Checked = True
            Case GlobalConst.SmoothLow
                WindowLow.Checked = True
            Case GlobalConst.SmoothMed
                WindowMed.Checked = True
            Case GlobalConst.SmoothHigh
                WindowHigh.Checked = True
        End Select

        'load distance settings
        MaxValue.Text = DTF(Trace).MaxDist.ToString("F3")
        StartBox.Text = DTF(Trace).StartDist.ToString("F3")
        StopBox.Text = DTF(Trace).StopDist.ToString("F3")


        Loading = False

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Edits have already been written into DTF and CableName as each field was validated, so
        ' cancelling only sets the result and restores nothing.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Prev_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Prev_Button.Click
        'change current trace
        CurrentTrace -= 1
        Next_Button.Enabled = True
        ' Disabling at index 0 stops CurrentTrace from going negative.
        If CurrentTrace <= 0 Then Prev_Button.Enabled = False

        'reload setting
        LoadSettings(CurrentTrace)
    End Sub

    Private Sub Next_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Next_Button.Click
        CurrentTrace += 1
        Prev_Button.Enabled = True
        ' Next is disabled once CurrentTrace reaches NumTraces, the last valid index.
        If CurrentTrace >= NumTraces Then Next_Button.Enabled = False

        'reload setting
        LoadSettings(CurrentTrace)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CableNameBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CableNameBox.SelectedIndexChanged
        ' Filling the controls for a trace (Loading), or a name that is not in the list, picks no cable.
        If Loading OrElse CableNameBox.SelectedIndex < 0 Then Exit Sub
        ' Picking a list cable replaces both Vp and loss; the distance boxes are then redrawn from
        ' DTF because ValidateDist runs after the new Vp is stored.
        Dim Str As String = CableList(CableNameBox.SelectedIndex).Name
        Dim Vp As Double = CableList(CableNameBox.SelectedIndex).Vp
        Dim Loss As Double = CableList(CableNameBox.SelectedIndex).Loss


        'update params
        If Not ToAll Then
            CableName(CurrentTrace) = Str
            DTF(CurrentTrace).Vp = Vp
            DTF(CurrentTrace).CableLoss = Loss
            DTF(CurrentTrace).ValidateDist()
        Else
            Dim j As Integer = 0
            For j = 0 To NumTraces
                CableName(j) = Str
                DTF(j).Vp = Vp
                DTF(j).CableLoss = Loss
                DTF(j).ValidateDist()
            Next
        End If
        'update screen
        VpBox.Text = Vp.ToString("F3")
        LossBox.Text = Loss.ToString("F3")

        'reload distance settings
        MaxValue.Text = DTF(CurrentTrace).MaxDist.ToString("F3")
        StartBox.Text = DTF(CurrentTrace).StartDist.ToString("F3")
        StopBox.Text = DTF(CurrentTrace).StopDist.ToString("F3")
    End Sub

    Private Sub CableNameBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CableNameBox.Validated
        ' Stores typed text even when it names no list cable, leaving Vp and loss unchanged; this
        ' handler has no Loading guard.
        Dim Str As String = CableNameBox.Text
        If Not ToAll Then
            CableName(CurrentTrace) = Str
        Else
            Dim j As Integer = 0
            For j = 0 To NumTraces
                CableName(j) = Str
            Next
        End If
    End Sub

    Private Sub VpBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VpBox.Validated
        Dim Vp As Double = 0
        Try
            Vp = VpBox.Text
            ' Accepts a fraction or a percentage: "66" becomes 0.66 and "0.5" stays 0.5, while "5"
            ' or any text that will not convert falls through to the catch and keeps the trace's
            ' previous Vp.
            If Vp >= 0.1 AndAlso Vp <= 1.0 Then
                'round to nearest 0.001
                Vp = RoundFloat(Vp)
            ElseIf Vp >= 10 AndAlso Vp <= 100 Then
                'convert percent to 0.1-1.0 range and round
                Vp = RoundFloat(Vp / 100)
            Else
                Throw New System.Exception
            End If
        Catch ex As System.Exception
            Vp = DTF(CurrentTrace).Vp
        End Try

        If Not ToAll Then
            DTF(CurrentTrace).Vp = Vp
            DTF(CurrentTrace).ValidateDist()
        Else
            Dim j As Integer = 0
            For j = 0 To NumTraces
                DTF(j).Vp = Vp
                DTF(j).ValidateDist()
            Next
        End If

        ' update screen
        VpBox.Text = Vp.ToString("F3")
        MaxValue.Text = DTF(CurrentTrace).MaxDist.ToString("F3")
        StartBox.Text = DTF(CurrentTrace).StartDist.ToString("F3")
        StopBox.Text = DTF(CurrentTrace).StopDist.ToString("F3")
    End Sub

    Private Sub LossBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles LossBox.Validated
        Dim CableLoss As Double = 0

        Try
            CableLoss = LossBox.Text
            ' A negative entry is taken as its magnitude, so "-0.25" is stored as 0.25; values
            ' beyond ±20 or non-numeric text keep the previous loss.
            If CableLoss >= 0 AndAlso CableLoss <= 20 Then
                'round to nearest 0.001
                CableLoss = RoundFloat(CableLoss)
            ElseIf CableLoss >= -20 AndAlso CableLoss < 0 Then
                'invert, Round to nearest 0.001
                CableLoss = RoundFloat(-CableLoss)
            Else
                Throw New System.Exception
            End If
        Catch ex As System.Exception
            CableLoss = DTF(CurrentTrace).CableLoss
        End Try

        If Not ToAll Then
            ' Loss is not passed through ValidateDist, unlike Vp and distance changes.
            DTF(CurrentTrace).CableLoss = CableLoss
        Else
            Dim j As Integer = 0
            For j = 0 To NumTraces
                DTF(j).CableLoss = CableLoss
            Next
        End If

        'update screen
        LossBox.Text = CableLoss.ToString("F3")
    End Sub

    Private Sub WindowType_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles WindowNone.CheckedChanged, WindowLow.CheckedChanged, WindowMed.CheckedChanged, WindowHigh.CheckedChanged
        'read checked button and change
        Dim WinType As Integer = 0
        Dim j As Integer = 0

        ' All four radios share this handler, and it only writes while controls are not being
        ' filled.
        If Not Loading Then
            If WindowNone.Checked Then
                ' These literal numbers must equal the GlobalConst Smooth values that LoadSettings
                ' matches, or the radio choice will not be restored when the trace is shown again.
                WinType = 0
            ElseIf WindowLow.Checked Then
                WinType = 1
            ElseIf WindowMed.Checked Then
                WinType = 2
            Else
                WinType = 3
            End If

            'update params
            If Not ToAll Then
                DTF(CurrentTrace).WindowType = WinType
            Else
                For j = 0 To NumTraces
                    DTF(j).WindowType = WinType
                Next
            End If
        End If
    End Sub

    Private Sub MaxValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxValue.TextChanged
        ' Reads MaxDist from DTF rather than from the box text; with MaxDist 100 and NumPts_0Rel
        ' 1023 this gives 100 / 1024, shown as "0.098".
        Dim Res As Double = DTF(CurrentTrace).MaxDist / (DTF(CurrentTrace).NumPts_0Rel + 1)

        ResValue.Text = Res.ToString("F3")
    End Sub

    Private Sub StartBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartBox.Validated
        Dim StartDist As Double = 0

        Try
            StartDist = StartBox.Text
            ' Negatives become 0. The start must also stay MinSep below the stop: in meters with
            ' stop 5, an entry of 4.95 becomes 4.9.
            If StartDist < 0 Then StartDist = 0
            If StartDist > DTF(CurrentTrace).StopDist - MinSep Then
                StartDist = RoundFloat(Math.Max(0, DTF(CurrentTrace).StopDist - MinSep))
            Else
                'round to nearest 0.001
                StartDist = RoundFloat(StartDist)
            End If
        Catch ex As System.Exception
            StartDist = DTF(CurrentTrace).StartDist
        End Try

        If Not ToAll Then
            DTF(CurrentTrace).StartDist = StartDist
            DTF(CurrentTrace).ValidateDist()
        Else
            Dim j As Integer = 0
            ' The start value is clamped against the current trace's stop only, then applied as-is
            ' to every trace, and each trace's ValidateDist runs afterwards.
            For j = 0 To NumTraces
                DTF(j).StartDist = StartDist
                DTF(j).ValidateDist()
            Next
        End If

        ' update screen
        StartBox.Text = DTF(CurrentTrace).StartDist.ToString("F3")
    End Sub

    Private Sub StopBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopBox.Validated
        Dim StopDist As Double = 0

        Try
            StopDist = StopBox.Text
            ' The stop is capped at MaxDist and then raised to at least start + MinSep, but never
            ' above MaxDist. In feet with start 10 and max 50, an entry of 10.2 becomes 10.4 and
            ' 80 becomes 50.
            If StopDist > DTF(CurrentTrace).MaxDist Then StopDist = DTF(CurrentTrace).MaxDist
            If StopDist < (DTF(CurrentTrace).StartDist + MinSep) Then
                StopDist = RoundFloat(Math.Min(DTF(CurrentTrace).MaxDist, DTF(CurrentTrace).StartDist + MinSep))
            Else
                'round to nearest 0.001
                StopDist = RoundFloat(StopDist)
            End If
        Catch ex As System.Exception
            StopDist = DTF(CurrentTrace).StopDist
        End Try

        If Not ToAll Then
            DTF(CurrentTrace).StopDist = StopDist
            DTF(CurrentTrace).ValidateDist()
        Else
            Dim j As Integer = 0
            For j = 0 To NumTraces
                DTF(j).StopDist = StopDist
                DTF(j).ValidateDist()
            Next
        End If

        'update screen
        StopBox.Text = DTF(CurrentTrace).StopDist.ToString("F3")
    End Sub

    ''' <summary>
    ''' Only the meters radio is handled, but checking either radio of the pair raises this event,
    ''' so both directions come through here.
    ''' </summary>
    Private Sub PickMeters_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PickMeters.CheckedChanged
        Dim ConvRatio As Double = 0
        Dim j As Integer = 0

        If Not Loading Then
            If PickMeters.Checked Then
                'meters selected
                MinSep = 0.1
                ConvRatio = DistanceUnitConversion(0, 1, 1)
                ' Every trace is converted whatever ToAll says, because all traces must share the
                ' displayed units.
                For j = 0 To NumTraces
                    'first set to metric
                    DTF(j).DistanceUnits = GlobalConst.ID_Meters

                    'now convert distance values from feet
                    'convert cable loss, others computed when distance params set
                    DTF(j).CableLoss = DTF(j).CableLoss / ConvRatio
                    ' Loss is per unit length, so it is divided by the one-unit ratio, while the
                    ' distances go through the same conversion directly; MaxDist is not converted
                    ' here.
                    DTF(j).StartDist = DistanceUnitConversion(0, 1, DTF(j).StartDist)
                    DTF(j).StopDist = DistanceUnitConversion(0, 1, DTF(j).StopDist)
                    DTF(j).ValidateDist()
                Next
                LossLabel.Text = "&Loss (dB/m)"
                MaxLabel.Text = "Max Distance (m)"
                ResLabel.Text = "Resolution (m/point)"
                StartLabel.Text = "&Start Distance (m)"
                StopLabel.Text = "St&op Distance (m)"
            Else
                'feet selected
                MinSep = 0.4
                'first conversion multiplier    
                ConvRatio = DistanceUnitConversion(1, 0, 1)
                For j = 0 To NumTraces
                    'first set to feet
                    DTF(j).DistanceUnits = GlobalConst.ID_Feet

                    'now convert distance values from meters
                    'convert cable loss, others computed when distance params set
                    DTF(j).CableLoss = DTF(j).CableLoss / ConvRatio
                    DTF(j).StartDist = DistanceUnitConversion(1, 0, DTF(j).StartDist)
                    DTF(j).StopDist = DistanceUnitConversion(1, 0, DTF(j).StopDist)
                    DTF(j).ValidateDist()
                Next
                LossLabel.Text = "&Loss (dB/ft)"
                MaxLabel.Text = "Max Distance (ft)"
                ResLabel.Text = "Resolution (ft/point)"
                StartLabel.Text = "&Start Distance (ft)"
                StopLabel.Text = "St&op Distance (ft)"
            End If

            'load distance settings only since rest doesn't change
            LossBox.Text = DTF(CurrentTrace).CableLoss.ToString("F3")
            MaxValue.Text = DTF(CurrentTrace).MaxDist.ToString("F3")
            StartBox.Text = DTF(CurrentTrace).StartDist.ToString("F3")
            StopBox.Text = DTF(CurrentTrace).StopDist.ToString("F3")
        End If
    End Sub

    Private Sub ApplyAllCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ApplyAllCheck.CheckedChanged
        ' Checking the box copies the current trace's cable name, Vp, loss, window and distances
        ' over every trace, and unchecking it does not restore the overwritten values.
        If ApplyAllCheck.Checked Then 'apply to all
            ToAll = True

            'now copy current trace into all other traces
            Dim j As Integer = 0
            Dim Str As String = CableName(CurrentTrace)
            Dim Vp As Double = DTF(CurrentTrace).Vp
            Dim Loss As Double = DTF(CurrentTrace).CableLoss
            Dim Win As Integer = DTF(CurrentTrace).WindowType
            Dim StartDist As Double = DTF(CurrentTrace).StartDist
            Dim StopDist As Double = DTF(CurrentTrace).StopDist
            For j = 0 To NumTraces
                CableName(j) = Str
                DTF(j).Vp = Vp
                DTF(j).CableLoss = Loss
                DTF(j).WindowType = Win
                DTF(j).StartDist = StartDist
                DTF(j).StopDist = StopDist
                ' Each trace's ValidateDist runs after its start and stop are copied.
                DTF(j).ValidateDist()
            Next
        Else
            ToAll = False
        End If
    End Sub
End Class
