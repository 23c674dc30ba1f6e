''' <summary>
''' Plain data holders for a saved measurement: one trace's settings and samples, its GPS fix, limit
''' lines, graph display options and instrument-to-PC transfer settings. SingleTrace carries a
''' GPSClass instance. GPSClass.Validate turns the sentence in Raw into display strings or blanks
''' them all. GraphOptions builds two stored and two active LimitDef objects and six marker slots in
''' its constructor. LimitDef.ValidateNulls range-checks a limit's points and references and reports
''' any failure by throwing.
''' </summary>
Class SingleTrace
    Friend SHRev As String = "0.00.00"				' Revision of SignalHawk FW
    Friend SerialNum As String = ""
    Friend SetupFileRev As String = ""			' Revision of .PSA file
    Friend DSPRev As String = "0.00.00"			' Revision of DSP Firmware
    Friend FPGARev As String = "0.00.00"			' Revision of FPGA

#Region " System Parameters "
    ''' <summary>
    ''' Set when the instance is constructed, not when it is written out, so a saved trace shows its
    ''' construction time unless a caller overwrites it.
    ''' </summary>
    Friend WhenSave As DateTime = Now
    Friend SiteLoc As String = ""
    ''' <summary>
    ''' Each trace gets its own GPSClass; its display fields stay empty until Validate succeeds on
    ''' Raw.
    ''' </summary>
    Friend GPS As New GPSClass
    Friend SHUser As String = ""
    Friend TraceName As String = ""
    Friend TraceNotes As String = ""
#End Region ' System Parameters

#Region " Trace Setup And Misc. "
    Friend StartFreq As Double = 0.0
    Friend StopFreq As Double = 1.0
    Friend FreqBand As String = "None"
    Friend BandStart As Double = 0.0
    Friend BandStop As Double = 1.0
    Friend BandSpan As Double = 1.0
    Friend BandCenter As Double = 1.0
    Friend ChannelNum As Integer = -1
    Friend Offset As Double = 0.0
    Friend AverageMode As Integer = 0
    Friend AverageCount As Integer = 0
    Friend AverageLimit As Integer = 0
    Friend PeakHold As Integer = 0
    Friend PeakHoldMode As Integer = 0
    ''' <summary>
    ''' Points and both sample arrays share MostPoints. VB array bounds are upper indices, so each
    ''' array holds MostPoints + 1 values, indexed 0 through MostPoints.
    ''' </summary>
    Friend Points As Integer = GlobalConst.MostPoints
    Friend Yvalue() As Double = New Double(GlobalConst.MostPoints) {}
    Friend FSYvalue() As Double = New Double(GlobalConst.MostPoints) {}
    Friend Volume As Integer = 0
    Friend WaterFallMode As Integer = 0
    Friend FSBeepMode As Integer = 0
    Friend GPSStr As String = ""
    Friend GPSLocation As String = ""
    Friend Scale As Double = 0.0		' This is the max number of counts returned by the ADC.  This equates to yvalue=scale when ADC is saturated
    Friend SHScale As Double = 0.0	' SH Scale is the max number of counts returned by the ADC.  This equates to yvalue=scale when ADC is saturated
    Friend SaTraceData As String = ""
    Friend VnaTraceData As String = ""
    Friend DtfTraceData As String = ""

#End Region ' Trace Setup And Misc.

