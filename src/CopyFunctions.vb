''' <summary>
''' Copies settings and data between graph, trace, transfer-settings and limit-line objects field by
''' field, and holds and validates the parameters for DTF plotting. The GraphOptions copy calls the
''' LimitDef overload for each stored and active limit line. The two LoadLimit routines use that
''' LimitDef copy and then overwrite the reference point. The name-based LoadLimit looks up a
''' predefined mask in GlobalConst.Predefs and throws on an unknown name. DTFStruct starts with
''' default values, and ValidateOther and ValidateDist clamp or reset out-of-range values before
''' use.
''' </summary>
Friend Class CopyFunctions
    'this function copies the important variables from one object to another
    Friend Shared Sub CopyClass(ByRef ToGraph As GraphOptions, ByVal FromGraph As GraphOptions)

        ' Assigns onto the existing ToGraph object member by member rather than replacing it, so
        ' any field not assigned here keeps whatever ToGraph already held.
        Dim i As Integer

        'copy graph variables
        'do not copy tstored variable
        ToGraph.FileRev = FromGraph.FileRev
        ToGraph.Title = FromGraph.Title
        ToGraph.Subtitle = FromGraph.Subtitle
        ToGraph.MeasClass = FromGraph.MeasClass
        ToGraph.MeasID = FromGraph.MeasID
        ToGraph.RefLevel = FromGraph.RefLevel

        ToGraph.Ymax = FromGraph.Ymax
        ToGraph.Ymin = FromGraph.Ymin
        ToGraph.OnePortUnits = FromGraph.OnePortUnits
        ToGraph.YVnaMax = FromGraph.YVnaMax
        ToGraph.YVnaMin = FromGraph.YVnaMin
        ToGraph.YGainMax = FromGraph.YGainMax
        ToGraph.YGainMin = FromGraph.YGainMin

        ToGraph.Units = FromGraph.Units
        ToGraph.Csum = FromGraph.Csum
        ToGraph.RawDataUnits = FromGraph.RawDataUnits
        ToGraph.DistanceUnits = FromGraph.DistanceUnits
        ToGraph.SmithMode = FromGraph.SmithMode

        ' For both limit-line slots, the stored and active definitions go through the LimitDef
        ' overload, which builds a new LimitDef sized from the source and writes it back through
        ' the ByRef element, so ToGraph ends up with new LimitDef objects, not the source's.
        For i = 0 To 1 'do 2 limit lines
            ToGraph.LState(i) = FromGraph.LState(i)
            CopyFunctions.CopyClass(ToGraph.LStored(i), FromGraph.LStored(i))
            CopyFunctions.CopyClass(ToGraph.LActive(i), FromGraph.LActive(i))
        Next i

        ' Marker arrays are indexed 0 to 5, so both objects' marker arrays need at least six
        ' elements or an IndexOutOfRangeException is thrown.
        For i = 0 To 5 'do 6 now
            ToGraph.MLabel(i) = FromGraph.MLabel(i)
            ToGraph.MType(i) = FromGraph.MType(i)
            ToGraph.MFreq(i) = FromGraph.MFreq(i)
            ToGraph.MCurrent(i) = FromGraph.MCurrent(i)
            ToGraph.MarkerLabel(i) = FromGraph.MarkerLabel(i)
            ToGraph.MDelta(i) = FromGraph.MDelta(i)
            ToGraph.MDeltaIndex(i) = FromGraph.MDeltaIndex(i)
            ToGraph.MAmpt(i) = FromGraph.MAmpt(i)
            ToGraph.MMode(i) = FromGraph.MMode(i)
            ToGraph.MfreqMark_Freq(i) = FromGraph.MfreqMark_Freq(i)
            ToGraph.MfreqMark_Power(i) = FromGraph.MfreqMark_Power(i)
            ToGraph.MState(i) = FromGraph.MState(i)
            ToGraph.MPixelIndex(i) = FromGraph.MPixelIndex(i)
        Next

        'plotting variables
        ToGraph.GraphPoints = FromGraph.GraphPoints
        ToGraph.Xmax = FromGraph.Xmax
        ToGraph.Xmin = FromGraph.Xmin
        ToGraph.ActiveTraceNum = FromGraph.ActiveTraceNum
        ToGraph.FileName = FromGraph.FileName
        ToGraph.FontSize = FromGraph.FontSize
        ToGraph.GridLines = FromGraph.GridLines
        ToGraph.MarkDatapoints = FromGraph.MarkDatapoints
        ToGraph.NumTraces = FromGraph.NumTraces
        ToGraph.ShowLocation = FromGraph.ShowLocation
        ToGraph.ShowSerialNum = FromGraph.ShowSerialNum
        ToGraph.ShowSHUser = FromGraph.ShowSHUser
        ToGraph.ShowSubtitle = FromGraph.ShowSubtitle
        ToGraph.ShowTitle = FromGraph.ShowTitle
        ToGraph.ShowTraceDate = FromGraph.ShowTraceDate
        ToGraph.ShowTraceName = FromGraph.ShowTraceName
        ToGraph.ShowTraceNotes = FromGraph.ShowTraceNotes
        ToGraph.ViewStyle = FromGraph.ViewStyle
        ToGraph.Xauto = FromGraph.Xauto
        ToGraph.Yauto = FromGraph.Yauto

    End Sub

    'this function copies the important variables from one object to another
    Friend Shared Sub CopyClass(ByRef ToTrace As SingleTrace, ByVal FromTrace As SingleTrace)

        ' Scalar settings are assigned directly; Yvalue, Mag and Phase are reallocated to the
        ' source's size before their points are copied, so a shorter or longer target array is
        ' replaced.
        Dim ptindex As Integer

        'shram settings 
        ToTrace.SHRev = FromTrace.SHRev
        ToTrace.SerialNum = FromTrace.SerialNum
        ToTrace.SetupFileRev = FromTrace.SetupFileRev
        ToTrace.DSPRev = FromTrace.DSPRev
        ToTrace.FPGARev = FromTrace.FPGARev
        ToTrace.WhenSave = FromTrace.WhenSave
        ToTrace.SiteLoc = FromTrace.SiteLoc
        'copy the GPS data structure (2.15.06 a)
        ToTrace.GPS.AltField = FromTrace.GPS.AltField
        ToTrace.GPS.IsValid = FromTrace.GPS.IsValid
        ToTrace.GPS.LatField = FromTrace.GPS.LatField
        ToTrace.GPS.LongField = FromTrace.GPS.LongField
        ToTrace.GPS.Raw = FromTrace.GPS.Raw
        ToTrace.GPS.TimeField = FromTrace.GPS.TimeField
        ToTrace.SHUser = FromTrace.SHUser
        ToTrace.TraceName = FromTrace.TraceName
        ToTrace.TraceNotes = FromTrace.TraceNotes

        'setup settings
        ToTrace.StartFreq = FromTrace.StartFreq
        ToTrace.StopFreq = FromTrace.StopFreq
        ToTrace.FreqBand = FromTrace.FreqBand
        ToTrace.BandStart = FromTrace.BandStart
        ToTrace.BandStop = FromTrace.BandStop
        ToTrace.BandSpan = FromTrace.BandSpan
        ToTrace.BandCenter = FromTrace.BandCenter
        ToTrace.ChannelNum = FromTrace.ChannelNum
        ToTrace.Offset = FromTrace.Offset
        ToTrace.Scale = FromTrace.Scale
        ToTrace.SHScale = FromTrace.SHScale
        ToTrace.Detection = FromTrace.Detection
        ToTrace.ResLevel = FromTrace.ResLevel
        ToTrace.Atten = FromTrace.Atten
        ToTrace.PreampMode = FromTrace.PreampMode
        ToTrace.Preamp = FromTrace.Preamp
        ToTrace.RBW = FromTrace.RBW
        ToTrace.VBW = FromTrace.VBW
        ToTrace.RBWMode = FromTrace.RBWMode
        ToTrace.VBWMode = FromTrace.VBWMode
        ToTrace.RBW2VBW = FromTrace.RBW2VBW
        ToTrace.SPAN2RBW = FromTrace.SPAN2RBW
        ToTrace.Volume = FromTrace.Volume
        ToTrace.WaterFallMode = FromTrace.WaterFallMode
        ToTrace.FSBeepMode = FromTrace.FSBeepMode
        ToTrace.GPSStr = FromTrace.GPSStr
        ToTrace.GPSLocation = FromTrace.GPSLocation 'filename indicator
        ToTrace.AverageMode = FromTrace.AverageMode
        ToTrace.AverageCount = FromTrace.AverageCount
        ToTrace.AverageLimit = FromTrace.AverageLimit
        ToTrace.PeakHoldMode = FromTrace.PeakHoldMode
        ToTrace.PeakHold = FromTrace.PeakHold

        'data settings
        ToTrace.Points = FromTrace.Points
        ' Points is used as the last index, not a count: Points = 400 gives Yvalue indices 0 to
        ' 400, 401 elements, and the loop copies all of them. FSYvalue is written at the same
        ' indices, so it must already hold at least Points + 1 entries.
        ReDim ToTrace.Yvalue(FromTrace.Points)
        For ptindex = 0 To FromTrace.Points
            ToTrace.Yvalue(ptindex) = FromTrace.Yvalue(ptindex)
            ToTrace.FSYvalue(ptindex) = FromTrace.FSYvalue(ptindex)
        Next

        'trigger settings
        ToTrace.TriggerDelay = FromTrace.TriggerDelay
        ToTrace.TriggerLEgde = FromTrace.TriggerLEgde
        ToTrace.TriggerLevel = FromTrace.TriggerLevel
        ToTrace.TriggerMode = FromTrace.TriggerMode
        ToTrace.TriggerType = FromTrace.TriggerType
        ToTrace.TriggerUEdge = FromTrace.TriggerUEdge
        ToTrace.TriggerVoltage = FromTrace.TriggerVoltage

        'threshold settings
        ToTrace.ThresDB = FromTrace.ThresDB
        ToTrace.ThresMode = FromTrace.ThresMode
        ToTrace.ThresPercent = FromTrace.ThresPercent

        'occupancy settings
        ToTrace.ChannelNum = FromTrace.ChannelNum
        ToTrace.ChannelWidth = FromTrace.ChannelWidth
        ToTrace.AdjChnWidth = FromTrace.AdjChnWidth
        ToTrace.CenterDist = FromTrace.CenterDist

        'demod settings
        ToTrace.DemodType = FromTrace.DemodType
        ToTrace.SideBandFreq = FromTrace.SideBandFreq
        ToTrace.DemodTime = FromTrace.DemodTime
        ToTrace.TDTime = FromTrace.TDTime

        'meas settings
        ToTrace.AntennaName = FromTrace.AntennaName
        ToTrace.MeasString1 = FromTrace.MeasString1
        ToTrace.MeasInt1 = FromTrace.MeasInt1
        ToTrace.MeasDoub1 = FromTrace.MeasDoub1
        ToTrace.MeasDoub2 = FromTrace.MeasDoub2
        ToTrace.MeasDoub3 = FromTrace.MeasDoub3
        ToTrace.MeasDoub4 = FromTrace.MeasDoub4
        ToTrace.MeasDoub5 = FromTrace.MeasDoub5
        ToTrace.MeasDoub6 = FromTrace.MeasDoub6

        'vna settings traces
        Dim n As Integer
        ' Mag and Phase are sized from the source Mag length, not from Points; a length of 1001
        ' gives n = 1000. An empty source gives n = -1, which ReDim turns into empty arrays and
        ' the loop then skips. DtfPhase must already have at least n + 1 entries.
        n = FromTrace.Mag.Length - 1
        ReDim ToTrace.Mag(n)
        ReDim ToTrace.Phase(n)
        For ptindex = 0 To n
            ToTrace.Mag(ptindex) = FromTrace.Mag(ptindex)
            ToTrace.Phase(ptindex) = FromTrace.Phase(ptindex)
            ToTrace.DtfPhase(ptindex) = FromTrace.DtfPhase(ptindex)
        Next

        'SH state tag caused by exceeding ADC window before A/D scaling is calculated
        ToTrace.CalState = FromTrace.CalState
        ToTrace.ADCSaturated = FromTrace.ADCSaturated

        'vna settings data
        ToTrace.PowerOut = FromTrace.PowerOut
        ToTrace.Cable = FromTrace.Cable
        ToTrace.Vp = FromTrace.Vp
        ToTrace.Loss = FromTrace.Loss
        ToTrace.Smoothing = FromTrace.Smoothing

        'vna settings meas dependent
        ToTrace.StartDist = FromTrace.StartDist
        ToTrace.StopDist = FromTrace.StopDist

        'gain settings
        ToTrace.AvgCableLoss = FromTrace.AvgCableLoss
        ToTrace.AvgGain = FromTrace.AvgGain

        'nf settings
        ToTrace.BiasDraw = FromTrace.BiasDraw
        ToTrace.BiasState = FromTrace.BiasState 'yes or no
        ToTrace.BiasV = FromTrace.BiasV
        ToTrace.IFBW = FromTrace.IFBW
        ToTrace.InterImmun = FromTrace.InterImmun
        ToTrace.MaxDist = FromTrace.MaxDist
        ToTrace.Resolution = FromTrace.Resolution
        ToTrace.CableLossInterImmun = FromTrace.CableLossInterImmun

    End Sub

    'copies data from one setting object to another
    Friend Shared Sub CopyClass(ByRef ToSHtoPCSettings As SHtoPCClass, ByVal FromSHtoPCSettings As SHtoPCClass)

        ' The file-name arrays are rebuilt from the copied counts: a count of 3 gives indices 0 to
        ' 2, while a count of 0 gives ReDim to -1, an empty array, and no names copied. Each
        ' source array must hold at least as many names as its count.
        Dim x As Integer

        ToSHtoPCSettings.MemoryCount = FromSHtoPCSettings.MemoryCount
        ToSHtoPCSettings.ExternalCount = FromSHtoPCSettings.ExternalCount

        'redim the arrays
        ReDim ToSHtoPCSettings.MemoryFileNames(ToSHtoPCSettings.MemoryCount - 1)
        For x = 0 To ToSHtoPCSettings.MemoryCount - 1
            ToSHtoPCSettings.MemoryFileNames(x) = FromSHtoPCSettings.MemoryFileNames(x)
        Next
        ReDim ToSHtoPCSettings.ExternalFileNames(ToSHtoPCSettings.ExternalCount - 1)
        For x = 0 To ToSHtoPCSettings.ExternalCount - 1
            ToSHtoPCSettings.ExternalFileNames(x) = FromSHtoPCSettings.ExternalFileNames(x)
        Next

        'directory 
        ToSHtoPCSettings.PCDirectory = ""
        ToSHtoPCSettings.PCDirectory = FromSHtoPCSettings.PCDirectory

        'modes
        ToSHtoPCSettings.DisplayInPCTool = FromSHtoPCSettings.DisplayInPCTool
        ToSHtoPCSettings.SaveToFile = FromSHtoPCSettings.SaveToFile
        ToSHtoPCSettings.Delete = FromSHtoPCSettings.Delete

        ToSHtoPCSettings.SubDirStyle = FromSHtoPCSettings.SubDirStyle

    End Sub

    'not all structures need all the information of the other structure.
    Friend Shared Sub CopyClass(ByRef ToLimit As LimitDef, ByVal FromLimit As LimitDef, Optional ByVal PreserveSize As Boolean = False)

        ' ToLimit is always replaced by a new LimitDef, so the caller's reference points at a
        ' fresh object after the call.
        Dim x As Integer

        'only copy a class that belongs to this structure.
        If PreserveSize AndAlso ToLimit.X.Length >= FromLimit.X.Length Then
            ' The constructor argument is passed as a last index here (Length - 1), matching the 0
            ' to NumPoints loop below.
            ToLimit = New LimitDef(ToLimit.X.Length - 1)
            ToLimit.NumPoints = FromLimit.NumPoints
        Else
            ToLimit = New LimitDef(FromLimit.NumPoints)
        End If

        'copy everything else
        ToLimit.Name = FromLimit.Name
        ToLimit.Custom = FromLimit.Custom
        ToLimit.RefX = FromLimit.RefX
        ToLimit.RefY = FromLimit.RefY
        ToLimit.Xrel = FromLimit.Xrel

        ' NumPoints is the last index, so NumPoints + 1 points are copied; the source arrays must
        ' have that many entries. The size check above ensures the new target is large enough.
        For x = 0 To FromLimit.NumPoints
            ToLimit.X(x) = FromLimit.X(x)
            ToLimit.Y(x) = FromLimit.Y(x)
            ToLimit.Yrel(x) = FromLimit.Yrel(x)
            ToLimit.FakePt(x) = FromLimit.FakePt(x)
        Next x

    End Sub

    ''' <summary>
    ''' Copies the mask into LimitLine and then overrides RefX and RefY with the given values, since
    ''' CopyClass would otherwise leave the mask's own reference point in place.
    ''' </summary>
    Friend Shared Sub LoadLimit(ByRef LimitLine As LimitDef, ByVal SelectedLimitMask As LimitDef, ByVal TempRefX As Double, ByVal TempRefY As Double, Optional ByVal PreserveSize As Boolean = False)

        CopyFunctions.CopyClass(LimitLine, SelectedLimitMask, PreserveSize)
        LimitLine.RefX = TempRefX
        LimitLine.RefY = TempRefY

    End Sub

    ''' <summary>
    ''' Works like the overload above, but selects the mask from GlobalConst.Predefs by an exact
    ''' match on the given name.
    ''' </summary>
    Friend Shared Sub LoadLimit(ByRef LimitLine As LimitDef, ByVal TempName As String, ByVal TempRefX As Double, ByVal TempRefY As Double, Optional ByVal PreserveSize As Boolean = False)

        Select Case TempName

            Case "LINE"
                CopyFunctions.CopyClass(LimitLine, GlobalConst.Predefs.Line, PreserveSize)

                'if no match found, we have an error in the string
            Case "IBOC AM"
                CopyFunctions.CopyClass(LimitLine, GlobalConst.Predefs.IBOC_AM, PreserveSize)

            Case "IBOC FM"
                CopyFunctions.CopyClass(LimitLine, GlobalConst.Predefs.IBOC_FM, PreserveSize)

            Case "DTV Upper"
                CopyFunctions.CopyClass(LimitLine, GlobalConst.Predefs.DTV_Upper, PreserveSize)

            Case "Cell22.917"
                CopyFunctions.CopyClass(LimitLine, GlobalConst.Predefs.Cell22_917, PreserveSize)

            Case "Part90-A"
                CopyFunctions.CopyClass(LimitLine, GlobalConst.Predefs.Part90_A, PreserveSize)

            Case "Part90-B"
                CopyFunctions.CopyClass(LimitLine, GlobalConst.Predefs.Part90_B, PreserveSize)

            Case "Part90-C"
                CopyFunctions.CopyClass(LimitLine, GlobalConst.Predefs.Part90_C, PreserveSize)

            Case "Part90-D"
                CopyFunctions.CopyClass(LimitLine, GlobalConst.Predefs.Part90_D, PreserveSize)

            Case "Part90-E"
                CopyFunctions.CopyClass(LimitLine, GlobalConst.Predefs.Part90_E, PreserveSize)

            Case "DTV Lower"
                CopyFunctions.CopyClass(LimitLine, GlobalConst.Predefs.DTV_Lower, PreserveSize)

            Case "NRSC2A AM"
                CopyFunctions.CopyClass(LimitLine, GlobalConst.Predefs.NRSC2A_AM, PreserveSize)

            ' Any name not listed throws before any copy happens, so LimitLine is left as the
            ' caller passed it.
            Case Else
                Throw New Exception("undefined limit line type")

        End Select

        LimitLine.RefX = TempRefX
        LimitLine.RefY = TempRefY

    End Sub

End Class

''' <summary>
''' Callers set the fields and then validate them. ValidateDist computes MaxDist from Vp, Span and
''' NumPts_0Rel, which ValidateOther corrects, so running ValidateOther first gives a MaxDist based
''' on in-range values.
''' </summary>
Friend Class DTFStruct

    'holds the parameters of DTF plotting

    Friend Vp As Double = 1
    Friend CableLoss As Double = 0
    Friend Span As Double = 1

    ''' <summary>
    ''' Defaults to GlobalConst.MostPoints, the largest value ValidateOther accepts.
    ''' </summary>
    Friend NumPts_0Rel As Integer = GlobalConst.MostPoints

    ''' <summary>
    ''' Stays at 1 until ValidateDist recomputes it; outside code can only read it through MaxDist.
    ''' </summary>
    Private MaxDistValue As Double = 1
    Friend ReadOnly Property MaxDist() As Double
        Get
            Return MaxDistValue
        End Get
    End Property

    Friend StartDist As Double = 0
    Friend StopDist As Double = 1

    Friend WindowType As Integer = 0
    Friend DistanceUnits As Integer = 1
    Friend YUnits As Integer = 23 'dtf voltage

    ''' <summary>
    ''' Clamps the distance window in order: StopDist outside the range above 0 up to MaxDist is
    ''' replaced, a negative StartDist becomes 0, and StartDist is then kept a minimum gap below
    ''' StopDist.
    ''' </summary>
    Friend Sub ValidateDist()

        'recalcute MaxDist (StopDist will be used)
        Me.MaxDistValue = Convert.CalcMaxDist(Me.Vp, Me.NumPts_0Rel, Me.Span, Me.DistanceUnits)

        'if stop dist is to big, set to max
        'if entered 0 set to stop
        If Me.StopDist > Me.MaxDistValue OrElse Me.StopDist <= 0 Then
            ' StopDist <= 0 covers a zero entry, which is taken as a request for the full range up
            ' to MaxDist; a StopDist of 250 with a MaxDist of 200 also becomes 200.
            Me.StopDist = Me.MaxDistValue
        Else 'round and fix hundredth point error
            Me.StopDist = Convert.RoundFloat(Me.StopDist)
        End If

        'if distance is negative, make it zero
        If Me.StartDist < 0 Then Me.StartDist = 0

        'if start distance is too close to stop distance, it is moved below it
        If Me.DistanceUnits = GlobalConst.ID_Meters Then 'minus 1 ft
            ' With ID_Meters the gap is 0.1: StopDist = 10 and StartDist = 9.95 gives 9.95 > 9.9,
            ' so StartDist becomes 9.9. With StopDist = 0.05, Max(0, -0.05) keeps StartDist at 0
            ' instead of going negative.
            If Me.StartDist > Me.StopDist - 0.1 Then
                Me.StartDist = System.Math.Max(0, Me.StopDist - 0.1)
            Else
                Me.StartDist = Convert.RoundFloat(Me.StartDist)
            End If
        Else '.5 m
            ' For other units the gap is 0.4: StopDist = 100 and StartDist = 99.8 gives StartDist
            ' = 99.6, while StartDist = 50 only passes through RoundFloat.
            If Me.StartDist > Me.StopDist - 0.4 Then
                Me.StartDist = System.Math.Max(0, Me.StopDist - 0.4)
            Else
                Me.StartDist = Convert.RoundFloat(Me.StartDist)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Out-of-range Vp, cable loss, window type and units are reset to defaults without notice, but
    ''' a bad point count throws instead.
    ''' </summary>
    Friend Sub ValidateOther()

        'validate Vp
        If Me.Vp > 1 OrElse Me.Vp < 0.1 Then Me.Vp = 1

        ' A Vp outside 0.1 to 1 resets to 1, so both 1.2 and 0.05 become 1. A cable loss outside 0
        ' to 20 resets to 0.
        If Me.CableLoss < 0 OrElse Me.CableLoss > 20 Then Me.CableLoss = 0

        Me.Span = Convert.FreqRound(Me.Span)

        ' Accepts 1 through GlobalConst.MostPoints; zero, a negative value or anything above the
        ' maximum raises the exception.
        If Me.NumPts_0Rel <= 0 OrElse Me.NumPts_0Rel > GlobalConst.MostPoints Then
            Throw New Exception("Error 6010. Major point error.")
        End If

        ' Any WindowType other than the four smoothing constants falls back to SmoothNone.
        Select Case Me.WindowType
            Case GlobalConst.SmoothNone, GlobalConst.SmoothLow, GlobalConst.SmoothMed, GlobalConst.SmoothHigh
                'do nothing they are fine
            Case Else
                Me.WindowType = GlobalConst.SmoothNone
        End Select

        'validate yunits
        Select Case Me.YUnits
            ' Only the five reflection unit IDs listed here are kept; any other YUnits value is
            ' replaced with ID_RLdB.
            Case GlobalConst.ID_VSWR, GlobalConst.ID_RLdB, GlobalConst.ID_Rho, GlobalConst.MatchEff, GlobalConst.ReflectPercent
                'do nothing they are fine
            Case Else
                Me.YUnits = GlobalConst.ID_RLdB
        End Select

    End Sub

End Class
