' Holds the options dialog's handlers for limit lines, axis scaling, Y units, trace offsets and
' markers. Most text boxes are committed on their Validated event: the text is parsed, checked and
' written into O_Options, O_Limit or Local_Offsets, and any failure restores the box from the
' stored value. Limit points are edited five at a time on pages, with WhatIndex mapping page rows
' to point indexes and LimEnState tracking each point's enabled state. The Loading flag must be
' set around code that checks a unit button itself, so that PickUnits_CheckedChanged ignores that
' change.
Partial Friend Class OptionWind
	Inherits System.Windows.Forms.Form

	Private Sub MakeFlatLimit(ByVal LineNum As Integer, ByVal Ymin As Double, ByVal Ymax As Double)
		Dim Level As Double

		If (LineNum = 0) Then Level = Ymin Else Level = Ymax
		O_Limit(LineNum).NumPoints = 0
		O_Limit(LineNum).Y(0) = Level
		O_Limit(LineNum).Yrel(0) = False
		CopyClass(O_Limit(LineNum), O_Limit(LineNum), False)

	End Sub
	''' <summary>
	''' Keeps the point at BlockStart with the new absolute Y and sets every later point up to
	''' BlockEnd to XNull and ProENull. ReCompact then drops those points if their values fall below
	''' its thresholds.
	''' </summary>
	Private Sub MergeToOnePoint(ByVal LineNum As Integer, ByVal BlockStart As Integer, ByVal BlockEnd As Integer, ByVal Y As Double)
		Dim i As Integer
		O_Limit(LineNum).Yrel(BlockStart) = False
		O_Limit(LineNum).Y(BlockStart) = Y
		For i = BlockStart + 1 To BlockEnd
			O_Limit(LineNum).X(i) = GlobalConst.XNull
			O_Limit(LineNum).Y(i) = GlobalConst.ProENull
			O_Limit(LineNum).Yrel(i) = False
		Next i
	End Sub
	''' <summary>
	''' Like MergeToOnePoint, but keeps two points, BlockStart at Ymin and BlockStart+1 at Ymax. It
	''' assumes BlockEnd is at least BlockStart+1.
	''' </summary>
	Private Sub MergeToTwoPoints(ByVal LineNum As Integer, ByVal BlockStart As Integer, ByVal BlockEnd As Integer, ByVal Ymin As Double, ByVal Ymax As Double)
		Dim i As Integer
		O_Limit(LineNum).Yrel(BlockStart) = False
		O_Limit(LineNum).Yrel(BlockStart + 1) = False
		O_Limit(LineNum).Y(BlockStart) = Ymin
		O_Limit(LineNum).Y(BlockStart + 1) = Ymax
		For i = BlockStart + 2 To BlockEnd
			O_Limit(LineNum).X(i) = GlobalConst.XNull
			O_Limit(LineNum).Y(i) = GlobalConst.ProENull
			O_Limit(LineNum).Yrel(i) = False
		Next i
	End Sub
	''' <summary>
	''' Rebuilds the line without its blank points and keeps the surviving points in order. i counts
	''' the kept points from -1, so NumPoints ends as the last kept index. For example, with points
	''' 0 to 3 and point 1 having X of -21000, points 0, 2 and 3 are kept and NumPoints becomes 2.
	''' If no point is kept, NumPoints becomes -1.
	''' </summary>
	Private Sub ReCompact(ByVal LineNum As Integer)
		Dim i, Top As Integer
		i = -1
		Dim TmpLim As New LimitDef(O_Limit(LineNum).NumPoints)
		TmpLim.Custom = O_Limit(LineNum).Custom
		TmpLim.Name = O_Limit(LineNum).Name
		TmpLim.RefX = O_Limit(LineNum).RefX
		TmpLim.RefY = O_Limit(LineNum).RefY
		TmpLim.Xrel = O_Limit(LineNum).Xrel
		For Top = 0 To O_Limit(LineNum).NumPoints
			' A point survives only if both its X is at least -20999 and its Y is at least -998.
			' The same thresholds are used in LoadEnValid and SetDisplayedLimitPoints.
			If (O_Limit(LineNum).X(Top) >= -20999 And O_Limit(LineNum).Y(Top) >= -998) Then
				i = i + 1
				TmpLim.X(i) = O_Limit(LineNum).X(Top)
				TmpLim.Y(i) = O_Limit(LineNum).Y(Top)
				TmpLim.Yrel(i) = O_Limit(LineNum).Yrel(Top)
			End If
		Next Top
		TmpLim.NumPoints = i
		CopyClass(O_Limit(LineNum), TmpLim, False)
	End Sub

	''' <summary>
	''' Reloads both limit lines, 0 and 1, from their stored names when they are not custom. If
	''' LoadLimit throws for a line, that line is flagged Custom instead, so Option_LoadLimit later
	''' selects list entry 0 and shows the custom warning for it.
	''' </summary>
	Private Sub LoadCustoms()
		Dim LineNum As Integer
		For LineNum = 0 To 1
			If (O_Limit(LineNum).Custom = False) Then
				Try
					LoadLimit(O_Limit(LineNum), O_Limit(LineNum).Name, O_Limit(LineNum).RefX, O_Limit(LineNum).RefY, True)
				Catch TmpErr As Exception
					O_Limit(LineNum).Custom = True
				End Try
			End If
		Next LineNum
	End Sub

	''' <summary>
	''' Rebuilds the enabled flags for every slot up to NumLimitPoints, not only up to NumPoints. A
	''' slot is enabled unless its X or Y is below the blank-point thresholds.
	''' </summary>
	Private Sub LoadEnValid(ByVal LineNum As Integer)
		Dim i As Integer
		For i = 0 To GlobalConst.NumLimitPoints
			LimEnState(LineNum, i) = True 'load enstate array
			If (O_Limit(LineNum).X(i) < -20999) Then LimEnState(LineNum, i) = False
			If (O_Limit(LineNum).Y(i) < -998) Then LimEnState(LineNum, i) = False
		Next i
	End Sub

	''' <summary>
	''' Fills the whole limit page for the line picked by LimitIndex (0 checks PickUpper) and then
	''' shows its first page of points.
	''' </summary>
	Private Sub Option_LoadLimit() ' 'always loads all points

		If (LimitIndex = 0) Then PickUpper.Checked = True Else PickLower.Checked = True
		LimitVisCheck.Checked = O_Options.LState(LimitIndex)
		'load limit preset name
		If (O_Limit(LimitIndex).Custom = False) Then
			PredefLimitList.SelectedIndex = PredefLimitList.FindStringExact(O_Limit(LimitIndex).Name)
			SetCustomWarning(False)
		Else
			PredefLimitList.SelectedIndex = 0
			SetCustomWarning(True)
		End If
		' RefX and RefY below -998 are shown as empty boxes rather than as numbers.
		If (O_Limit(LimitIndex).RefX < -998) Then
			RefXBox.Text = ""
		Else
			RefXBox.Text = O_Limit(LimitIndex).RefX.ToString("G")
		End If
		If (O_Limit(LimitIndex).RefY < -998) Then
			RefYBox.Text = ""
		Else
			RefYBox.Text = O_Limit(LimitIndex).RefY.ToString("G")
		End If
		LimitNameBox.Text = O_Limit(LimitIndex).Name
		' The raw limit unit follows the measurement class. The alternative display-unit option is
		' only shown when the chosen Units differ from that raw unit.
		Select Case O_Options.MeasClass
			Case GlobalConst.ID_ClassSpecAn
				YLimRawUnits.Text = "dBm"
				LimYLabel.Text = "Y (dBm)"
				Select Case O_Options.Units
					Case GlobalConst.ID_dBm, GlobalConst.ID_W, GlobalConst.ID_V
						YlimDisplayUnits.Visible = False
					Case GlobalConst.ID_dBuV
						YlimDisplayUnits.Text = "dBuV"
						YlimDisplayUnits.Visible = True
					Case GlobalConst.ID_dBmV
						YlimDisplayUnits.Text = "dBmV"
						YlimDisplayUnits.Visible = True
					Case GlobalConst.ID_dBV
						YlimDisplayUnits.Text = "dBV"
						YlimDisplayUnits.Visible = True
				End Select
			Case GlobalConst.ID_ClassVNA
				YLimRawUnits.Text = "dB"
				LimYLabel.Text = "Y (dB)"
				Select Case O_Options.Units
					Case GlobalConst.ID_RLdB, GlobalConst.ID_GenericdB, GlobalConst.ID_CableLossdB, GlobalConst.ID_GaindB
						YlimDisplayUnits.Visible = False
					Case GlobalConst.ID_VSWR
						YlimDisplayUnits.Text = "VSWR"
						YlimDisplayUnits.Visible = True
					Case GlobalConst.ID_Rho
						YlimDisplayUnits.Text = "Rho"
						YlimDisplayUnits.Visible = True
					Case GlobalConst.MatchEff
						YlimDisplayUnits.Text = "Match %"
						YlimDisplayUnits.Visible = True
					Case GlobalConst.ReflectPercent
						YlimDisplayUnits.Text = "Reflect %"
						YlimDisplayUnits.Visible = True
				End Select
		End Select
		' Raw units are forced here, before SetDisplayedLimitPoints runs, so the grid always opens
		' showing stored values without conversion.
		YLimRawUnits.Checked = True
		'check to see if lim is relative to trace
		Xrel_Box.Checked = O_Limit(LimitIndex).Xrel

		'fill the visual limit editor
		PrevButton.Enabled = False
		NextButton.Enabled = True
		LimitPage = 0
		SetDisplayedLimitPoints()
	End Sub

	''' <summary>
	''' Shows the five points of the current page in rows 1 to 5. Each row's label is the 1-based
	''' point index. Y values are converted from RawDataUnits to Units when display units are
	''' selected. A blank X or Y also clears that point's enabled flag, and the result feeds the
	''' LimEN checkbox.
	''' </summary>
	Private Sub SetDisplayedLimitPoints()
		Dim Row As Integer
		Dim i, Lower, Upper As Integer
		Lower = WhatIndex(LimitPage, 0)
		Upper = WhatIndex(LimitPage, 4)
		For i = Lower To Upper
			Row = i + 1 - Lower
			LimitPointGroupBox.Controls.Item("LabelL" & Row).Text = CStr(i + 1)
			If (O_Limit(LimitIndex).X(i) < -20999) Then
				LimitPointGroupBox.Controls.Item("LimX" & Row).Text = ""
				LimEnState(LimitIndex, i) = False
			Else
				LimitPointGroupBox.Controls.Item("LimX" & Row).Text = O_Limit(LimitIndex).X(i).ToString("G")
			End If
			If (O_Limit(LimitIndex).Y(i) < -998) Then
				LimitPointGroupBox.Controls.Item("LimY" & Row).Text = ""
				LimEnState(LimitIndex, i) = False
			Else
				If (YLimRawUnits.Checked) Then
					LimitPointGroupBox.Controls.Item("LimY" & Row).Text = O_Limit(LimitIndex).Y(i).ToString("G")
				Else
					LimitPointGroupBox.Controls.Item("LimY" & Row).Text = U1toU2(O_Limit(LimitIndex).Y(i), O_Options.RawDataUnits, O_Options.Units, 0, 0).ToString("G")
				End If
			End If
			CType(LimitPointGroupBox.Controls.Item("LimEN" & Row), CheckBox).Checked = LimEnState(LimitIndex, i)
			CType(LimitPointGroupBox.Controls.Item("Yrel_Box" & Row), CheckBox).Checked = O_Limit(LimitIndex).Yrel(i)
		Next i
	End Sub
	Private Function WhatIndex(ByVal Page As Integer, ByVal Line As Integer) As Integer
		WhatIndex = (Page * GlobalConst.LimitPerPage) + Line
	End Function

	''' <summary>
	''' Moves the dialog's Enter and Esc buttons to the OK and Cancel pair on the visible tab. A tab
	''' index above 5 keeps the previous pair.
	''' </summary>
	Private Sub OptionTabs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionTabs.SelectedIndexChanged
		'move enter key marking to active page
		Select Case OptionTabs.SelectedIndex
			Case 0
				Me.AcceptButton = OK1
				Me.CancelButton = Cancel1
			Case 1
				Me.AcceptButton = OK2
				Me.CancelButton = Cancel2
			Case 2
				Me.AcceptButton = OK3
				Me.CancelButton = Cancel3
			Case 3
				Me.AcceptButton = OK4
				Me.CancelButton = Cancel4
			Case 4
				Me.AcceptButton = OK5
				Me.CancelButton = Cancel5
			Case 5
				Me.AcceptButton = OK6
				Me.CancelButton = Cancel6
		End Select
	End Sub

	Private Sub XautoCheck_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles XautoCheck.Validated
		O_Options.Xauto = XautoCheck.Checked
	End Sub

	''' <summary>
	''' A negative value shows a message and then throws, so the shared catch puts the last accepted
	''' Xmin back in the box. Any parse failure takes the same path.
	''' </summary>
	Private Sub XminvalBox_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles XminvalBox.Validated
		Dim Value As Double
		Try
			Value = Double.Parse(XminvalBox.Text, Globalization.NumberStyles.Any)
			Value = FreqRound(Value)
			If (Value < 0) Then
				MsgBox("Error 3030. Can't enter a negative value!", MsgBoxStyle.Exclamation)
				Throw New System.Exception("Value must be greater than 0")
			End If
			XminvalBox.Text = Value.ToString("G")
			O_Options.Xmin = Value
		Catch tmpErr As Exception
			XminvalBox.Text = O_Options.Xmin.ToString("G")
		End Try
	End Sub

	''' <summary>
	''' Works like the Xmin handler, but a value that is still below 0.01 after FreqRound is raised
	''' to 0.01. For example, 0 is stored as 0.01.
	''' </summary>
	Private Sub XmaxvalBox_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles XmaxvalBox.Validated
		Dim Value As Double
		Try
			Value = Double.Parse(XmaxvalBox.Text, Globalization.NumberStyles.Any)
			Value = FreqRound(Value)
			If (Value < 0) Then
				MsgBox("Error 3040. Can't enter a negative value!", MsgBoxStyle.Exclamation)
				Throw New System.Exception("Value must be greater than 0")
			End If
			If (Value < 0.01) Then Value = 0.01
			XmaxvalBox.Text = Value.ToString("G")
			O_Options.Xmax = Value
		Catch tmpErr As Exception
			XmaxvalBox.Text = O_Options.Xmax.ToString("G")
		End Try
	End Sub

	Private Sub YautoCheck_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles YautoCheck.Validated
		O_Options.Yauto = YautoCheck.Checked
	End Sub

	Private Sub YminvalBox_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles YminvalBox.Validated
		Dim Value As Double
		Try

			' Converts from Units to the same Units, so the value passes through U1toU2. A result
			' below -998 is treated as a conversion failure, and the last Ymin is restored.
			Value = U1toU2(Double.Parse(YminvalBox.Text, Globalization.NumberStyles.Any), O_Options.Units, O_Options.Units, 0, 0)
			If (Value < -998) Then
				MsgBox("Error 3050. Unit conversion error!", MsgBoxStyle.OkOnly)
				Throw New System.Exception("Bad units setting!")
			End If
			YminvalBox.Text = Value.ToString("G")
			O_Options.Ymin = Value

		Catch tmpErr As Exception
			YminvalBox.Text = O_Options.Ymin.ToString("G")
		End Try

	End Sub

	Private Sub YmaxvalBox_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles YmaxvalBox.Validated
		Dim Value As Double
		Try

			' Works like the Ymin handler. A result below -998 or an unparsable entry restores the
			' last Ymax.
			Value = U1toU2(Double.Parse(YmaxvalBox.Text, Globalization.NumberStyles.Any), O_Options.Units, O_Options.Units, 0, 0)
			If Value < -998 Then
				MsgBox("Error 3060. Unit conversion error!", MsgBoxStyle.OkOnly)
				Throw New System.Exception("Bad units setting!")
			End If
			YmaxvalBox.Text = Value.ToString("G")
			O_Options.Ymax = Value

		Catch tmpErr As Exception
			YmaxvalBox.Text = O_Options.Ymax.ToString("G")
		End Try

	End Sub

	''' <summary>
	''' Both trace lists share this handler and are kept on the same trace. ActiveTraceNum is
	''' updated before the other list is set, so the second event that this raises sees no change
	''' and does nothing. On any exception, both lists and the offset box fall back to the current
	''' active trace.
	''' </summary>
	Private Sub ActiveTrace_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles MarkersTraceList.SelectedIndexChanged, ScaleTraceList.SelectedIndexChanged
		Dim N As Integer ' new trace #
		Try
			N = CType(sender, ComboBox).SelectedIndex
			If (O_Options.ActiveTraceNum <> N) Then
				OffsetBox.Text = Local_Offsets(N).ToString("G")
				O_Options.ActiveTraceNum = N
				ScaleTraceList.SelectedIndex = N
				MarkersTraceList.SelectedIndex = N
			End If
		Catch tmpErr As Exception
			ScaleTraceList.SelectedIndex = O_Options.ActiveTraceNum
			MarkersTraceList.SelectedIndex = O_Options.ActiveTraceNum
			OffsetBox.Text = Local_Offsets(O_Options.ActiveTraceNum).ToString("G")
		End Try

	End Sub

	''' <summary>
	''' Offsets are rounded and then must lie within -100 to +100 inclusive. The value goes into
	''' Local_Offsets for the active trace, not into O_Options.
	''' </summary>
	Private Sub OffsetBox_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles OffsetBox.Validated
		Dim Value As Double
		Try
			Value = Double.Parse(OffsetBox.Text, Globalization.NumberStyles.Any)
			Value = RoundFloat(Value)
			If (Math.Abs(Value) > 100) Then
				MsgBox("Error 3070. Offsets must be between -100 and +100", MsgBoxStyle.Exclamation)
				Throw New System.Exception("Value out of range")
			End If
			OffsetBox.Text = Value.ToString("G")
			Local_Offsets(O_Options.ActiveTraceNum) = Value
		Catch tmpErr As Exception
			OffsetBox.Text = Local_Offsets(O_Options.ActiveTraceNum).ToString("G")
		End Try
	End Sub

	''' <summary>The button of Units: PickUnit1 to PickUnit6 hold the units in the order OpenFromGraphWind names them.</summary>
	Private Function UnitButton(ByVal Units As Integer) As RadioButton
		Return UnitsGroupBox.Controls.Item("PickUnit" & CStr(Array.IndexOf(If(O_Options.MeasClass = GlobalConst.ID_ClassVNA, {22, 21, 23, 24, 25, 299}, {0, 6, 16, 8, 9, 10}), Units) + 1))
	End Function

	''' <summary>
	''' Runs for each button whose checked state changes, including the one being unchecked. It maps
	''' the checked button to a unit for the measurement class and, if the unit differs, converts
	''' the Y scale and the visible limit values. Loading suppresses the whole handler while code
	''' checks a button itself.
	''' </summary>
	Private Sub PickUnits_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PickUnit1.CheckedChanged, PickUnit2.CheckedChanged, PickUnit3.CheckedChanged, PickUnit4.CheckedChanged, PickUnit5.CheckedChanged, PickUnit6.CheckedChanged
		Dim NewUnits As Integer
		' 99 marks that no unit has been chosen yet. Every path that leaves NewUnits unset exits
		' before it is used.
		NewUnits = 99
		Dim NewYmax As Double
		Dim NewYmin As Double
		Dim TmpMax As Double
		Dim i As Integer
		Dim k As Integer
		Dim TmpExp As Integer
		Dim FirstPoint As Integer
		FirstPoint = WhatIndex(LimitPage, 0)
		Dim Ylims(4) As String
		Dim YUnitsText As String
		Dim TmpErr As Exception
		If (Loading = False) Then
			If (O_Options.MeasClass = GlobalConst.ID_ClassVNA) Then 'logmag
				If (PickUnit1.Checked) Then
					NewUnits = GlobalConst.ID_RLdB
				ElseIf (PickUnit2.Checked) Then
					NewUnits = GlobalConst.ID_VSWR
				ElseIf (PickUnit3.Checked) Then
					NewUnits = GlobalConst.ID_Rho
				ElseIf (PickUnit4.Checked) Then
					NewUnits = GlobalConst.MatchEff
				ElseIf (PickUnit5.Checked) Then
					NewUnits = GlobalConst.ReflectPercent
				ElseIf (PickUnit6.Checked) Then
					' Only the sixth VNA button switches the measurement to cable. Any other VNA
					' unit chosen while MeasID is cable switches MeasID back to match, just below.
					NewUnits = GlobalConst.ID_CableLossdB
					O_Options.MeasID = GlobalConst.ID_Cable
				Else
					' No button is checked, so the handler puts the button for the current Units
					' back under Loading and leaves the settings unchanged.
					MsgBox("Error 3080", MsgBoxStyle.OkOnly)
					Loading = True
					UnitButton(O_Options.Units).Checked = True
					Loading = False
					Exit Sub
				End If
				If ((O_Options.MeasID = GlobalConst.ID_Cable) And (NewUnits <> GlobalConst.ID_CableLossdB)) Then
					O_Options.MeasID = GlobalConst.ID_Match
				End If
			Else 'powermeter
				If PickUnit1.Checked Then
					NewUnits = GlobalConst.ID_dBm
				ElseIf PickUnit2.Checked Then
					NewUnits = GlobalConst.ID_W
				ElseIf PickUnit3.Checked Then
					NewUnits = GlobalConst.ID_V
				ElseIf PickUnit4.Checked Then
					NewUnits = GlobalConst.ID_dBuV
				ElseIf PickUnit5.Checked Then
					NewUnits = GlobalConst.ID_dBmV
				ElseIf PickUnit6.Checked Then
					NewUnits = GlobalConst.ID_dBV
				Else
					MsgBox("Error 3090", MsgBoxStyle.OkOnly)
					Loading = True
					UnitButton(O_Options.Units).Checked = True
					Loading = False
					Exit Sub
				End If
			End If
			If O_Options.Units <> NewUnits Then
				Try
					'do the actual conversion
					NewYmax = O_Options.Ymax * 10 ^ (-ScaleB) ' has to scale down before unit conversion, then scale up
					NewYmax = U1toU2(NewYmax, O_Options.Units, NewUnits, 0, 0)
					NewYmin = O_Options.Ymin * 10 ^ (-ScaleB) ' has to scale down before unit conversion, then scale up
					NewYmin = U1toU2(NewYmin, O_Options.Units, NewUnits, 0, 0)
					' Either bound converting below -998 counts as failure and is handled by the
					' catch below.
					If ((NewYmax < -998) Or (NewYmin < -998)) Then Throw New Exception("Error 3100. Unit conversion error!")
					If (O_Options.MeasClass = GlobalConst.ID_ClassSpecAn) Then
						' For the spectrum analyzer class, the new exponent comes from the larger
						' magnitude of the two converted bounds and becomes ScaleB. Other classes
						' always use an exponent of 0.
						TmpMax = Math.Max(Math.Abs(NewYmax), Math.Abs(NewYmin))
						TmpExp = FindExponent(TmpMax)
						' The prefix shown settles the exponent before the values are scaled, as when the dialog opens.
						ScaleLabel(O_Options.MeasClass, O_Options.MeasID, NewUnits, TmpExp, TmpExp)
						ScaleB = TmpExp
						NewYmax = RoundFloat(NewYmax * 10 ^ TmpExp)
						NewYmin = RoundFloat(NewYmin * 10 ^ TmpExp)
					Else
						TmpExp = 0
						ScaleB = 0
					End If
					YUnitsText = ScaleLabel(O_Options.MeasClass, O_Options.MeasID, NewUnits, TmpExp, TmpExp)
					' With display units selected, the five visible limit Y values are converted
					' from RawDataUnits to the new unit now. They are written to the grid only
					' after the whole conversion has succeeded. Blank points stay empty.
					If (YLimRawUnits.Checked = False) Then 'convert displayed limits
						k = 0
						For i = FirstPoint To FirstPoint + 4
							If (O_Limit(LimitIndex).Y(i) < -998) Then
								Ylims(k) = ""
							Else
								Ylims(k) = U1toU2(O_Limit(LimitIndex).Y(i), O_Options.RawDataUnits, NewUnits, 0, 0).ToString("G")
							End If
							k = k + 1
						Next i
					End If
				Catch TmpErr
					'conversion error
					MsgBox("Error 3110. Unit conversion failure!", MsgBoxStyle.OkOnly)
					' The previous button is checked again under Loading. Units, Ymax, Ymin and
					' the text boxes are not written on this path, although MeasID and ScaleB may
					' already have changed.
					Loading = True
					UnitButton(O_Options.Units).Checked = True
					Loading = False
					Exit Sub
				End Try
				'update labels units
				Yunits.Text = YUnitsText
				'update variables
				O_Options.Units = NewUnits
				O_Options.Ymax = NewYmax
				O_Options.Ymin = NewYmin
				'update text boxes
				YmaxvalBox.Text = O_Options.Ymax.ToString("G")
				YminvalBox.Text = O_Options.Ymin.ToString("G")
				If (YLimRawUnits.Checked = False) Then 'convert displayed limits
					For i = 0 To 4
						LimitPointGroupBox.Controls.Item("LimY" & i + 1).Text = Ylims(i)
					Next i
				End If
				'special limit handling
				Select Case NewUnits
					' Units whose kind matches the raw limit unit hide the display-unit option and
					' force raw units. The other units offer the option, and the Y column label
					' follows whichever of the two is checked.
					Case GlobalConst.ID_dBm, GlobalConst.ID_W, GlobalConst.ID_V 'powermeter units
						YlimDisplayUnits.Visible = False
						YLimRawUnits.Checked = True
						LimYLabel.Text = "Y (dBm)"
					Case GlobalConst.ID_dBuV 'dbuv
						YlimDisplayUnits.Visible = True
						YlimDisplayUnits.Text = "dBuV"
						If (YLimRawUnits.Checked) Then
							LimYLabel.Text = "Y (dBm)"
						Else
							LimYLabel.Text = "Y (dBuV)"
						End If
					Case GlobalConst.ID_dBmV 'dbmv
						YlimDisplayUnits.Visible = True
						YlimDisplayUnits.Text = "dBmV"
						If (YLimRawUnits.Checked) Then
							LimYLabel.Text = "Y (dBm)"
						Else
							LimYLabel.Text = "Y (dBmV)"
						End If
					Case GlobalConst.ID_dBV 'dbv
						YlimDisplayUnits.Visible = True
						YlimDisplayUnits.Text = "dBV"
						If (YLimRawUnits.Checked) Then
							LimYLabel.Text = "Y (dBm)"
						Else
							LimYLabel.Text = "Y (dBV)"
						End If
					Case GlobalConst.ID_RLdB, GlobalConst.ID_GenericdB, GlobalConst.ID_CableLossdB, GlobalConst.ID_GaindB 'logmag units
						YlimDisplayUnits.Visible = False
						YLimRawUnits.Checked = True
						LimYLabel.Text = "Y (dB)"
					Case GlobalConst.ID_VSWR 'vswr
						YlimDisplayUnits.Visible = True
						YlimDisplayUnits.Text = "VSWR"
						If (YLimRawUnits.Checked) Then
							LimYLabel.Text = "Y (dB)"
						Else
							LimYLabel.Text = "Y (VSWR)"
						End If
					Case GlobalConst.ID_Rho 'rho
						YlimDisplayUnits.Visible = True
						YlimDisplayUnits.Text = "Rho"
						If (YLimRawUnits.Checked) Then
							LimYLabel.Text = "Y (dB)"
						Else
							LimYLabel.Text = "Y (Rho)"
						End If
					Case GlobalConst.MatchEff 'match %
						YlimDisplayUnits.Visible = True
						YlimDisplayUnits.Text = "Match %"
						If (YLimRawUnits.Checked) Then
							LimYLabel.Text = "Y (dB)"
						Else
							LimYLabel.Text = "Y (%)"
						End If
					Case GlobalConst.ReflectPercent 'reflect %
						YlimDisplayUnits.Visible = True
						YlimDisplayUnits.Text = "Reflect %"
						If (YLimRawUnits.Checked) Then
							LimYLabel.Text = "Y (dB)"
						Else
							LimYLabel.Text = "Y (%)"
						End If
				End Select
			End If
		End If
	End Sub

	''' <summary>
	''' These Validated handlers copy the control state into O_Options only when focus leaves the
	''' control.
	''' </summary>
	Private Sub TextSizeBox_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextSizeBox.Validated
		O_Options.FontSize = TextSizeBox.SelectedIndex
	End Sub

	Private Sub GridBox_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles GridBox.Validated
		O_Options.GridLines = GridBox.SelectedIndex
		' The grid setting is also pushed straight to MainForm, not only into O_Options.
		My.Forms.MainForm.G_GridLines = GridBox.SelectedIndex
	End Sub

	Private Sub MarkPointCheck_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles MarkPointCheck.Validated
		O_Options.MarkDatapoints = MarkPointCheck.Checked
	End Sub

	''' <summary>
	''' Commits a marker frequency typed in box MarkerNum (1-based) into MFreq(MarkerNum - 1). An
	''' empty box turns the marker off at 0. The box text is always set to a number before
	''' Vis.Checked changes, because that change runs VisVal, which parses the same box.
	''' </summary>
	Private Sub FreqVal(ByVal MarkerNum As Integer)
		Dim FreqBox As TextBox
		Dim TmpVal As Double
		FreqBox = CType(MarkerGroupBox.Controls.Item("FreqBoxM" & MarkerNum), TextBox)
		Dim Vis As CheckBox
		Vis = CType(MarkerGroupBox.Controls.Item("VisCheckM" & MarkerNum), CheckBox)

		If (FreqBox.Text = "") Then 'empty, so disable it
			O_Options.MFreq(MarkerNum - 1) = 0
			FreqBox.Text = "0"
			Vis.Checked = False
		Else
			Try
				TmpVal = Double.Parse(FreqBox.Text, Globalization.NumberStyles.Any)
				TmpVal = FreqRound(TmpVal)
				' A negative value throws and restores the previous frequency. A value below
				' 0.000001 turns the marker off at 0 only when Xmin is above 0.000001. Otherwise,
				' a near-zero frequency is kept as a visible marker.
				If TmpVal < 0 Then
					Throw New System.Exception("Value must be greater than 0!")
				ElseIf (TmpVal < 0.000001) And (O_Options.Xmin > 0.000001) Then
					O_Options.MFreq(MarkerNum - 1) = 0
					FreqBox.Text = "0"
					Vis.Checked = False
				Else
					FreqBox.Text = TmpVal.ToString("G")
					O_Options.MFreq(MarkerNum - 1) = TmpVal
					Vis.Checked = True
				End If
			Catch tmpErr As Exception
				FreqBox.Text = O_Options.MFreq(MarkerNum - 1).ToString("G")
			End Try
		End If


	End Sub

	''' <summary>
	''' Only edits made since the last validation are committed. Clearing Modified stops a later
	''' focus change from reprocessing an unchanged box.
	''' </summary>
	Private Sub FreqBoxM1_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles FreqBoxM1.Validated
		If (FreqBoxM1.Modified) Then
			FreqVal(1)
			FreqBoxM1.Modified = False
		End If
	End Sub

	Private Sub FreqBoxM2_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles FreqBoxM2.Validated
		If (FreqBoxM2.Modified) Then
			FreqVal(2)
			FreqBoxM2.Modified = False
		End If
	End Sub

	Private Sub FreqBoxM3_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles FreqBoxM3.Validated
		If (FreqBoxM3.Modified) Then
			FreqVal(3)
			FreqBoxM3.Modified = False
		End If
	End Sub

	Private Sub FreqBoxM4_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles FreqBoxM4.Validated
		If (FreqBoxM4.Modified) Then
			FreqVal(4)
			FreqBoxM4.Modified = False
		End If
	End Sub

	Private Sub FreqBoxM5_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles FreqBoxM5.Validated
		If (FreqBoxM5.Modified) Then
			FreqVal(5)
			FreqBoxM5.Modified = False
		End If
	End Sub

	Private Sub FreqBoxM6_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles FreqBoxM6.Validated
		If (FreqBoxM6.Modified) Then
			FreqVal(6)
			FreqBoxM6.Modified = False
		End If
	End Sub

	''' <summary>
	''' Checking a marker with a negative frequency moves it to Xmin. Unchecking it clears its own
	''' delta. It also clears the delta of any marker whose delta list points at this one, where
	''' index MarkerNum is this marker and 0 is none.
	''' </summary>
	Private Sub VisVal(ByVal MarkerNum As Integer, ByVal State As Boolean)
		Dim FreqBox As TextBox
		Dim DeltaBox As ComboBox
		Dim OtherMarker As Integer
		DeltaBox = CType(MarkerGroupBox.Controls.Item("DeltaBoxM" & MarkerNum), ComboBox)
		FreqBox = CType(MarkerGroupBox.Controls.Item("FreqBoxM" & MarkerNum), TextBox)
		Dim Val As Double
		' The box already holds a number here, because FreqVal writes a numeric string in every
		' branch before it changes the visibility checkbox.
		Val = Double.Parse(FreqBox.Text, Globalization.NumberStyles.Any)

		If State Then
			' A negative frequency on a marker being shown is moved to Xmin, both in the box and
			' in MFreq. Any other value is stored as it is.
			If (Val < 0) Then 'if checked and value <0
				FreqBox.Text = O_Options.Xmin.ToString("G")
				O_Options.MFreq(MarkerNum - 1) = O_Options.Xmin
			Else
				O_Options.MFreq(MarkerNum - 1) = Val
			End If
		Else
			DeltaBox.SelectedIndex = 0
			O_Options.MDelta(MarkerNum - 1) = 0
			' OtherMarker runs over all six delta lists, DeltaBoxM1 to DeltaBoxM6.
			For OtherMarker = 0 To GlobalConst.EndMarker
				DeltaBox = CType(MarkerGroupBox.Controls.Item("DeltaBoxM" & OtherMarker + 1), ComboBox)
				If DeltaBox.SelectedIndex = MarkerNum Then
					DeltaBox.SelectedIndex = 0
					O_Options.MDelta(OtherMarker) = 0
				End If
			Next
		End If
	End Sub

	''' <summary>
	''' Records the visibility in zero-based slot MarkerNum - 1 before VisVal adjusts the frequency
	''' or clears deltas. The other marker handlers follow the same pattern.
	''' </summary>
	Private Sub VisCheckM1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisCheckM1.CheckedChanged
		O_Options.MState(0) = VisCheckM1.Checked
		VisVal(1, VisCheckM1.Checked)
	End Sub

	Private Sub VisCheckM2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisCheckM2.CheckedChanged
		O_Options.MState(1) = VisCheckM2.Checked
		VisVal(2, VisCheckM2.Checked)
	End Sub

	Private Sub VisCheckM3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisCheckM3.CheckedChanged
		O_Options.MState(2) = VisCheckM3.Checked
		VisVal(3, VisCheckM3.Checked)
	End Sub

	Private Sub VisCheckM4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisCheckM4.CheckedChanged
		O_Options.MState(3) = VisCheckM4.Checked
		VisVal(4, VisCheckM4.Checked)
	End Sub

	Private Sub VisCheckM5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisCheckM5.CheckedChanged
		O_Options.MState(4) = VisCheckM5.Checked
		VisVal(5, VisCheckM5.Checked)
	End Sub

End Class