#Region " Port Setup "
    Friend Detection As Integer = 0
    Friend Atten As Integer = 0
    Friend AttnMode As Integer = 0
    Friend ResLevel As Integer = 0
    Friend Preamp As Integer = 0
    Friend PreampMode As Integer = 0
    Friend RBW As Integer = 0
    Friend VBW As Integer = 0
    Friend VBWMode As Integer = 0
    Friend RBWMode As Integer = 0
    Friend RBW2VBW As Integer = 0
    Friend SPAN2RBW As Integer = 0
    Friend TriggerMode As Integer = 0
    Friend TriggerUEdge As Integer = 0
    Friend TriggerLEgde As Integer = 0
    Friend TriggerType As Integer = 0
    Friend TriggerLevel As Integer = 0
    Friend TriggerVoltage As Integer = 0
    Friend TriggerDelay As Integer = 0
    Friend ThresDB As Double = 0.0
    Friend ThresPercent As Double = 0.0
    Friend ThresMode As Integer = 0
    Friend ChannelWidth As Double = 0.0
    Friend AdjChnWidth As Double = 0.0
    Friend CenterDist As Double = 0.0
    Friend DemodType As Integer = 0
    Friend SideBandFreq As Double = 0.0
    Friend DemodTime As Integer = 0
    Friend TDTime As Integer = 0
    ''' <summary>
    ''' Has no initializer, so it starts as Nothing, unlike the other string fields, which start as
    ''' "".
    ''' </summary>
    Friend AntennaName As String

    Friend MeasString1 As String = ""
    Friend MeasInt1 As Integer = 0
    Friend MeasDoub1 As Double = 0.0
    Friend MeasDoub2 As Double = 0.0
    Friend MeasDoub3 As Double = 0.0
    Friend MeasDoub4 As Double = 0.0
    Friend MeasDoub5 As Double = 0.0
    Friend MeasDoub6 As Double = 0.0

#End Region 'Port Setup

#Region " Raw VNA Data "

    ''' <summary>
    ''' These arrays are fixed at 11267 elements (indices 0 to 11266) and do not follow Points or
    ''' MostPoints.
    ''' </summary>
    Friend Mag() As Double = New Double(11266) {}
    Friend Phase() As Double = New Double(11266) {}
    Friend DtfPhase() As Double = New Double(11266) {}

#End Region 'Raw VNA Data

    Friend CalState As Integer = 0
    Friend ADCSaturated As Boolean = False
    Friend PowerOut As Double = 0.0
    Friend IFBW As Integer = 2															' In kHz
    Friend InterImmun As Boolean = True
    Friend CableLossInterImmun As Boolean = True
    Friend StartDist As Double = 0.0
    Friend StopDist As Double = 1.0
    Friend MaxDist As Double = 1.0
    Friend Resolution As Double = 0.1
    Friend Cable As String = ""
    Friend Vp As Double = 1.0
    Friend Loss As Double = 0.0
    Friend Smoothing As Integer = 0
    Friend AvgCableLoss As Double = 0.0
    Friend BiasState As Boolean = False
    Friend BiasV As Integer = 0
    Friend BiasDraw As Double = 0.0
    Friend AvgGain As Double = 0.0
End Class

