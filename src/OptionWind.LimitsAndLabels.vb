' Turns edits on the options form into stored settings: marker visibility, marker types and delta
' references; the two limit lines' points, reference values and relative modes; and the title and
' trace-label switches. Values go into O_Options for graph and marker settings, and into
' O_Limit(LimitIndex) for whichever limit line PickUpper selects. Limit points are edited a page
' at a time, and LimitPage together with WhatIndex maps the five rows of boxes to point indices.
' The shared Loading flag is set while code refills the controls, so that handlers which test it
' exit instead of treating that refill as user input. A reference value below -998 (stored as
' -999) means "no reference", and relative points need a reference to exist before they can be
' converted.
Partial Class OptionWind
    Inherits System.Windows.Forms.Form


#Region "========= Graph Options in Lower Right Group ======"

    ''' <summary>
    ''' Markers are numbered 1 to 6 on the form, but MState is zero-based, so marker 6 is stored at
    ''' index 5.
    ''' </summary>
    Private Sub VisCheckM6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VisCheckM6.CheckedChanged
        O_Options.MState(5) = VisCheckM6.Checked
        ' Stores the flag first, then passes the 1-based marker number to VisVal.
        Call VisVal(6, VisCheckM6.Checked)
    End Sub

    Private Sub TypeBoxM1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TypeBoxM1.Validated
        ' Validated runs only when focus leaves the box, so the stored type changes then, not on
        ' each change of selection. MType is zero-based: box Mn writes MType(n-1).
        O_Options.MType(0) = TypeBoxM1.SelectedIndex
    End Sub

    Private Sub TypeBoxM2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TypeBoxM2.Validated
        O_Options.MType(1) = TypeBoxM2.SelectedIndex
    End Sub

    Private Sub TypeBoxM3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TypeBoxM3.Validated
        O_Options.MType(2) = TypeBoxM3.SelectedIndex

    End Sub

    Private Sub TypeBoxM4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TypeBoxM4.Validated
        O_Options.MType(3) = TypeBoxM4.SelectedIndex
    End Sub

    Private Sub TypeBoxM5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TypeBoxM5.Validated
        O_Options.MType(4) = TypeBoxM5.SelectedIndex
    End Sub

    Private Sub TypeBoxM6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TypeBoxM6.Validated
        O_Options.MType(5) = TypeBoxM6.SelectedIndex

    End Sub

    ''' <summary>
    ''' MarkerNum is the 1-based delta marker, and Selected is its delta box's index. Index 0 needs
    ''' no action, indexes 1 to 6 name a reference marker, and any other index is rejected and reset
    ''' to 0.
    ''' </summary>
    Private Sub DeltaVal(ByVal MarkerNum As Integer, ByVal Selected As Integer)
        Select Case Selected
            Case 0

            Case 1, 2, 3, 4, 5, 6
                ' The delta marker MarkerNum and its reference marker (Selected, 1 to 6) are both forced
                ' visible. Each Checked change raises that marker's visibility handler.
                Dim DeltaCheck As CheckBox = DirectCast(MarkerGroupBox.Controls("VisCheckM" & MarkerNum), CheckBox)
                ' The check boxes are found by building their names, so MarkerGroupBox must hold
                ' controls named VisCheckM1 to VisCheckM6. A missing name gives Nothing, and the
                ' next line then fails.
                Dim RefCheck As CheckBox = DirectCast(MarkerGroupBox.Controls("VisCheckM" & Selected), CheckBox)

                DeltaCheck.Checked = True
                RefCheck.Checked = True

            Case Else
                ' Clears the stored delta and the combo box together so that they stay in
                ' agreement. Setting SelectedIndex from code does not raise Validated, so this
                ' does not loop back into DeltaBox handling.
                O_Options.MDelta(MarkerNum - 1) = 0
                Dim DeltaCheck As ComboBox = DirectCast(MarkerGroupBox.Controls("DeltaBoxM" & MarkerNum), ComboBox)
                DeltaCheck.SelectedIndex = 0
                MsgBox("Error 3120. Invalid setting", MsgBoxStyle.Exclamation)

        End Select

    End Sub
    Private Sub DeltaBoxM1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeltaBoxM1.Validated

        ' Acts only when the selection differs from the stored MDelta, so leaving the box without
        ' a change does not force markers visible again. For example, choosing index 1 in
        ' DeltaBoxM3 stores MDelta(2)=1 and calls DeltaVal(3, 1), which checks VisCheckM3 and
        ' VisCheckM1.
        If Not DeltaBoxM1.SelectedIndex = O_Options.MDelta(0) Then
            O_Options.MDelta(0) = DeltaBoxM1.SelectedIndex
            Call DeltaVal(1, DeltaBoxM1.SelectedIndex)
        End If
    End Sub

    Private Sub DeltaBoxM2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeltaBoxM2.Validated
        If Not DeltaBoxM2.SelectedIndex = O_Options.MDelta(1) Then
            O_Options.MDelta(1) = DeltaBoxM2.SelectedIndex
            Call DeltaVal(2, DeltaBoxM2.SelectedIndex)
        End If
    End Sub

    Private Sub DeltaBoxM3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeltaBoxM3.Validated
        If Not DeltaBoxM3.SelectedIndex = O_Options.MDelta(2) Then
            O_Options.MDelta(2) = DeltaBoxM3.SelectedIndex
            Call DeltaVal(3, DeltaBoxM3.SelectedIndex)
        End If

    End Sub

    Private Sub DeltaBoxM4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeltaBoxM4.Validated
        If Not DeltaBoxM4.SelectedIndex = O_Options.MDelta(3) Then
            O_Options.MDelta(3) = DeltaBoxM4.SelectedIndex
            Call DeltaVal(4, DeltaBoxM4.SelectedIndex)
        End If

    End Sub

    Private Sub DeltaBoxM5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeltaBoxM5.Validated
        If Not DeltaBoxM5.SelectedIndex = O_Options.MDelta(4) Then
            O_Options.MDelta(4) = DeltaBoxM5.SelectedIndex
            Call DeltaVal(5, DeltaBoxM5.SelectedIndex)
        End If

    End Sub

    Private Sub DeltaBoxM6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeltaBoxM6.Validated
        If Not DeltaBoxM6.SelectedIndex = O_Options.MDelta(5) Then
            O_Options.MDelta(5) = DeltaBoxM6.SelectedIndex
            Call DeltaVal(6, DeltaBoxM6.SelectedIndex)
        End If
    End Sub


#End Region
#Region "=========== Limit Lines Tab ========================"

    ''' <summary>
    ''' The Loading guard also stops this handler from re-entering when it is raised while the form
    ''' is being filled. LimitIndex becomes 0 for the upper line and 1 otherwise, and every later
    ''' limit handler then works on O_Limit(LimitIndex).
    ''' </summary>
    Private Sub PickLimit_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles PickUpper.CheckedChanged
        If Loading = True Then Exit Sub
        ' Loading stays True while Option_LoadLimit refills the limit controls, so handlers that
        ' test Loading ignore those changes.
        Loading = True
        If PickUpper.Checked Then LimitIndex = 0 Else LimitIndex = 1
        Call Option_LoadLimit()
        Loading = False
    End Sub

    Private Sub LimitVisCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimitVisCheck.CheckedChanged
        ' Writes to the limit line that is currently selected. A change to LimitIndex alone does
        ' not update this flag.
        O_Options.LState(LimitIndex) = LimitVisCheck.Checked
    End Sub

    Private Sub PredefLimitList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PredefLimitList.SelectedIndexChanged
        'empty, becuase the loading of the predef info is done in the LoadLimits sub
    End Sub

    ''' <summary>
    ''' Loads the predefined limit chosen in PredefLimitList into the current line and keeps its
    ''' existing RefX and RefY. Index 0 loads nothing and only marks the line as custom.
    ''' </summary>
    Private Sub LoadLimits(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim J As Integer = 0
        Dim tot As Integer = 0

        If Loading = True Then Exit Sub

        If PredefLimitList.SelectedIndex > 0 Then
            tot = PredefLimitList.SelectedIndex

            ' With UseDefaultMask the item's own text is passed to LoadLimit. Otherwise the list
            ' index is used to pick an entry from LimitMask.
            If UseDefaultMask Then
                Call LoadLimit(O_Limit(LimitIndex), PredefLimitList.SelectedItem.ToString, O_Limit(LimitIndex).RefX, O_Limit(LimitIndex).RefY, True)
            Else
                Call LoadLimit(O_Limit(LimitIndex), LimitMask(tot), O_Limit(LimitIndex).RefX, O_Limit(LimitIndex).RefY, True)
            End If
            Call LoadEnValid(LimitIndex)
            Loading = True
            Call Option_LoadLimit()
            Loading = False

            ' A loaded relative-frequency limit needs a reference. The midpoint of the graph's X
            ' range is used, so Xmin 100 and Xmax 300 give FreqRound(200).
            If O_Limit(LimitIndex).Xrel = True AndAlso O_Limit(LimitIndex).RefX < -998 Then 'rel and no ref
                O_Limit(LimitIndex).RefX = FreqRound((O_Options.Xmin + O_Options.Xmax) / 2)
                RefXBox.Text = O_Limit(LimitIndex).RefX.ToString("G")
            End If

            ' The loop runs from 0 to NumLimitPoints inclusive. Once RefY has been set, the < -998
            ' test fails for later points, so the reference is filled at most once per call.
            For J = 0 To GlobalConst.NumLimitPoints
                If O_Limit(LimitIndex).Yrel(J) = True AndAlso O_Limit(LimitIndex).RefY < -998 Then 'rel and no ref
                    ' The graph's top value is scaled by 10^(-ScaleB), for example Ymax itself
                    ' when ScaleB is 0, and then goes through U1toU2 from display Units to
                    ' RawDataUnits before it is stored as the raw reference.
                    O_Limit(LimitIndex).RefY = U1toU2(O_Options.Ymax * 10 ^ (-ScaleB), O_Options.Units, O_Options.RawDataUnits)
                    RefYBox.Text = O_Limit(LimitIndex).RefY.ToString("G")
                End If
            Next
        Else
            'renamed to "custom"
            Call SetCustomWarning(True)
        End If
    End Sub

    Private Sub RefYBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefYBox.Validated
        Dim TempDouble As Double = 0
        Dim I As Integer = 0

        ' Modified is cleared at once, so a later Validated with no new typing does nothing. Text
        ' set by code below does not count as an edit.
        If RefYBox.Modified Then
            RefYBox.Modified = False
            Try
                If Trim(RefYBox.Text) = "" Then
                    ' A blank box maps to the -999 sentinel. Any typed value below -998, such as
                    ' -1000, is treated the same way, as a request to delete the reference.
                    TempDouble = -999
                Else
                    ' NumberStyles.Any accepts forms such as thousands separators and exponents.
                    ' Text that still fails to parse raises an exception and goes to the Catch,
                    ' which restores the stored value.
                    TempDouble = Double.Parse(RefYBox.Text, Globalization.NumberStyles.Any)
                End If

                If TempDouble < -998 Then
                    'trying to delete reference point, check for relative
                    'stuff that will need that reference point later
                    For I = 0 To GlobalConst.NumLimitPoints
                        If O_Limit(LimitIndex).Yrel(I) = True Then
                            ' Throwing skips the deletion and goes to the Catch, which puts back
                            ' the previous reference and shows this message.
                            Throw New Exception("Turn off all relative powers before deleting the reference point!")
                        End If
                    Next
                    'no relative stuff, safe to delete the point
                    O_Limit(LimitIndex).RefY = -999
                    RefYBox.Text = ""
                Else
                    'it's a value. use unit conversions to make sure its within range
                    TempDouble = U1toU2(TempDouble, O_Options.RawDataUnits, O_Options.RawDataUnits)
                    RefYBox.Text = TempDouble.ToString("G")
                    O_Limit(LimitIndex).RefY = TempDouble
                End If
            Catch ex As Exception
                ' The box is restored from the stored RefY, which has not changed, so it always
                ' matches what is kept.
                RefYBox.Text = O_Limit(LimitIndex).RefY.ToString("G")
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try
        End If
    End Sub

    Private Sub RefXBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefXBox.Validated
        Dim TempDouble As Double = 0

        If RefXBox.Modified Then
            RefXBox.Modified = False
            Try
                If Trim(RefXBox.Text) = "" Then
                    TempDouble = -999
                Else
                    TempDouble = Double.Parse(RefXBox.Text, Globalization.NumberStyles.Any)
                End If

                ' Follows the same rules as RefYBox. The difference is that X has a single Xrel
                ' flag for the whole line instead of one flag per point.
                If TempDouble < -998 Then
                    'trying to delete reference point, check for relative
                    'stuff that will need that reference point later
                    If O_Limit(LimitIndex).Xrel = True Then
                        Throw New Exception("Turn off relative frequencies before deleting the reference point!")
                    End If
                    'no relative stuff, safe to delete the point
                    O_Limit(LimitIndex).RefX = -999
                    RefXBox.Text = ""
                Else
                    'it's a value. round it to a valid frequency
                    TempDouble = FreqRound(TempDouble)
                    RefXBox.Text = TempDouble.ToString("G")
                    O_Limit(LimitIndex).RefX = TempDouble
                End If
            Catch ex As Exception
                RefXBox.Text = O_Limit(LimitIndex).RefX.ToString("G")
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            End Try
        End If
    End Sub

    Private Sub LimitNameBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimitNameBox.Validated
        Call SetCustomWarning(True)
        ' The name is cut to its first 20 characters, so a 25-character entry keeps 20. Writing it
        ' back shows the user what was actually stored.
        O_Limit(LimitIndex).Name = Strings.Left(LimitNameBox.Text, 20)
        LimitNameBox.Text = O_Limit(LimitIndex).Name
    End Sub

    ''' <summary>
    ''' Switches the whole line between absolute and relative frequencies. The stored X values are
    ''' rewritten, not just shown differently, and the visible page is then redrawn.
    ''' </summary>
    Private Sub Xrel_Box_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Xrel_Box.CheckedChanged
        Dim I As Integer = 0
        If Loading = True Then Exit Sub

        'convert newly true or false values to raw form for storage and
        'unconvert the displayed frequencies
        Call SetCustomWarning(True)

        If Xrel_Box.Checked Then
            ' A relative line must have a reference before points can be offset from it, so a
            ' missing one defaults to the midpoint of the X range.
            If O_Limit(LimitIndex).RefX < -998 Then 'rel and no ref
                O_Limit(LimitIndex).RefX = FreqRound((O_Options.Xmin + O_Options.Xmax) / 2)
                RefXBox.Text = O_Limit(LimitIndex).RefX.ToString("G")
            End If

            ' The test against the stored Xrel flag stops a second conversion if the box is set to
            ' the state the line already has.
            If O_Limit(LimitIndex).Xrel = False Then
                O_Limit(LimitIndex).Xrel = True

                For I = 0 To GlobalConst.NumLimitPoints
                    ' X values below -20999 mark empty points. They are skipped so the empty
                    ' marker is not shifted into a real frequency.
                    If O_Limit(LimitIndex).X(I) >= -20999 Then
                        ' Each point becomes an offset from the reference: with RefX 200, a point
                        ' at 250 becomes 50 and one at 150 becomes -50.
                        O_Limit(LimitIndex).X(I) -= O_Limit(LimitIndex).RefX
                        O_Limit(LimitIndex).X(I) = RoundRelativeFreq(O_Limit(LimitIndex).X(I))
                    End If
                Next
            End If
        Else
            'No Relative Box checked, use absolute values
            If O_Limit(LimitIndex).Xrel = True Then
                O_Limit(LimitIndex).Xrel = False

                For I = 0 To GlobalConst.NumLimitPoints
                    If O_Limit(LimitIndex).X(I) >= -20999 Then
                        ' The reverse conversion adds RefX back and rounds with FreqRound, the
                        ' rounding used for absolute values.
                        O_Limit(LimitIndex).X(I) += O_Limit(LimitIndex).RefX
                        O_Limit(LimitIndex).X(I) = FreqRound(O_Limit(LimitIndex).X(I))
                    End If
                Next
            End If
        End If

        'now, display
        Dim StartNum As Integer = LimitPage * GlobalConst.LimitPerPage
        Dim EndNum As Integer = StartNum + GlobalConst.LimitPerPage - 1
        Dim J As Integer = 0

        ' Only the current page is redrawn. J counts from 1, so if LimitPerPage were 5, page 2
        ' would cover indices 10 to 14 and show them in LimX1 to LimX5.
        For I = StartNum To EndNum Step 1
            J = (I + 1) - StartNum
            If O_Limit(LimitIndex).X(I) < -20999 Then
                DirectCast(LimitPointGroupBox.Controls("LimX" & J), TextBox).Text = ""
            Else
                DirectCast(LimitPointGroupBox.Controls("LimX" & J), TextBox).Text = O_Limit(LimitIndex).X(I).ToString("G")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Switches the limit point boxes between raw and display units. It refills the boxes with
    ''' Loading set, then relabels the Y column.
    ''' </summary>
    Private Sub LimitUnits_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YlimDisplayUnits.CheckedChanged
        Dim I As Integer = 0
        Dim TempDouble As Double = 0

        If Loading = True Then Exit Sub

        Loading = True
        ' Loading stays True during the refill, so the Y-box and enable handlers that test it do
        ' not act on the new text.
        Call SetDisplayedLimitPoints()

        If YLimRawUnits.Checked = True Then
            If O_Options.RawDataUnits = GlobalConst.ID_dBm Then
                LimYLabel.Text = "Y (dBm)"
            Else
                LimYLabel.Text = "Y (dB)"
            End If
        Else
            ' A Units value that matches no case here leaves the label as it was.
            Select Case O_Options.Units
                Case GlobalConst.ID_dBuV 'dbuv
                    LimYLabel.Text = "Y (dBuV)"
                Case GlobalConst.ID_dBmV 'dbmv
                    LimYLabel.Text = "Y (dBmV)"
                Case GlobalConst.ID_dBV 'dbv
                    LimYLabel.Text = "Y (dBV)"
                Case GlobalConst.ID_VSWR 'vswr
                    LimYLabel.Text = "Y (VSWR)"
                Case GlobalConst.ID_Rho 'rho
                    LimYLabel.Text = "Y (Rho)"
                Case GlobalConst.MatchEff, GlobalConst.ReflectPercent 'rawpower
                    LimYLabel.Text = "Y (%)"

            End Select
        End If
        Loading = False
    End Sub

    ''' <summary>
    ''' Row is the 1-based box row on the current page. WhatIndex turns the page and the zero-based
    ''' row into the index into the limit line's X array.
    ''' </summary>
    Private Sub XVal(ByVal Row As Integer)
        Dim LBox As TextBox = DirectCast(LimitPointGroupBox.Controls("LimX" & Row), TextBox)
        Dim LCheck As CheckBox = DirectCast(LimitPointGroupBox.Controls("LimEN" & Row), CheckBox)
        Dim TempDouble As Double = 0
        Dim Point As Integer = WhatIndex(LimitPage, Row - 1)

        LBox.Modified = False

        Call SetCustomWarning(True)

        If Trim(LBox.Text) = "" Then
            O_Limit(LimitIndex).X(Point) = GlobalConst.XNull
            ' Clearing a point also unchecks its enable box. That raises the LimEN handler, which
            ' stores the disabled state unless Loading is set.
            LCheck.Checked = False
        Else
            Try
                TempDouble = Double.Parse(LBox.Text, Globalization.NumberStyles.Any)
                ' Relative frequencies may be negative offsets, so only absolute entries are
                ' checked for a value below zero. Zero itself is accepted.
                If O_Limit(LimitIndex).Xrel = True Then
                    TempDouble = RoundRelativeFreq(TempDouble)
                Else
                    If TempDouble < 0 Then
                        MsgBox("Negative frequencies are not allowed unless 'Use relative frequencies' is turned on.", MsgBoxStyle.Exclamation)
                        ' Shows a specific message and then throws so that the Catch restores the
                        ' previous text.
                        Throw New Exception("Value must be greater than 0")
                    End If
                    TempDouble = FreqRound(TempDouble)
                End If

                LBox.Text = TempDouble.ToString("G")
                O_Limit(LimitIndex).X(Point) = TempDouble
            Catch ex As Exception
                'bad input, put back original
                If O_Limit(LimitIndex).X(Point) < -20999 Then
                    LBox.Text = ""
                Else
                    LBox.Text = O_Limit(LimitIndex).X(Point).ToString("G")
                End If
            End Try
        End If
    End Sub

    Private Sub LimX1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimX1.Validated
        ' Each of the five row handlers only passes its row number to XVal, and only after a real
        ' edit.
        If LimX1.Modified Then XVal(1)
    End Sub

    Private Sub LimX2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimX2.Validated
        If LimX2.Modified Then XVal(2)
    End Sub

    Private Sub LimX3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimX3.Validated
        If LimX3.Modified Then XVal(3)
    End Sub

    Private Sub LimX4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimX4.Validated
        If LimX4.Modified Then XVal(4)
    End Sub

    Private Sub LimX5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimX5.Validated
        If LimX5.Modified Then XVal(5)
    End Sub

    ''' <summary>
    ''' Parses a Y entry for the given row, converts it to raw units and stores it. It then rewrites
    ''' the box from the stored value so the display and storage agree.
    ''' </summary>
    Private Sub YVal(ByVal Row As Integer)
        Dim LBox As TextBox = DirectCast(LimitPointGroupBox.Controls("LimY" & Row), TextBox)
        Dim LCheck As CheckBox = DirectCast(LimitPointGroupBox.Controls("LimEN" & Row), CheckBox)
        Dim Value As Double = 0
        Dim Point As Integer = WhatIndex(LimitPage, Row - 1)
        Dim DisplayValue As Double = 0

        LBox.Modified = False

        Call SetCustomWarning(True)

        If Trim(LBox.Text) = "" Then
            O_Limit(LimitIndex).Y(Point) = GlobalConst.ProENull
            LCheck.Checked = False
        Else
            Try
                Value = Double.Parse(LBox.Text, Globalization.NumberStyles.Any)

                ' The lower bound is checked on the number as typed, before any unit conversion.
                If Value < GlobalConst.MinPowerdBm Then
                    MsgBox("Value must be greater than " & GlobalConst.MinPowerdBm & " dBm", MsgBoxStyle.Exclamation)
                    Throw New Exception("Value out of range")
                End If

                ' relative powers are displayed in raw m units that are not converted to a
                ' conventional form for general use, so they are converted back into raw dbm
                ' before ansy use as indeces into the raw linear data
                If YlimDisplayUnits.Checked = True Then 'is in converted form for display only
                    Value = U1toU2(Value, O_Options.Units, O_Options.RawDataUnits)
                Else 'is in raw power grade  m units form
                    Value = U1toU2(Value, O_Options.RawDataUnits, O_Options.RawDataUnits)
                End If
                ' A result below -998 is reported, but it is still stored.
                If Value < -998.0 Then
                    MsgBox("Error 3130. Unit conversion error!", MsgBoxStyle.Exclamation)
                End If

                O_Limit(LimitIndex).Y(Point) = Value

                ' the value put into the text box is the raw m or the display c value
                ' which ever is selected for display, NOT just the value converted for display above
                If YlimDisplayUnits.Checked = True Then
                    ' The box is refilled by converting the stored raw value back, so any change
                    ' made by the round trip through U1toU2 becomes visible.
                    DisplayValue = U1toU2(Value, O_Options.RawDataUnits, O_Options.Units)
                    LBox.Text = DisplayValue.ToString("G")
                Else
                    LBox.Text = Value.ToString("G")
                End If

            Catch ex As Exception
                'bad input, put back original
                If O_Limit(LimitIndex).Y(Point) < -998 Then
                    LBox.Text = ""
                Else
                    LBox.Text = O_Limit(LimitIndex).Y(Point).ToString("G")
                End If
            End Try
        End If
    End Sub

    Private Sub LimY1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimY1.Validated
        If LimY1.Modified Then YVal(1)
    End Sub

    Private Sub LimY2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimY2.Validated
        If LimY2.Modified Then YVal(2)
    End Sub

    Private Sub LimY3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimY3.Validated
        If LimY3.Modified Then YVal(3)
    End Sub

    Private Sub LimY4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimY4.Validated
        If LimY4.Modified Then YVal(4)
    End Sub

    Private Sub LimY5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimY5.Validated
        If LimY5.Modified Then YVal(5)
    End Sub

    Private Sub LimEN1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimEn1.CheckedChanged
        ' Same pattern for rows 1 to 5: while Loading is set, the state is not recorded.
        If Loading = True Then Exit Sub

        Dim Point As Integer

        Call SetCustomWarning(True)

        Point = WhatIndex(LimitPage, 0)

        ' A point can be enabled only when both its X and Y boxes hold text. Otherwise the check
        ' is undone.
        If LimEn1.Checked Then
            If LimX1.Text = "" OrElse LimY1.Text = "" Then
                ' Unchecking here raises this handler again, and the nested call stores False. The
                ' outer call then also stores False.
                LimEn1.Checked = False
            End If
        End If
        ' Enable flags are kept in LimEnState per limit line and per point index, apart from
        ' O_Limit.
        LimEnState(LimitIndex, Point) = LimEn1.Checked
    End Sub

    Private Sub LimEN2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimEn2.CheckedChanged
        If Loading = True Then Exit Sub
        Dim Point As Integer

        Call SetCustomWarning(True)

        Point = WhatIndex(LimitPage, 1)

        If LimEn2.Checked Then
            If LimX2.Text = "" OrElse LimY2.Text = "" Then
                LimEn2.Checked = False
            End If
        End If
        LimEnState(LimitIndex, Point) = LimEn2.Checked
    End Sub

    Private Sub LimEN3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimEn3.CheckedChanged
        If Loading = True Then Exit Sub

        Dim Point As Integer

        Call SetCustomWarning(True)

        Point = WhatIndex(LimitPage, 2)

        If LimEn3.Checked Then
            If LimX3.Text = "" OrElse LimY3.Text = "" Then
                LimEn3.Checked = False
            End If
        End If
        LimEnState(LimitIndex, Point) = LimEn3.Checked
    End Sub

    Private Sub LimEN4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimEn4.CheckedChanged
        If Loading = True Then Exit Sub
        Dim Point As Integer

        Call SetCustomWarning(True)

        Point = WhatIndex(LimitPage, 3)

        If LimEn4.Checked Then
            If LimX4.Text = "" OrElse LimY4.Text = "" Then
                LimEn4.Checked = False
            End If
        End If
        LimEnState(LimitIndex, Point) = LimEn4.Checked
    End Sub

    Private Sub LimEN5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimEn5.CheckedChanged
        If Loading = True Then Exit Sub
        Dim Point As Integer

        Call SetCustomWarning(True)

        Point = WhatIndex(LimitPage, 4)

        If LimEn5.Checked Then
            If LimX5.Text = "" OrElse LimY5.Text = "" Then
                LimEn5.Checked = False
            End If
        End If
        LimEnState(LimitIndex, Point) = LimEn5.Checked
    End Sub

    ''' <summary>
    ''' Switches one point's Y between an absolute value and an offset from RefY. The stored value
    ''' is rewritten, and the box is shown in raw or display units as selected.
    ''' </summary>
    Private Sub YRel(ByVal BoxNum As Integer, ByVal Checked As Boolean)
        ' Point is the point index that WhatIndex gives for this row on the current page.
        Dim Point As Integer = WhatIndex(LimitPage, BoxNum - 1)
        Dim LBox As TextBox = DirectCast(LimitPointGroupBox.Controls("LimY" & BoxNum), TextBox)

        Call SetCustomWarning(True)

        'convert newly true or false values to raw form for storage and
        'unconvert the displayed frequencies
        If Checked Then
            ' A missing reference defaults to the top of the graph in raw units, computed as in
            ' LoadLimits.
            If O_Limit(LimitIndex).RefY < -998 Then 'rel and no ref
                O_Limit(LimitIndex).RefY = U1toU2(O_Options.Ymax * 10 ^ (-ScaleB), O_Options.Units, O_Options.RawDataUnits)
                RefYBox.Text = O_Limit(LimitIndex).RefY.ToString("G")
            End If

            ' No check is made against the point's previous Yrel state, so each call with Checked
            ' set subtracts RefY again. The callers' Loading guard keeps code-driven box changes
            ' from doing this.
            O_Limit(LimitIndex).Yrel(Point) = True
            If O_Limit(LimitIndex).Y(Point) >= -998 Then
                ' For example, with RefY -10 a point at -30 is stored as -20. Unchecking adds RefY
                ' back and returns -30.
                O_Limit(LimitIndex).Y(Point) -= O_Limit(LimitIndex).RefY
                If YlimDisplayUnits.Checked Then
                    LBox.Text = U1toU2(O_Limit(LimitIndex).Y(Point), O_Options.RawDataUnits, O_Options.Units).ToString("G")
                Else
                    LBox.Text = O_Limit(LimitIndex).Y(Point).ToString("G")
                End If
            End If
        Else
            O_Limit(LimitIndex).Yrel(Point) = False
            If O_Limit(LimitIndex).Y(Point) >= -998 Then
                O_Limit(LimitIndex).Y(Point) += O_Limit(LimitIndex).RefY
                If YlimDisplayUnits.Checked Then
                    LBox.Text = U1toU2(O_Limit(LimitIndex).Y(Point), O_Options.RawDataUnits, O_Options.Units).ToString("G")
                Else
                    LBox.Text = O_Limit(LimitIndex).Y(Point).ToString("G")
                End If
            End If
        End If
    End Sub

    Private Sub Yrel_Box1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Yrel_Box1.CheckedChanged
        If Loading Then Exit Sub
        YRel(1, Yrel_Box1.Checked)
    End Sub

    Private Sub Yrel_Box2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Yrel_Box2.CheckedChanged
        If Loading Then Exit Sub
        YRel(2, Yrel_Box2.Checked)
    End Sub

    Private Sub Yrel_Box3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Yrel_Box3.CheckedChanged
        If Loading Then Exit Sub
        YRel(3, Yrel_Box3.Checked)
    End Sub

    Private Sub Yrel_Box4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Yrel_Box4.CheckedChanged
        If Loading Then Exit Sub
        YRel(4, Yrel_Box4.Checked)
    End Sub

    Private Sub Yrel_Box5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Yrel_Box5.CheckedChanged
        If Loading Then Exit Sub
        YRel(5, Yrel_Box5.Checked)
    End Sub

    Private Sub PrevButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrevButton.Click
        ' Pages run from 0 to 5. Enabling and disabling the buttons keeps LimitPage inside that
        ' range, so Prev cannot go below 0.
        LimitPage -= 1
        NextButton.Enabled = True
        If LimitPage = 0 Then PrevButton.Enabled = False

        Loading = True
        ' With Loading set, repopulating the page does not fire the row handlers as if the user
        ' had edited the rows.
        Call SetDisplayedLimitPoints()
        Loading = False
    End Sub

    Private Sub NextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextButton.Click
        LimitPage += 1
        PrevButton.Enabled = True
        ' With page 5 as the last one, the pages cover indices from 0 up to 6 × LimitPerPage - 1.
        If LimitPage = 5 Then NextButton.Enabled = False

        Loading = True
        Call SetDisplayedLimitPoints()
        Loading = False
    End Sub

    ''' <summary>
    ''' The warning label appears only for the ID_ClassSpecAn measurement class when Custom is true.
    ''' The Custom flag is stored on the current limit line whatever the class.
    ''' </summary>
    Private Sub SetCustomWarning(ByVal Custom As Boolean)
        If O_Options.MeasClass = GlobalConst.ID_ClassSpecAn AndAlso Custom <> False Then 'if sweep and true
            CustomWarning.Text = "Custom Limit Line"
        Else
            CustomWarning.Text = ""
        End If
        O_Limit(LimitIndex).Custom = Custom
    End Sub

#End Region

    Private Sub TitleBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TitleBox.Validated
        ' This and the other show/hide handlers below save their value on Validated, so a change
        ' is kept only when focus leaves the control.
        O_Options.Title = TitleBox.Text
    End Sub

    Private Sub TitleVisCheck_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TitleVisCheck.Validated
        O_Options.ShowTitle = TitleVisCheck.Checked
    End Sub

    Private Sub SubtitleBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubtitleBox.Validated
        O_Options.Subtitle = SubtitleBox.Text
    End Sub

    Private Sub SubtitleVisCheck_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubtitleVisCheck.Validated
        O_Options.ShowSubtitle = SubtitleVisCheck.Checked
    End Sub


    Private Sub NameEditBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NameEditBox.TextChanged
        ' Only user edits set RenameFlag. Text loaded while Loading is True does not.
        If Loading = True Then Exit Sub
        RenameFlag = True
    End Sub

    Private Sub DateVisCheck_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateVisCheck.Validated
        O_Options.ShowTraceDate = DateVisCheck.Checked
    End Sub

    Private Sub NameVisCheck_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles NameVisCheck.Validated
        O_Options.ShowTraceName = NameVisCheck.Checked
    End Sub

    Private Sub UserVisCheck_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles UserVisCheck.Validated
        ' Copies the check box state into ShowSHUser when the control is validated.
        O_Options.ShowSHUser = UserVisCheck.Checked
    End Sub

    Private Sub SerialVisCheck_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles SerialVisCheck.Validated
        O_Options.ShowSerialNum = SerialVisCheck.Checked
    End Sub
End Class
