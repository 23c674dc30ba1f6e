''' <summary>
''' Tests how a graph window responds to tools and dialogs. Cursor tools are picked from the menus
''' and then applied through mouse and key events raised on the chart control. The tests also cover
''' the context menu, copy, paste and drag between graphs, the views of a match graph, and the
''' options, cable wizard and antenna list dialogs. Graph coordinates are turned into pixels with
''' ConvPixelToGraph before an event is raised, so the checks can use graph units. Commands act on
''' the active MDI child, and menu and button state is checked after Application.RaiseIdle, where
''' that state is expected to follow the active graph.
''' </summary>
Public Class GraphTests
    Inherits UiTest

    <Fact>
    Public Sub ToolsZoomAddMarkerAndLimitWhereClicked()
        Dim G As GraphWind = Graph({Spectrum()}, SpectrumOptions())
        Main.ZoomInToolStripMenuItem.PerformClick()
        ' Zoom In at (130, -60) should leave a span of 50 centred on the click, so X runs from 105
        ' to 155 with the Y centre at -60.
        ClickAt(G, 130, -60)
        Assert.Equal(50, G.G_Options.Xmax - G.G_Options.Xmin, 0)
        Assert.Equal(130, (G.G_Options.Xmax + G.G_Options.Xmin) / 2, 0)
        Assert.Equal(-60, (G.G_Options.Ymax + G.G_Options.Ymin) / 2, 0)

        ' Zoom Out at 150 should double the span back to 100 around the click, giving 100 to 200,
        ' and show no message.
        Main.ZoomOutToolStripMenuItem.PerformClick()
        Assert.Empty(MessagesOf(Sub() ClickAt(G, 150, -40)))
        Assert.Equal(100, G.G_Options.Xmax - G.G_Options.Xmin, 0)
        Assert.Equal(150, (G.G_Options.Xmax + G.G_Options.Xmin) / 2, 0)

        ' Autoscale must bring the whole trace back into view.
        Main.AutoscaleToolStripMenuItem.PerformClick()
        Assert.True(G.G_Options.Xmin <= 100 AndAlso G.G_Options.Xmax >= 200 AndAlso G.G_Options.Ymin <= -80 AndAlso G.G_Options.Ymax >= -40)

        Main.AddMarkerToolStripMenuItem.PerformClick()
        ' A marker click at 150.2 lands on the point at 150 and reads the trace's level there,
        ' -40, not the clicked -60.
        ClickAt(G, 150.2, -60)
        Assert.Equal("M1: (150.00, -40.00)", G.Pesgo1.PeAnnotation.Tables(0).Text(0, 0))
        Assert.True(G.Pesgo1.PeAnnotation.Tables(0).Show)

        Main.AddUpperToolStripMenuItem.PerformClick()
        ' An upper limit placed at -70 must fail against the trace, which reaches -40 at point 50,
        ' and must colour that point red.
        ClickAt(G, 120, -70)
        Assert.Equal("LIMIT TEST FAILED", G.Pesgo1.PeAnnotation.Tables(2).Text(0, 0))
        Assert.Equal(Color.Red, G.Pesgo1.PeColor.PointColors(0, 50))

        Main.HideMarkerToolStripMenuItem.PerformClick()
        ' Hide Marker is expected to set cursor mode 6.
        Assert.Equal(6, Main.CursorMode)
        ' The first click, at pixel (0, 0), is away from the marker; only the second, at the
        ' marker's own point, is checked.
        Raise(G.Pesgo1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Dim Px, Py As Integer
        G.Pesgo1.PeFunction.ConvPixelToGraph(0, Px, Py, 150, -40, False, False, True)
        Raise(G.Pesgo1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, Px, Py, 0))
        Assert.False(G.G_Options.MState(0))
        ' Escape, character 27, leaves the tool and returns the cursor mode to 0.
        Raise(G.Pesgo1, "OnKeyPress", New KeyPressEventArgs(Chr(27)))
        Assert.Equal(0, Main.CursorMode)
    End Sub

    <Fact>
    Public Sub ChartMenuChoiceReachesTheGraph()
        Dim G As GraphWind = Graph({Spectrum()}, SpectrumOptions())
        ' A right-click opens the chart's context menu; item 8 must be Zoom In, so reordering that
        ' menu breaks this test.
        Raise(G.Pesgo1, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 50, 50, 0))
        Assert.Equal("Zoom &In", G.Pesgo1.ContextMenuStrip.Items(8).Text)
        G.Pesgo1.ContextMenuStrip.Items(8).PerformClick()
        ' Choosing it must act like the main menu's Zoom In, setting mode 1 and checking that
        ' item.
        Assert.Equal(1, Main.CursorMode)
        Assert.True(Main.ZoomInToolStripMenuItem.Checked)
    End Sub

    <Fact>
    Public Sub PointerPositionShowsInStatusBar()
        Dim G As GraphWind = Graph({Spectrum()}, SpectrumOptions())
        Dim Px, Py As Integer
        G.Pesgo1.PeFunction.ConvPixelToGraph(0, Px, Py, 125, -60, False, False, True)
        Raise(G.Pesgo1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, Px, Py, 0))
        ' The pattern allows 124 or 125 and -59 or -60, because pixel rounding shifts the reading.
        Assert.Matches("^\(12[45]\.\d\d MHz, -(59|60)\.\d\d dBm\)$", Main.CoordLabel.Text)
    End Sub

    <Fact>
    Public Sub CopiedTracePastesIntoAnotherGraph()
        Dim A As GraphWind = Graph({Spectrum(100, "From A")}, SpectrumOptions())
        Dim B As GraphWind = Graph({Spectrum(100, "In B")}, SpectrumOptions())
        A.Activate()
        ' Copy takes the active graph's trace, so A must be active first; paste adds it to B as
        ' trace 1 and a second subset.
        Main.CopyToolStripMenuItem.PerformClick()
        B.Activate()
        Main.PasteToolStripMenuItem.PerformClick()
        ' NumTraces is the highest trace index, so 1 after the paste means two traces.
        Assert.Equal(1, B.G_Options.NumTraces)
        Assert.Equal("From A", B(1).TraceName)
        Assert.Equal(2, B.Pesgo1.PeData.Subsets)
        A.Activate()
        ' Cutting A's only trace must close A; the save prompt is answered No.
        Answering("No", Sub() Main.CutToolStripMenuItem.PerformClick())
        Assert.True(A.IsDisposed)
    End Sub

    <Fact>
    Public Sub VnaViewsSwitchMeasurementAndSmithChart()
        Dim G As GraphWind = Match()
        Assert.True(Main.DTFButton.Visible)
        ' DTF must switch MeasID to 2 and the X axis to distance, ending at StopDist on point 100.
        Main.DTFButton.PerformClick()
        Assert.Equal(2, G.G_Options.MeasID)
        Assert.Equal("Distance (m)", G.Pesgo1.PeString.XAxisLabel)
        Assert.Equal(G(0).StopDist, G.Pesgo1.PeData.Xii(0, 100), 3)
        ' Cable loss goes back to a frequency axis; point 50 is expected to read -10.
        Main.CableButton.PerformClick()
        Assert.Equal("Cable Loss (dB)", G.Pesgo1.PeString.YAxisLabel)
        Assert.Equal("Frequency (MHz)", G.Pesgo1.PeString.XAxisLabel)
        Assert.Equal(-10, G.Pesgo1.PeData.Yii(0, 50), 3)
        ' The Smith view must show the second chart control and disable text export.
        Main.SmithButton.PerformClick()
        Assert.True(G.G_Options.SmithMode AndAlso G.Pepso1.Visible)
        Assert.False(Main.ExportTextToolStripMenuItem.Enabled)
        ' Match must leave Smith mode and return to MeasID 1.
        Main.MatchButton.PerformClick()
        Assert.False(G.G_Options.SmithMode OrElse G.Pepso1.Visible)
        Assert.Equal(1, G.G_Options.MeasID)
        ' A new spectrum graph becomes active, and the DTF button must hide.
        Graph({Spectrum()}, SpectrumOptions())
        Assert.False(Main.DTFButton.Visible)
    End Sub

    <Fact>
    Public Sub CommandsFollowTheActiveGraphAndTheClose()
        Dim A As GraphWind = Graph({Spectrum()}, SpectrumOptions())
        Dim V As GraphWind = Match()
        A.BringToFront()
        ' Buttons are expected to follow the front graph only once Idle has run, so every check
        ' comes after a RaiseIdle.
        Application.RaiseIdle(EventArgs.Empty)
        Assert.False(Main.MatchButton.Visible)
        V.BringToFront()
        Application.RaiseIdle(EventArgs.Empty)
        Assert.True(Main.MatchButton.Visible)
        ' Close acts on the front graph, V; with A left active, the match buttons must hide again.
        Answering("No", Sub() Main.CloseToolStripMenuItem.PerformClick())
        Application.RaiseIdle(EventArgs.Empty)
        Assert.Same(A, Main.ActiveMdiChild)
        Assert.True(Main.SaveToolStripMenuItem.Enabled AndAlso Main.ToolsToolStripMenuItem.Visible)
        Assert.False(Main.MatchButton.Visible)
        ' Closing the last graph must disable Save and hide Tools.
        Answering("No", Sub() Main.CloseToolStripMenuItem.PerformClick())
        Application.RaiseIdle(EventArgs.Empty)
        Assert.False(Main.SaveToolStripMenuItem.Enabled OrElse Main.ToolsToolStripMenuItem.Visible)
    End Sub

    <Fact>
    Public Sub OptionsOkAppliesNewUnitAndListsMasks()
        Dim G As GraphWind = Graph({Spectrum()}, SpectrumOptions())
        Dim Masks As New List(Of String)
        Dim Shown As String = ""
        Dim Ymax As Double = G.G_Options.Ymax
        ' Reads the dialog's mask list and grid setting before changing anything, then switches
        ' the grid and the unit.
        WhenShown(Of OptionWind)(Sub(W)
                                     Masks.AddRange(W.PredefLimitList.Items.Cast(Of String))
                                     Shown = W.GridBox.Text
                                     W.GridBox.Text = "Horizontal"
                                     W.PickUnit4.Checked = True
                                     ' The fourth unit converts the shown Ymax at once, before OK:
                                     ' dBuV = dBm + 10·log10(50) + 90, about dBm + 106.99.
                                     Assert.Equal(Ymax + 10 * Math.Log10(50) + 90, Val(W.YmaxvalBox.Text), 3)
                                     W.OK1.PerformClick()
                                 End Sub, Sub() Main.OptionsToolStripMenuItem.PerformClick())
        Assert.Contains("Narrowband 12.5 kHz", Masks)
        Assert.Equal("Both", Shown)
        ' Horizontal lines are expected to be the Y grid.
        Assert.Equal(Gigasoft.ProEssentials.Enums.GridLineControl.Ygrid, G.Pesgo1.PeGrid.LineControl)
        Assert.Equal(8, G.G_Options.Units)
        Assert.Equal("Voltage (dBuV)", G.Pesgo1.PeString.YAxisLabel)
        ' Point 50, at -40 dBm, becomes -40 + 16.99 + 90 = 66.99 dBuV.
        Assert.Equal(-40 + 10 * Math.Log10(50) + 90, G.Pesgo1.PeData.Yii(0, 50), 3)
    End Sub

    <Fact>
    Public Sub OptionsCancelKeepsTheOffset()
        Dim G As GraphWind = Graph({Spectrum()}, SpectrumOptions())
        Dim Before As Double = G.Pesgo1.PeData.Yii(0, 50)
        WhenShown(Of OptionWind)(Sub(W)
                                     ' An offset that is typed and then cancelled must not reach
                                     ' the data, even after autoscale redraws it.
                                     W.OffsetBox.Text = "30"
                                     W.Cancel1.PerformClick()
                                 End Sub, Sub() Main.ScaleSettingsToolStripMenuItem.PerformClick())
        Main.AutoscaleToolStripMenuItem.PerformClick()
        Assert.Equal(Before, G.Pesgo1.PeData.Yii(0, 50))
    End Sub

    <Fact>
    Public Sub DtfWizardListsShippedCablesAndAppliesTheChosenOne()
        Dim G As GraphWind = Match(2)
        Main.DTFButton.PerformClick()
        Dim Cables As New List(Of String)
        Dim Shown As String = ""
        WhenShown(Of DTFWizardWind)(Sub(W)
                                        Cables.AddRange(W.CableNameBox.Items.Cast(Of String))
                                        ' Read before Next, the loss box shows the trace's own
                                        ' loss.
                                        Shown = W.LossBox.Text
                                        W.Next_Button.PerformClick()
                                        ' RG-213 is picked by its position in the list read above.
                                        W.CableNameBox.SelectedIndex = Cables.IndexOf("RG-213")
                                        W.OK_Button.PerformClick()
                                    End Sub, Sub() Main.DTFWizButton.PerformClick())
        Assert.Contains("LMR-400", Cables)
        Assert.Equal("0.100", Shown) ' the trace's own loss, not the listed RG-58's
        ' G(0) keeps its loss of 0.1, while G(1) takes RG-213's Vp of 0.66 and loss of 0.26.
        Assert.Equal(0.1, G(0).Loss)
        Assert.Equal("RG-213", G(1).Cable)
        Assert.Equal(0.66, G(1).Vp)
        Assert.Equal(0.26, G(1).Loss)
        ' Expected MaxDist: 150 × 0.66 × 100 / 200 = 49.5.
        Assert.Equal(150 * 0.66 * 100 / 200, G(1).MaxDist, 3)
    End Sub

    <Fact>
    Public Sub FieldStrengthTakesTheNewUnitAndAnUnknownUnitIsFlagged()
        Dim G As GraphWind = Graph({Spectrum()}, SpectrumOptions().With(Sub(o) o.MeasID = 29))
        Dim Before As Double = G.Pesgo1.PeData.Yii(0, 50)
        WhenShown(Of OptionWind)(Sub(W)
                                     W.PickUnit4.Checked = True
                                     W.OK1.PerformClick()
                                 End Sub, Sub() Main.OptionsToolStripMenuItem.PerformClick())
        ' With MeasID 29 the unit label gains /m, and the same 106.99 dB shift applies to the
        ' data.
        Assert.Equal("Voltage (dBuV/m)", G.Pesgo1.PeString.YAxisLabel)
        Assert.Equal(Before + 10 * Math.Log10(50) + 90, G.Pesgo1.PeData.Yii(0, 50), 3)
        ' -999 is what U1toU2 is expected to return for this unit it doesn't know.
        Assert.Equal(-999.0, SignalHawkPCTool.Convert.U1toU2(-10, 20, 22, 0, 1))
    End Sub

    <Fact>
    Public Sub LimitsKeepTheirLevelsReferenceAndRelativePoints()
        Dim Noise As SingleTrace = Spectrum()
        Noise.Yvalue(50) = -80
        Dim Part90 As GraphOptions = SpectrumOptions().With(Sub(o) o.LState(0) = True)
        ' Loads the predefined mask Part90-C into limit 0, referenced to 150 and -40.
        LoadLimit(Part90.LStored(0), "Part90-C", 150, -40)
        Assert.Equal("LIMIT TEST FAILED", Graph({Noise}, Part90).Pesgo1.PeAnnotation.Tables(2).Text(0, 0)) ' noise 36 dB below the reference, the mask 56 dB

        ' In watts the dialog shows 1E-7 W as 100 nW; the points come out of order, the middle one relative.
        Dim Watts As GraphOptions = SpectrumOptions().With(Sub(o)
                                                               o.Units = 6
                                                               o.Yauto = False
                                                               o.Ymax = 0.0000001
                                                               o.Ymin = 0
                                                               o.LState(0) = True
                                                               ' LimitDef(2) holds indices 0 to 2; once sorted by
                                                               ' X, the one relative point, at 150, moves to the
                                                               ' middle.
                                                               o.LStored(0) = New LimitDef(2) With {.X = {180, 120, 150}, .Y = {-50, -60, 10}, .Yrel = {False, False, True}}
                                                           End Sub)
        Dim G As GraphWind = Graph({Spectrum()}, Watts)
        ' OK with nothing changed is enough to sort the points and set RefY.
        WhenShown(Of OptionWind)(Sub(W) W.OK1.PerformClick(), Sub() Main.OptionsToolStripMenuItem.PerformClick())
        Dim Sorted As LimitDef = G.G_Options.LStored(0)
        Assert.Equal({120.0, 150.0, 180.0}, Sorted.X.Take(3))
        Assert.Equal({False, True, False}, Sorted.Yrel.Take(3))
        ' -40 dBm equals 1E-7 W, because 10·log10(1E-7 / 1E-3) = -40.
        Assert.Equal(-40, Sorted.RefY, 3)

        WhenShown(Of OptionWind)(Sub(W)
                                     W.PredefLimitList.SelectedIndex = W.PredefLimitList.Items.IndexOf("Narrowband 12.5 kHz")
                                     W.OK1.PerformClick()
                                 End Sub, Sub() Main.OptionsToolStripMenuItem.PerformClick())
        Dim Mask As LimitDef = G.G_Options.LStored(0)
        Assert.Equal("Narrowband 12.5 kHz", Mask.Name)
        ' NumPoints is the highest index, so NumPoints + 1 points are checked.
        Assert.True(Mask.Yrel.Take(Mask.NumPoints + 1).All(Function(Relative) Relative)) ' the end point too
    End Sub

    <Fact>
    Public Sub EditedAntennaListIsKeptAndTheChosenGainChangesFieldStrength()
        ' The list file is shared by every test, so the Finally block rewrites its shipped lines
        ' whatever happens.
        Dim List As String = IO.Path.Combine(Main.ProgramDataDir, "SignalHawk PCTool", "My Lists", "AntennaTypeSettings.csv")
        Dim Shipped() As String = IO.File.ReadAllLines(List)
        Dim T As SingleTrace = Spectrum()
        T.MeasString1 = "None"
        Dim G As GraphWind = Graph({T}, SpectrumOptions().With(Sub(o) o.MeasID = 29))
        Dim Before As Double = G.Pesgo1.PeData.Yii(0, 10)
        Try
            WhenShown(Of AntennaListEditor)(Sub(W)
                                                ' Row 2 is removed, column 5 of row 0 is set to 3,
                                                ' and the new row 2 gets only a name, so it is saved
                                                ' with empty fields.
                                                W.DataGridView1.Rows.RemoveAt(2)
                                                W.DataGridView1.Item(5, 0).Value = "3"
                                                W.DataGridView1.Item(0, 2).Value = "Horn 1000-6000"
                                                ' Moving to row 1 fills the text boxes with that
                                                ' row's values; the later asserts show that this row
                                                ' becomes the trace's antenna.
                                                W.DataGridView1.CurrentCell = W.DataGridView1.Item(0, 1)
                                                Assert.Equal({"200", "800", "1000"}, {W.TextBox3.Text, W.TextBox4.Text, W.TextBox5.Text})
                                                W.OK_Button.PerformClick()
                                            End Sub, Sub() Main.AntennaListToolStripMenuItem.PerformClick())
            ' The file's first line stays as it was, and the grid rows follow it from the second
            ' line.
            Assert.Equal({Shipped(0), "Dipole 400-500,1,100,400,500,3,0,0,0", Shipped(2), "Horn 1000-6000,,,,,,,,"}, IO.File.ReadAllLines(List))
            Dim Again As String = ""
            WhenShown(Of AntennaListEditor)(Sub(W)
                                                Again = W.DataGridView1.Item(0, 2).Value
                                                W.DataGridView1.Item(0, 0).Value = "Cancelled"
                                                ' Cancel must drop the rename of row 0, while the
                                                ' earlier saved Horn row was still shown.
                                                W.Cancel_Button.PerformClick()
                                            End Sub, Sub() Main.AntennaListToolStripMenuItem.PerformClick())
            Assert.Equal("Horn 1000-6000", Again)
            Assert.StartsWith("Dipole", IO.File.ReadAllLines(List)(1))
        Finally
            IO.File.WriteAllLines(List, Shipped)
        End Try
        ' The antenna from row 1, with a 9.5 dB gain, is applied to the trace, and point 10 drops
        ' by 9.5.
        Assert.Equal("Yagi 800-1000", G(0).MeasString1)
        Assert.Equal(9.5, G(0).MeasDoub3)
        Assert.Equal(Before - 9.5, G.Pesgo1.PeData.Yii(0, 10), 3)
        ' The annotation ends with a space and must match exactly.
        Assert.Equal("Antenna Gain: 9.5 dB ", G.Pesgo1.PeAnnotation.Tables(3).Text(4, 2))
    End Sub
    <Fact>
    Public Sub DraggedMarkerAndTraceDropIntoAnotherGraph()
        Dim Marked As GraphOptions = SpectrumOptions()
        Marked.MState(0) = True
        Marked.MFreq(0) = 150
        Dim A As GraphWind = Graph({Spectrum(100, "From A")}, Marked)
        Dim B As GraphWind = Graph({Spectrum(100, "In B")}, SpectrumOptions())
        A.Activate()
        Dim Px, Py As Integer
        ' Drop point at 120 MHz and -60 in B, turned into screen coordinates because DragEventArgs
        ' takes screen positions.
        B.Pesgo1.PeFunction.ConvPixelToGraph(0, Px, Py, 120, -60, False, False, True)
        Dim At As Point = B.Pesgo1.PointToScreen(New Point(Px, Py))
        ' DragType 2 with DragNum 0 drops marker 0 from the active graph A, and it lands at the
        ' drop frequency.
        Main.DragType = 2
        Main.DragNum = 0
        Raise(B, "OnDragDrop", New DragEventArgs(New DataObject("x"), 0, At.X, At.Y, DragDropEffects.Move, DragDropEffects.Move))
        Assert.True(B.G_Options.MState(0))
        Assert.Equal(120, B.G_Options.MFreq(0))
        ' DragType 3 drops A's trace, which B adds as trace 1.
        Main.DragType = 3
        Raise(B, "OnDragDrop", New DragEventArgs(New DataObject("x"), 0, At.X, At.Y, DragDropEffects.Move, DragDropEffects.Move))
        Assert.Equal("From A", B(1).TraceName)
    End Sub
End Class