Class GPSClass
    Friend Raw As String = ""
    Friend LatField As String = ""
    Friend LongField As String = ""
    Friend TimeField As String = ""
    Friend AltField As String = ""
    Friend IsValid As Boolean = False

    ''' <summary>
    ''' Parses a GGA sentence. For "$GPGGA,123519,4807.038,N,01131.000,E,1,08,0.9,545.4,M,..." it
    ''' yields "GPS Time: 12:35:19 UTC", "Lat: 48° 7.038' N", "Long: 11° 31.000' E" and "Alt: 545.4
    ''' m". IsValid is cleared first, so it stays False unless every step succeeds.
    ''' </summary>
    Friend Sub Validate()
        Dim TempStr As String = ""
        Dim TempStr2 As String = ""
        Dim TempInt1 As Integer = 0
        Dim TempInt2 As Integer = 0
        Dim TempInt3 As Integer = 0
        Dim TempDblLat As Double = 0.0
        Dim TempDblLon As Double = 0.0

        IsValid = False
        Try
            TempStr = Microsoft.VisualBasic.Left(Raw, 7)
            ' Any other prefix throws on purpose, so it reaches the same Catch that blanks every
            ' field.
            If TempStr = "$GPGGA," Then ' If Valid, process
                TempStr = Microsoft.VisualBasic.Right(Raw, Raw.Length - 7)
                TempStr2 = Microsoft.VisualBasic.Left(TempStr, TempStr.IndexOf(","))
                ' Each two-digit slice is converted to Integer, which drops leading zeros.
                ' "090503" becomes "9:5:3", not "09:05:03".
                TempInt1 = Microsoft.VisualBasic.Left(TempStr2, 2)
                TempInt2 = Microsoft.VisualBasic.Mid(TempStr2, 3, 2)
                TempInt3 = Microsoft.VisualBasic.Mid(TempStr2, 5, 2)
                TimeField = "GPS Time: " & TempInt1 & ":" & TempInt2 & ":" & TempInt3 & " UTC"

                ' Each step cuts off the field just read plus its comma. A missing comma makes
                ' IndexOf return -1, so Left gets a negative length and throws into the Catch.
                TempStr = Microsoft.VisualBasic.Right(TempStr, TempStr.Length - TempStr.IndexOf(",") - 1)
                TempDblLat = Microsoft.VisualBasic.Left(TempStr, TempStr.IndexOf(","))
                ' The field is in ddmm.mmm form. 4807.038 / 100 floors to 48 degrees, and 4807.038
                ' - 4800 leaves 7.038 minutes, rounded to three places.
                TempInt1 = Math.Floor(TempDblLat / 100)
                TempDblLat = Math.Round(TempDblLat - (100 * TempInt1), 3)

                TempStr = Microsoft.VisualBasic.Right(TempStr, TempStr.Length - TempStr.IndexOf(",") - 1)
                ' This is the hemisphere letter (N or S) that follows latitude. It is appended
                ' as-is.
                TempStr2 = Microsoft.VisualBasic.Left(TempStr, TempStr.IndexOf(","))
                LatField = "Lat: " & TempInt1 & "° " & Format(TempDblLat, "0.000") & "' " & TempStr2

                TempStr = Microsoft.VisualBasic.Right(TempStr, TempStr.Length - TempStr.IndexOf(",") - 1)
                TempDblLon = Microsoft.VisualBasic.Left(TempStr, TempStr.IndexOf(","))
                ' Longitude uses the same split. 01131.000 gives 11 degrees and 31.000 minutes.
                TempInt1 = Math.Floor(TempDblLon / 100)
                TempDblLon = Math.Round(TempDblLon - (100 * TempInt1), 3)

                TempStr = Microsoft.VisualBasic.Right(TempStr, TempStr.Length - TempStr.IndexOf(",") - 1)
                TempStr2 = Microsoft.VisualBasic.Left(TempStr, TempStr.IndexOf(","))
                LongField = "Long: " & TempInt1 & "° " & Format(TempDblLon, "0.000") & "' " & TempStr2

                ' These four cuts skip the east/west letter, fix quality, satellite count and
                ' HDOP, leaving altitude at the front of TempStr.
                TempStr = Microsoft.VisualBasic.Right(TempStr, TempStr.Length - TempStr.IndexOf(",") - 1)
                TempStr = Microsoft.VisualBasic.Right(TempStr, TempStr.Length - TempStr.IndexOf(",") - 1)
                TempStr = Microsoft.VisualBasic.Right(TempStr, TempStr.Length - TempStr.IndexOf(",") - 1)
                TempStr = Microsoft.VisualBasic.Right(TempStr, TempStr.Length - TempStr.IndexOf(",") - 1)
                ' TempDblLat is reused here to hold altitude. Only the numeric field is shown,
                ' with " m" added as literal text.
                TempDblLat = Math.Round(CDbl(Microsoft.VisualBasic.Left(TempStr, TempStr.IndexOf(","))), 1)
                AltField = "Alt: " & Format(TempDblLat, "0.0") & " m"
                IsValid = True
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            LatField = ""
            LongField = ""
            TimeField = ""
            AltField = ""
            IsValid = False
        End Try
    End Sub
End Class

Class LimitDef
    Friend Name As String = ""
    Friend Custom As Boolean = True
    ''' <summary>
    ''' -999 means "no reference". ValidateNulls treats any reference below -998 as unset in
    ''' absolute mode.
    ''' </summary>
    Friend RefX As Double = -999
    Friend RefY As Double = -999
    ''' <summary>
    ''' Starts as Nothing. The constructor does not fill RefUnit or Unit(), so Unit entries stay
    ''' Nothing until assigned.
    ''' </summary>
    Friend RefUnit As String
    Friend NumPoints As Integer
    Friend X() As Double
    Friend Y() As Double
    Friend Unit() As String
    Friend LockedFreq As Integer
    Friend LimitType As Integer
    Friend Xrel As Boolean = False
    Friend Yrel() As Boolean
    Friend FakePt() As Boolean

    ''' <summary>
    ''' Arrays get SetNumPoints + 1 slots, and the loop runs to the upper bound inclusive. New
    ''' LimitDef(0) therefore holds one point, set to the XNull and ProENull markers, absolute, and
    ''' not fake.
    ''' </summary>
    Sub New(ByVal SetNumPoints As Integer)
        Dim nIndex As Integer = 0

        NumPoints = SetNumPoints
        X = New Double(NumPoints) {}
        Y = New Double(NumPoints) {}
        Unit = New String(NumPoints) {}
        Yrel = New Boolean(NumPoints) {}
        FakePt = New Boolean(NumPoints) {}
        For nIndex = 0 To NumPoints
            Yrel(nIndex) = False
            X(nIndex) = GlobalConst.XNull
            Y(nIndex) = GlobalConst.ProENull
            FakePt(nIndex) = False
        Next
    End Sub

    ''' <summary>
    ''' Throws at the first value out of range, with a message naming which check failed. Every loop
    ''' includes index NumPoints, so all NumPoints + 1 slots must pass, including any still at their
    ''' null markers.
    ''' </summary>
    Friend Sub ValidateNulls()
        Dim nIndex As Integer = 0
        Dim bYRelativeOn As Boolean = False

        ' Relative X: RefX must lie in 0..10000, and each point is an offset in -10000..10000.
        If Xrel Then ' Arb Relative
            If RefX < 0 OrElse RefX > 10000 Then Throw New Exception("X reference error")
            For nIndex = 0 To NumPoints
                If X(nIndex) < -10000 OrElse X(nIndex) > 10000 Then Throw New Exception("Relative X point error")
            Next
        Else 'Abs
            ' The empty branch accepts the -999 default. A RefX from -998 up to just below 0, or
            ' above 10000, is rejected.
            If RefX < -998 Then 'No reference. Assume all 0 are actually blank
            ElseIf RefX < 0 OrElse RefX > 10000 Then
                Throw New Exception("X reference error")
            End If
            ' Absolute X points must all lie in 0..10000, whatever the reference state.
            For nIndex = 0 To NumPoints
                If X(nIndex) < 0 OrElse X(nIndex) > 10000 Then Throw New Exception("Absolute X point error")
            Next
        End If
        ' Every Y must be at least -500. The same pass records whether any point is Y-relative.
        For nIndex = 0 To NumPoints
            If Y(nIndex) < -500 Then Throw New Exception("Y point error")
            If Yrel(nIndex) = True Then bYRelativeOn = True
        Next
        ' If any point is relative, RefY must be a real value of at least -500, so the -999
        ' default throws here. Otherwise -999 is accepted, and a value such as -600 still throws.
        If bYRelativeOn Then
            If RefY < -500 Then Throw New Exception("Y reference error")
        Else
            If RefY < -998 Then 'No reference. Assume all 0 are actually blank
            ElseIf RefY < -500 Then
                Throw New Exception("Y reference error")
            End If
        End If

    End Sub
End Class

Class GraphOptions
    Friend FileRev As String = "0.00.00"					' Revision of .1FS file
    Friend Title As String = ""
    Friend Subtitle As String = ""
    Friend MeasClass As Integer = 2				' 0=Advanced, 1=1-Port, 2=2-Port, 3 = Digital
    Friend MeasID As Integer = 20					' This list is based on the "GetMeasID" function in the SH FW
    Friend Units As Integer = 0
    Friend RawDataUnits As Integer = 0					' This value stores the units before being converted to dBm (Important for exact reconstitution of a .PSF)
    Friend Ymax As Double = 1.0
    Friend Ymin As Double = 0.0
    Friend OnePortUnits As Integer = 0
    Friend YVnaMax As Double = 0.0
    Friend YVnaMin As Double = -100.0
    Friend YGainMax As Double = 60.0
    Friend YGainMin As Double = -140.0
    Friend RefLevel As Double = 1.0
    ''' <summary>
    ''' Holds a four-character checksum string. Nothing shown computes it here.
    ''' </summary>
    Friend Csum As String = "0000"

