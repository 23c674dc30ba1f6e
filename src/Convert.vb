''' <summary>
''' Static helpers for a measurement display: rounding, linear interpolation, unit conversion, axis
''' labels, sweep index mapping, distance conversion and fixed-width text formatting. Unit
''' conversion runs through two intermediate scales. Power and voltage units go through dBm
''' (UnitsTodBm, dBmToUnits), and reflection units go through return loss in dB (UnitsToRLdB,
''' RLdBToUnits). U1toU2 chooses the path, and BatchConvert or FieldStrength_BatchConvert apply it
''' across a trace. A value below -998 marks a missing or failed point and comes out of the
''' converters as -999; the batch routines show a single message after their loop. Every member is
''' Shared and no fields are kept, so calls need no set order.
''' </summary>
Friend Class Convert
    ''' <summary>
    ''' Returns the Y of the straight line through (X1,Y1) and (X2,Y2) at Xout. Slope and intercept
    ''' are computed separately, so X1 must differ from X2. Example: X1=1, Y1=3, X2=3, Y2=7 gives
    ''' slope (3-7)/(1-3)=2 and intercept (1*7-3*3)/(1-3)=1, so Xout=2 returns 5.
    ''' </summary>
    Friend Shared Function Interp(ByVal Xout As Double, ByVal X1 As Double, ByVal X2 As Double, ByVal Y1 As Double, ByVal Y2 As Double) As Double
        Dim Slope As Double
        Dim Y As Double

        Slope = (Y1 - Y2) / (X1 - X2)
        Y = (X1 * Y2 - X2 * Y1) / (X1 - X2)
        Return (Slope * Xout + Y)
    End Function

    ''' <summary>
    ''' Returns the power of ten that scales the input's leading digit into the ones place. For
    ''' 0.00345, Log10 is -2.46 and its floor is -3, so the result is 3. For 345, Log10 is 2.54 and
    ''' its floor is 2, so the result is -2.
    ''' </summary>
    Friend Shared Function FindExponent(ByVal Input As Double) As Integer
        Dim Exponent As Integer = 0

        ' Zero has no logarithm, so it is given exponent 0 and Log10 is never called on it.
        If Input = 0 Then
            FindExponent = 0
        Else
            Exponent = -Math.Floor(Math.Log10(Math.Abs(Input)))
            Return Exponent
        End If
    End Function

    ''' <summary>
    ''' Clamps an absolute frequency to 0..10000 and rounds it to six decimal places. Math.Round
    ''' uses round-half-to-even here.
    ''' </summary>
    Friend Shared Function FreqRound(ByVal InputFreq As Double) As Double
        If (InputFreq < 0) Then
            Return 0
        End If
        If (InputFreq > 10000) Then
            Return 10000
        End If
        Return Math.Round(InputFreq * 1000000) / 1000000
    End Function

    ''' <summary>
    ''' Same as FreqRound, but for offsets from a reference, so negative values down to -10000 are
    ''' kept.
    ''' </summary>
    Friend Shared Function RoundRelativeFreq(ByVal InputFreq As Double) As Double
        If (InputFreq < -10000) Then
            Return -10000
        End If
        If (InputFreq > 10000) Then
            Return 10000
        End If
        Return Math.Round(InputFreq * 1000000) / 1000000
    End Function

    ''' <summary>
    ''' Rounds to seven significant digits whatever the magnitude. The value is scaled by
    ''' FindExponent, rounded to six decimals and scaled back. Example: 0.00012345678 has exponent
    ''' 4, becomes 1.2345678, rounds to 1.234568 and returns 0.0001234568. An input of 0 stays 0.
    ''' </summary>
    Friend Shared Function RoundFloat(ByVal Input As Double) As Double
        Dim Exponent As Integer = 0
        Dim InputRounded As Double

        InputRounded = Input
        Exponent = FindExponent(Input)
        InputRounded *= 10 ^ Exponent
        InputRounded = Math.Round(InputRounded, 6)
        InputRounded *= 10 ^ -Exponent
        Return InputRounded
    End Function

    ''' <summary>
    ''' Builds an axis title such as "Return Loss (mdB)" or "Power (µW)". Prefix is negated before
    ''' ScaleLabel, so Prefix -3 is looked up as 3 and gives "m", while Prefix 3 gives "k".
    ''' </summary>
    Friend Shared Function PrefixToText(ByVal MeasClass As Integer, ByVal MeasID As Integer, ByVal Units As Integer, ByVal Prefix As Integer) As String
        Dim PrefixString As String = ""

        PrefixString = ScaleLabel(MeasClass, MeasID, Units, -Prefix)
        Select Case MeasClass
            Case GlobalConst.ID_ClassVNA
                Select Case Units
                    Case GlobalConst.ID_RLdB
                        PrefixString = "Return Loss (" & PrefixString & ")"
                    Case GlobalConst.ID_VSWR
                        PrefixString = "Reflection (" & PrefixString & ")"
                    Case GlobalConst.ID_Rho
                        PrefixString = "Reflection (" & PrefixString & ")"
                    Case GlobalConst.MatchEff
                        PrefixString = "Match (" & PrefixString & ")"
                    Case GlobalConst.ReflectPercent
                        PrefixString = "Reflection (" & PrefixString & ")"
                    Case GlobalConst.ID_CableLossdB
                        PrefixString = "Cable Loss (" & PrefixString & ")"
                    Case GlobalConst.ID_GaindB
                        PrefixString = "Gain or Loss (" & PrefixString & ")"
                    Case Else
                        PrefixString = "Loss (" & PrefixString & ")"
                End Select
            ' Spectrum units outside both lists keep the bare label from ScaleLabel, with no
            ' quantity name around it.
            Case GlobalConst.ID_ClassSpecAn
                Select Case Units
                    Case GlobalConst.ID_dBm, GlobalConst.ID_W
                        PrefixString = "Power (" & PrefixString & ")"
                    Case GlobalConst.ID_dBuV, GlobalConst.ID_dBmV, GlobalConst.ID_dBV, GlobalConst.ID_V
                        PrefixString = "Voltage (" & PrefixString & ")"
                End Select
            Case Else
                MsgBox("Unknown measurement class!")
                PrefixString = "??"
        End Select
        Return PrefixString
    End Function

    ''' <summary>
    ''' Picks an SI prefix letter from a decimal exponent and appends the unit text for the class.
    ''' NewPrefix returns the exponent rounded up to the multiple of three the letter stands for.
    ''' Example: Prefix 4 gives "µ" with NewPrefix 6, and for spectrum watts that becomes "µW".
    ''' Exponents from -2 to 0 get no letter and NewPrefix 0.
    ''' </summary>
    Friend Shared Function ScaleLabel(ByVal MeasClass As Integer, ByVal MeasID As Integer, ByVal Units As Integer, ByVal Prefix As Integer, Optional ByRef NewPrefix As Integer = 0) As String
        Dim Str As String = ""

        Select Case Prefix
            Case Is < -2
                Str = "k"
                NewPrefix = -3
            Case -2 To 0
                Str = ""
                NewPrefix = 0
            Case 1 To 3
                Str = "m"
                NewPrefix = 3
            Case 4 To 6
                Str = "µ"
                NewPrefix = 6
            Case 7 To 9
                Str = "n"
                NewPrefix = 9
            Case 10 To 12
                Str = "p"
                NewPrefix = 12
            Case 13 To 15
                Str = "f"
                NewPrefix = 15
            Case Is > 15
                Str = "atto"
                NewPrefix = 18
        End Select
        Select Case MeasClass
            Case GlobalConst.ID_ClassVNA
                Select Case Units
                    Case GlobalConst.ID_VSWR
                        Str = Str & "VSWR"
                    Case GlobalConst.ID_Rho
                        Str = Str & "Rho"
                    ' Match efficiency and reflection percent are both plain percentages, so they
                    ' share the "%" label.
                    Case GlobalConst.MatchEff, GlobalConst.ReflectPercent
                        Str = Str & "%"
                    Case Else
                        Str = Str & "dB"
                End Select
            Case GlobalConst.ID_ClassSpecAn
                Select Case Units
                    Case GlobalConst.ID_dBm
                        Str = Str & "dBm"
                    Case GlobalConst.ID_W
                        Str = Str & "W"
                    Case GlobalConst.ID_dBuV
                        Str = Str & "dBuV"
                    Case GlobalConst.ID_dBmV
                        Str = Str & "dBmV"
                    Case GlobalConst.ID_dBV
                        Str = Str & "dBV"
                    Case GlobalConst.ID_V
                        Str = Str & "V"
                    Case Else
                        MsgBox("Unknown units!")
                        ' The whole string is replaced here, so any prefix letter chosen above is
                        ' dropped.
                        Str = "??"
                End Select
                ' Field strength is per metre, so "/m" is appended after any units text, including
                ' "??".
                If MeasID = GlobalConst.ID_FieldStr Then
                    Str = Str & "/m"
                End If
            Case Else
                MsgBox("Unknown measurement class!")
                Str = "??"
        End Select
        Return Str
    End Function

    ''' <summary>
    ''' Converts a swept trace whose points 0..NumPoints are spread evenly from StartFreq. Each
    ''' point gets its own frequency for the free-space term. Example: Start 100, Stop 200,
    ''' NumPoints 4 gives a step of 25 and frequencies 100, 125, 150, 175, 200. Because of Math.Abs
    ''' the frequency always increases from StartFreq.
    ''' </summary>
    Friend Shared Function FieldStrength_BatchConvert(ByVal InputPoints() As Double, ByVal NumPoints As Integer, ByVal FromUnits As Integer, ByVal ToUnits As Integer, ByVal OldOffset As Double, ByVal NewOffset As Double, ByVal StartFreq As Double, ByVal StopFreq As Double, ByVal AntGain As Double) As Double()
        Dim Output(InputPoints.Length - 1) As Double
        Dim i As Integer
        Dim StepFreq As Double
        Dim CurrFreq As Double
        Dim ErrorFlag As Boolean = False

        StepFreq = Math.Abs(StopFreq - StartFreq) / NumPoints
        CurrFreq = StartFreq
        For i = 0 To NumPoints
            ' Missing points are passed through as -999 and do not raise the error flag. Only
            ' points that fail conversion set it.
            If InputPoints(i) < -998 Then
                Output(i) = -999
            Else
                Output(i) = FieldStrength_U1toU2(InputPoints(i), FromUnits, ToUnits, OldOffset, NewOffset, CurrFreq, AntGain)
                If Output(i) < -998 Then
                    ErrorFlag = True
                End If
            End If
            CurrFreq += StepFreq
        Next
        ' Array slots past NumPoints are not part of the sweep, so they are filled with the
        ' missing-point value.
        For i = NumPoints + 1 To Output.Length - 1
            Output(i) = -999
        Next
        If ErrorFlag Then
            MsgBox("Error 4010. Unit conversion error!")
        End If
        Return Output
    End Function

    ''' <summary>
    ''' Converts one reading to or from a field-strength unit. The reading is turned into dBm, the
    ''' free-space term and the offset change are added, and the result is converted to ToUnits and
    ''' rounded. Example: Freq 100 with AntGain 0 adds 20*2-29.8 = 10.2 dB.
    ''' </summary>
    Friend Shared Function FieldStrength_U1toU2(ByVal InputPoint As Double, ByVal FromUnits As Integer, ByVal ToUnits As Integer, ByVal OldOffset As Double, ByVal NewOffset As Double, ByVal Freq As Double, ByVal AntGain As Double) As Double
        Dim Output As Double
        Dim FullOffset As Double
        Dim FreeSpaceOffset As Double = 0

        If InputPoint < -998 Then
            Return -999
        End If
        Output = UnitsTodBm(InputPoint, FromUnits)
        If Output < -998 Then
            Return -999
        End If
        ' Log10 is undefined at or below zero, so very low frequencies use a fixed -160 dB term
        ' instead.
        If Freq < 0.000001 Then
            FreeSpaceOffset = -160
        Else
            FreeSpaceOffset = 20 * Math.Log10(Freq) - AntGain - 29.8
        End If
        Output = Output + FreeSpaceOffset - OldOffset + NewOffset
        Output = dBmToUnits(Output, ToUnits)
        Output = RoundFloat(Output)
        Return Output
    End Function

    ''' <summary>
    ''' Converts every point of a trace between units and offsets. When units and offsets both
    ''' match, the input array itself is returned rather than a copy, so writing to the result
    ''' changes the caller's input.
    ''' </summary>
    Friend Shared Function BatchConvert(ByVal InputPoints() As Double, ByVal FromUnits As Integer, ByVal ToUnits As Integer, Optional ByVal OldOffset As Double = 0, Optional ByVal NewOffset As Double = 0) As Double()
        Dim Output(InputPoints.Length - 1) As Double
        Dim i As Integer = 0
        Dim ErrorFlag As Boolean = False

        If FromUnits = ToUnits AndAlso OldOffset = NewOffset Then
            Return InputPoints
        Else
            For i = 0 To Output.Length - 1
                If InputPoints(i) < -998 Then
                    Output(i) = -999
                Else
                    Output(i) = U1toU2(InputPoints(i), FromUnits, ToUnits, OldOffset, NewOffset)
                    If Output(i) < -998 Then
                        ErrorFlag = True
                    End If
                End If
            Next
        End If
        If ErrorFlag Then
            MsgBox("Error 4020. Unit conversion error!")
        End If
        Return Output
    End Function

    ''' <summary>
    ''' Routes one value by the family of FromUnits. Reflection-type units go through return loss.
    ''' Gain in dB only has its offset changed, and ToUnits is ignored on that path. Every other
    ''' unit goes through dBm. Each path ends in RoundFloat.
    ''' </summary>
    Friend Shared Function U1toU2(ByVal InputPoint As Double, ByVal FromUnits As Integer, ByVal ToUnits As Integer, Optional ByVal OldOffset As Double = 0, Optional ByVal NewOffset As Double = 0) As Double
        Dim Output As Double

        If InputPoint < -999 Then
            Return -999
        End If
        Select Case FromUnits
            Case GlobalConst.ID_RLdB, GlobalConst.ID_VSWR, GlobalConst.ID_Rho, GlobalConst.MatchEff, GlobalConst.ReflectPercent, GlobalConst.ID_GenericdB, GlobalConst.ID_CableLossdB
                Output = UnitsToRLdB(InputPoint, FromUnits)
                If Output < -998 Then
                    Return -999
                End If
                ' On the return-loss scale each offset counts twice, the same factor UnitsToRLdB
                ' applies to cable loss. Example: OldOffset 0 and NewOffset 1 lower a -20 dB
                ' return loss to -18 dB.
                Output = Output - 2 * OldOffset + 2 * NewOffset
                Output = RLdBToUnits(Output, ToUnits)
                Output = RoundFloat(Output)
                Return Output
            Case GlobalConst.ID_GaindB
                Output = InputPoint - OldOffset + NewOffset
                Output = RoundFloat(Output)
                Return Output
            Case Else
                Output = UnitsTodBm(InputPoint, FromUnits)
                If Output < -998 Then
                    Return -999
                End If
                Output = Output - OldOffset + NewOffset
                Output = dBmToUnits(Output, ToUnits)
                Output = RoundFloat(Output)
                Return Output
        End Select
    End Function

    ''' <summary>
    ''' Converts a power or voltage reading to dBm, using V = sqrt(50·P) for the voltage units.
    ''' Example: 107 dBuV gives 107 - 16.99 - 90 ≈ 0 dBm. An unknown unit returns -999 before the
    ''' clamp is applied.
    ''' </summary>
    Private Shared Function UnitsTodBm(ByVal Value As Double, ByVal Units As Integer) As Double
        Dim Output As Double = 0

        Select Case Units
            Case GlobalConst.ID_dBm
                Output = Value
            Case GlobalConst.ID_W
                ' A floor of 1E-53 W keeps Log10 finite; it maps to 30 - 530 = -500 dBm, the
                ' bottom of the clamp below.
                If Value < 1.0E-53 Then
                    Value = 1.0E-53
                End If
                Output = 30 + 10 * Math.Log10(Value)
            Case GlobalConst.ID_dBuV
                Output = Value - 10 * Math.Log10(50) - 90
            Case GlobalConst.ID_dBmV
                Output = Value - 10 * Math.Log10(50) - 30
            Case GlobalConst.ID_dBV
                Output = Value - 10 * Math.Log10(50) + 30
            Case GlobalConst.ID_V
                ' The voltage floor likewise keeps Log10 finite and lands just under -500 dBm,
                ' which the clamp then raises to -500.
                If Value < 2.0E-26 Then
                    Value = 2.0E-26
                End If
                Output = 30 + 20 * Math.Log10(Value / Math.Sqrt(50))
            Case Else
                Return -999
        End Select
        ' The dBm result is held within -500 to 2000. That keeps valid results well above the -998
        ' sentinel test.
        If Output < -500 Then
            Output = -500
        End If
        If Output > 2000 Then
            Output = 2000
        End If
        Return Output
    End Function

    ''' <summary>
    ''' Reverse of UnitsTodBm. Example: 0 dBm gives 0.001 W or sqrt(50)*10^-1.5 ≈ 0.2236 V. Unknown
    ''' units return -999.
    ''' </summary>
    Private Shared Function dBmToUnits(ByVal Value As Double, ByVal Units As Integer) As Double
        Dim Output As Double = 0

        Select Case Units
            Case GlobalConst.ID_dBm
                Output = Value
            Case GlobalConst.ID_W
                ' -500 dBm is the floor UnitsTodBm produces, so it is shown as exactly zero watts
                ' instead of a tiny power of ten.
                If Value <= -500 Then
                    Output = 0
                Else
                    Output = 10 ^ ((Value - 30) / 10)
                End If
            Case GlobalConst.ID_dBuV
                Output = Value + 10 * Math.Log10(50) + 90
            Case GlobalConst.ID_dBmV
                Output = Value + 10 * Math.Log10(50) + 30
            Case GlobalConst.ID_dBV
                Output = Value + 10 * Math.Log10(50) - 30
            Case GlobalConst.ID_V
                If Value <= -500 Then
                    Output = 0
                Else
                    Output = Math.Sqrt(50) * 10 ^ ((Value - 30) / 20)
                End If
            Case Else
                Return -999
        End Select
        Return Output
    End Function

    ''' <summary>
    ''' Converts a reflection-type reading to return loss in dB, clamped to -100..0, where -100
    ''' stands for a perfect match. Examples: VSWR 2 gives 20*Log10(1/3) ≈ -9.54 dB, Rho 0.5 ≈ -6.02
    ''' dB, 90% match efficiency gives -10 dB, and 10% reflection gives -10 dB.
    ''' </summary>
    Private Shared Function UnitsToRLdB(ByVal Value As Double, ByVal Units As Integer) As Double
        Dim Output As Double = 0

        Select Case Units
            Case GlobalConst.ID_RLdB
                Output = Value
            Case GlobalConst.ID_VSWR
                ' VSWR at or near 1 would drive Log10 toward zero, so it is mapped straight to the
                ' -100 dB floor. Values below 1 take this branch too.
                If Value <= 1.00002 Then
                    Output = -100
                Else
                    Output = 20 * Math.Log10((Value - 1) / (Value + 1))
                End If
            Case GlobalConst.ID_Rho
                If Value <= 0.00001 Then
                    Output = -100
                Else
                    Output = 20 * Math.Log10(Value)
                End If
            Case GlobalConst.MatchEff
                ' At 100% efficiency 1 - Value/100 would be zero, so a near-perfect match takes
                ' the floor.
                If Value >= 99.99999999 Then
                    Output = -100
                Else
                    Output = 10 * Math.Log10(1 - (Value / 100))
                End If
            Case GlobalConst.ReflectPercent
                If Value <= 0.00000001 Then
                    Output = -100
                Else

                    Output = 10 * Math.Log10(Value / 100)
                End If
            Case GlobalConst.ID_CableLossdB
                ' Cable loss is counted twice on the return-loss scale; RLdBToUnits halves it
                ' again.
                Output = 2 * Value
            Case Else
                Return -999
        End Select
        ' Results above 0 dB, such as Rho above 1, are clipped to 0.
        If Output < -100 Then
            Output = -100
        ElseIf Output > 0 Then
            Output = 0
        End If
        Return Output
    End Function

    ''' <summary>
    ''' Reverse of UnitsToRLdB. Example: -9.54 dB gives rho 0.333 and VSWR (1.333)/(0.667) ≈ 2; -10
    ''' dB gives 90% match efficiency or 10% reflection. Unknown units return -999.
    ''' </summary>
    Private Shared Function RLdBToUnits(ByVal Value As Double, ByVal Units As Integer) As Double
        Dim Output As Double = 0

        Select Case Units
            Case GlobalConst.ID_RLdB
                Output = Value
            Case GlobalConst.ID_VSWR
                If Value <= -100 Then
                    Output = 1
                ElseIf Value >= -0.08 Then
                    Output = 200
                Else
                    Output = 10 ^ (Value / 20)
                    Output = (1 + Output) / (1 - Output)
                End If
            Case GlobalConst.ID_Rho
                If Value <= -100 Then
                    Output = 0
                Else
                    Output = 10 ^ (Value / 20)
                End If
                If Output > 1 Then
                    Output = 1
                ElseIf Output < 0 Then
                    Output = 0
                End If
            Case GlobalConst.MatchEff
                If Value <= -100 Then
                    Output = 100
                Else
                    Output = 100 * (1 - 10 ^ (Value / 10))
                End If
                If Output > 100 Then
                    Output = 100
                ElseIf Output < 0 Then
                    Output = 0
                End If
            Case GlobalConst.ReflectPercent
                If Value <= -100 Then
                    Output = 0
                Else
                    Output = 100 * 10 ^ (Value / 10)
                End If
                If Output > 100 Then
                    Output = 100
                ElseIf Output < 0 Then
                    Output = 0
                End If
            Case GlobalConst.ID_CableLossdB
                Output = Value / 2
            Case Else
                Output = -999
        End Select
        Return Output
    End Function

    ''' <summary>
    ''' Resolves one marker point to absolute values. X is offset from RefX when relative, then
    ''' clamped and rounded by FreqRound. Y is offset from RefY when relative, then passed through
    ''' U1toU2 from unit code 0 to itself with no offset, so it is rounded by RoundFloat along that
    ''' unit's path.
    ''' </summary>
    Friend Shared Sub PointRelToAbs(ByRef Xout As Double, ByRef Yout As Double, ByVal Xin As Double, ByVal Yin As Double, ByVal Xrel As Boolean, ByVal Yrel As Boolean, ByVal RefX As Double, ByVal RefY As Double)
        If Xrel Then
            Xout = FreqRound(RefX + Xin)
        Else
            Xout = FreqRound(Xin)
        End If
        If Yrel Then
            Yout = U1toU2(RefY + Yin, 0, 0)
        Else
            Yout = U1toU2(Yin, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Writes absolute X values into indices 0..NumPoints of TempX. TempX and X must each hold at
    ''' least NumPoints+1 elements. Each value is clamped and rounded by FreqRound.
    ''' </summary>
    Friend Shared Sub XRelToAbs(ByRef TempX() As Double, ByVal X() As Double, ByVal NumPoints As Integer, ByVal Relative As Boolean, ByVal RefX As Double)
        Dim i As Integer = 0

        If Relative Then
            For i = 0 To NumPoints
                TempX(i) = FreqRound(RefX + X(i))
            Next
        Else
            For i = 0 To NumPoints
                TempX(i) = FreqRound(X(i))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each point has its own relative flag. Results are floored at -500 but not rounded. TempY, Y
    ''' and Relative need at least NumPoints+1 elements.
    ''' </summary>
    Friend Shared Sub YRelToAbs(ByRef TempY() As Double, ByVal Y() As Double, ByVal NumPoints As Integer, ByVal Relative() As Boolean, ByVal RefY As Double)
        Dim i As Integer = 0

        For i = 0 To NumPoints
            If Relative(i) Then
                TempY(i) = RefY + Y(i)
            Else
                TempY(i) = Y(i)
            End If
            If TempY(i) < -500 Then
                TempY(i) = -500
            End If
        Next
    End Sub

    ''' <summary>
    ''' Computes the longest distance the sweep can resolve from the velocity factor, point count
    ''' and span, first in distance unit 1. It then converts to DistanceUnits. Example: Vp 0.66, 100
    ''' points and Span 100 give 99, or 324.8031 when converted to unit 0. Span must not be zero.
    ''' </summary>
    Friend Shared Function CalcMaxDist(ByVal Vp As Double, ByVal NumPts_0Rel As Integer, ByVal Span As Double, ByVal DistanceUnits As Integer) As Double
        Dim MaxDist As Double = 0

        MaxDist = 150 * Vp * NumPts_0Rel / Span
        MaxDist = DistanceUnitConversion(1, DistanceUnits, MaxDist)
        Return MaxDist
    End Function

    ''' <summary>
    ''' 0.3048 is the number of metres in a foot. Dividing moves from code 1 to code 0 and
    ''' multiplying goes the other way. Any other pair, including equal codes, only rounds.
    ''' </summary>
    Friend Shared Function DistanceUnitConversion(ByVal OldDistUnit As Integer, ByVal NewDistUnit As Integer, ByVal Value As Double) As Double
        If OldDistUnit = 1 AndAlso NewDistUnit = 0 Then
            Return RoundFloat(Value / 0.3048)
        ElseIf OldDistUnit = 0 AndAlso NewDistUnit = 1 Then
            Return RoundFloat(Value * 0.3048)
        Else
            Return RoundFloat(Value)
        End If
    End Function

    ''' <summary>
    ''' Same conversion as the function overload, applied in place to every element of the array.
    ''' </summary>
    Friend Shared Sub DistanceUnitConversion(ByVal OldDistUnit As Integer, ByVal NewDistUnit As Integer, ByRef ValueArray() As Double)
        Dim i As Integer = 0

        For i = 0 To ValueArray.Length - 1
            If OldDistUnit = 1 AndAlso NewDistUnit = 0 Then
                ValueArray(i) = RoundFloat(ValueArray(i) / 0.3048)
            ElseIf OldDistUnit = 0 AndAlso NewDistUnit = 1 Then
                ValueArray(i) = RoundFloat(ValueArray(i) * 0.3048)
            Else
                ValueArray(i) = RoundFloat(ValueArray(i))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Derives a display reference and a per-division scale from a data range in unit code 0. Ten
    ''' divisions are assumed, and the scale is rounded half-to-even and clamped to 1..15. Example:
    ''' Ymax 0 and Ymin -80 give Reference 0 and Scale 8. After a failed conversion the -999 still
    ''' becomes the reference.
    ''' </summary>
    Friend Shared Sub MaxMinToRefScale(ByVal Ymax As Double, ByVal Ymin As Double, ByVal FromUnits As Integer, ByRef Reference As Double, ByRef Scale As Double)
        Dim MaxOK As Double
        Dim MinOK As Double
        Dim Interval As Double

        MaxOK = RoundFloat(U1toU2(Ymax, FromUnits, 0))
        If MaxOK < -998 Then
            MsgBox("Error 4030. Unit conversion error!")
        End If
        Reference = MaxOK
        MinOK = RoundFloat(U1toU2(Ymin, FromUnits, 0))
        If MinOK < -998 Then
            MsgBox("Error 4040. Unit conversion error!")
        End If
        Interval = (MaxOK - MinOK) / 10
        If Interval < 1 Then
            Scale = 1
        ElseIf Interval > 15 Then
            Scale = 15
        Else
            Scale = Math.Round(Interval)
        End If
    End Sub

    ''' <summary>
    ''' Maps an X value to the nearest sweep index using the same linear spacing as IndexToXValue.
    ''' Example: Start 100, Stop 200, 400 points and X 150.1 give 200.4, which rounds to 200. The
    ''' result is not clamped, so X outside the span gives an index below 0 or above NumPoints.
    ''' StopX must differ from StartX.
    ''' </summary>
    Friend Shared Function XValueToIndex(ByVal MarkerXValue As Double, ByVal StartX As Double, ByVal StopX As Double, ByVal NumPoints As Integer) As Integer
        Dim Result As Double

        Result = MarkerXValue
        Result -= StartX
        Result /= (StopX - StartX)
        Result *= NumPoints
        Return CInt(Math.Round(Result))
    End Function

    ''' <summary>
    ''' Inverse of XValueToIndex. Index 200 of 400 over 100..200 gives 150. FreqRound then clamps
    ''' the result to 0..10000 and rounds it.
    ''' </summary>
    Friend Shared Function IndexToXValue(ByVal MarkerIndex As Integer, ByVal StartX As Double, ByVal StopX As Double, ByVal NumPoints As Integer) As Double
        Dim Result As Double

        Result = MarkerIndex
        Result /= NumPoints
        Result *= StopX - StartX
        Result += StartX
        Return FreqRound(Result)
    End Function

    ''' <summary>
    ''' Writes the value as a whole count of millionths, with CLng rounding half-to-even. Example:
    ''' 123.4567891 becomes "123456789".
    ''' </summary>
    Friend Shared Function FreqStr(ByRef Input As Double) As String
        Return CStr(CLng(Input * 1000000))
    End Function

    ''' <summary>
    ''' Booleans are written as four-digit integers, "0001" for True and "0000" for False, matching
    ''' the Integer overload's width.
    ''' </summary>
    Friend Shared Function _ToStr(ByRef Input As Boolean) As String
        If Input Then
            Return 1.ToString("D4")
        Else
            Return 0.ToString("D4")
        End If
    End Function

    ''' <summary>
    ''' Uses scientific notation with five decimals and a three-digit exponent, such as 1234.5
    ''' becoming "1.23450e+003".
    ''' </summary>
    Friend Shared Function _ToStr(ByRef Input As Double) As String
        Return Input.ToString("e5")
    End Function

    ''' <summary>
    ''' Pads to at least four digits, with the sign ahead of the zeros: 42 becomes "0042" and -42
    ''' becomes "-0042".
    ''' </summary>
    Friend Shared Function _ToStr(ByRef Input As Integer) As String
        Return Input.ToString("D4")
    End Function

    Friend Shared Function _ToStr(ByRef Input As Long) As String
        Return Input.ToString("D10")
    End Function

    ''' <summary>
    ''' Sums the UTF-8 bytes as unsigned values into a Long. Non-ASCII characters add several bytes
    ''' each. Example: "AB" gives 65 + 66 = 131.
    ''' </summary>
    Friend Shared Function Calculate_Csum(ByVal Input As String) As Long
        Dim Byte_Array As Byte() = StrToByteArray(Input)
        Dim i As Integer = 0
        Dim Csum As Long = 0

        For i = 0 To Byte_Array.Length - 1
            Csum += Byte_Array(i)
        Next
        Return Csum
    End Function

    ''' <summary>
    ''' GetBytes throws ArgumentNullException when str is Nothing.
    ''' </summary>
    Public Shared Function StrToByteArray(ByVal str As String) As Byte()
        Dim encoding As New System.Text.UTF8Encoding
        Return encoding.GetBytes(str)
    End Function

    ''' <summary>
    ''' Rejects Nothing, any character in Path.GetInvalidPathChars, and the wildcards "?" and "*".
    ''' Wildcards are checked on their own because they are not always in that list.
    ''' </summary>
    Friend Shared Function IsValidFileNameOrPath(ByVal TestName As String) As Boolean
        Dim BadChar As Char

        If TestName Is Nothing Then
            Return False
        End If
        For Each BadChar In System.IO.Path.GetInvalidPathChars
            If InStr(TestName, BadChar) > 0 Then
                Return False
            End If
        Next
        If InStr(TestName, "?") > 0 Then
            Return False
        End If
        If InStr(TestName, "*") > 0 Then
            Return False
        End If
        Return True
    End Function
End Class