#Region " Limit Settings "
    ''' <summary>
    ''' Upper bound 1 gives two limit slots, indices 0 and 1. The constructor fills each one.
    ''' </summary>
    Friend LState(1) As Boolean
    Friend LStored(1) As LimitDef
    Friend LActive(1) As LimitDef
    Friend LimitAlarm As Integer = 0
#End Region 'Limit Settings

#Region " Marker Settings "
    ''' <summary>
    ''' Upper bound 5 gives six marker slots. The constructor labels them "M1" to "M6" and zeroes
    ''' their state.
    ''' </summary>
    Friend MLabel(5) As String
    Friend MType(5) As Integer
    Friend MFreq(5) As Double
    Friend MCurrent(5) As Integer
    Friend MarkerLabel(5) As String
    Friend MDelta(5) As Integer
    Friend MDeltaIndex(5) As Integer
    Friend MPixelIndex(5) As Integer
    Friend MMode(5) As Integer
    Friend MfreqMark_Freq(5) As Double
    Friend MfreqMark_Power(5) As Double
    Friend MState(5) As Boolean
    Friend MAmpt(5) As Double
#End Region 'Marker Settings

    Friend GraphPoints As Integer = GlobalConst.MostPoints
    Friend Xmax As Double = 1.0
    Friend Xmin As Double = 0.0
    Friend ActiveTraceNum As Integer = 0
    Friend FileName As String = ""
    Friend FontSize As Integer = 0
    Friend GridLines As Integer = 0
    Friend MarkDatapoints As Boolean = False
    Friend NumTraces As Integer = 0
    Friend ShowLocation As Boolean = False
    Friend ShowSerialNum As Boolean = False
    Friend ShowSHUser As Boolean = False
    Friend ShowSubtitle As Boolean = True
    Friend ShowTitle As Boolean = True
    Friend ShowTraceDate As Boolean = True
    Friend ShowTraceName As Boolean = True
    Friend ShowTraceNotes As Boolean = False
    Friend ViewStyle As Integer = 0
    Friend Xauto As Boolean = False
    Friend Yauto As Boolean = False
    Friend DistanceUnits As Integer = 1
    Friend SmithMode As Boolean = False
    Friend ColorBlackWhite As Boolean = False

    ''' <summary>
    ''' Creates separate LimitDef(0) objects for LStored and LActive, so changing an active limit
    ''' does not alter the stored one unless a caller shares the reference.
    ''' </summary>
    Sub New()
        Dim nIndex As Integer

        For nIndex = 0 To 1
            LState(nIndex) = False
            LStored(nIndex) = New LimitDef(0)
            LActive(nIndex) = New LimitDef(0)
        Next
        For nIndex = 0 To 5
            MLabel(nIndex) = "M" & (nIndex + 1)
            MType(nIndex) = 0
            MFreq(nIndex) = 0.0
            MCurrent(nIndex) = 0
            MarkerLabel(nIndex) = ""
            MDelta(nIndex) = 0
            MDeltaIndex(0) = 0
            MMode(nIndex) = 0
            MfreqMark_Freq(nIndex) = 0.0
            MfreqMark_Power(nIndex) = 0.0
            MPixelIndex(nIndex) = 0
            MState(nIndex) = False
            MAmpt(nIndex) = 0.0
        Next
    End Sub
End Class

Class SHtoPCClass
    Friend MemoryCount As Integer = 0
    Friend ExternalCount As Integer = 0
    ''' <summary>
    ''' These arrays start as Nothing. MemoryCount and ExternalCount are separate fields, and
    ''' nothing here keeps them equal to the array lengths.
    ''' </summary>
    Friend MemoryFileNames() As String
    Friend ExternalFileNames() As String
    Friend PCDirectory As String = ""
    Friend DisplayInPCTool As Boolean = True
    Friend SaveToFile As Boolean = True
    Friend Delete As Boolean = False
    Friend SubDirStyle As Integer = 0			' 0 No Subfiles will be saved. 1 Subfiles will be made for each Freq Band. 2 Subfiles will be made for each frequency channel
End Class

''' <summary>
''' Values of SHtoPCClass.SubDirStyle.
''' </summary>
Enum SubDirEnum
    None = 0
    ByDate = 1
    ByName = 2
End Enum
