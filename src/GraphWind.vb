' Shows one measurement file as an MDI child window: traces are drawn on the Pesgo1 chart, with
' annotation tables for sweep settings, markers and limit lines, and a second chart, Pepso1, shows
' a Smith chart. CreateGraph copies the options, resets the chart, loads each trace's converted
' points, builds the tables and then calls UserSettings. Later edits also end in UserSettings,
' which rescales units and axes, rebuilds markers, draws and tests limits, sets labels and redraws
' the Smith view when it is on. Clicks, hotspots and drag-and-drop between graph windows change
' G_Options and the trace copies, then replot.
Option Strict On
Option Explicit On 
Imports Gigasoft.ProEssentials
Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials.EventArg

Friend Class GraphWind

    ''' <summary>
    ''' Working copies of this window's traces, indexed 0 to G_Options.NumTraces. G_Traces reads and
    ''' writes it, and TraceDelete and TracePaste resize it with ReDim Preserve before CreateGraph
    ''' replots from it.
    ''' </summary>
    Private _Trace() As SingleTrace
    ''' <summary>
    ''' Options in force for this window. CreateGraph and UserSettings overwrite it with CopyClass,
    ''' so SetUnitsAndScale must compare it against the incoming options before that copy happens.
    ''' </summary>
    Private _Option As New GraphOptions
    ''' <summary>
    ''' Per-trace offsets waiting to be applied. PopulateGraph seeds each entry from the trace's own
    ''' Offset, the options dialog receives this array and can change its elements, and
    ''' SetUnitsAndScale replots any trace whose Offset differs before copying these values back
    ''' into the traces. The sweep table shows these pending values rather than the trace field.
    ''' </summary>
    Private NewOffsets() As Double

    ''' <summary>
    ''' The cursors are built from resources embedded in the assembly next to this type.
    ''' SetCursorMode, the hotspot handlers and DragEnter swap them in to show which click or drag
    ''' mode is active.
    ''' </summary>
    Private MyMarkerCursor As New Cursor(Me.GetType, "DragMarker.cur")
    Private MyLimitCursor As New Cursor(Me.GetType, "DragLimit.cur")
    Private MyTraceCursor As New Cursor(Me.GetType, "DragTrace.cur")
    Private MyNoCursor As New Cursor(Me.GetType, "NotAllowed.cur")
    Private MyEraseCursor As New Cursor(Me.GetType, "Erase.cur")
    Private MyZoomInCursor As New Cursor(Me.GetType, "ZoomIn.cur")
    Private MyZoomOutCursor As New Cursor(Me.GetType, "ZoomOut.cur")
    ''' <summary>
    ''' Set once SmithFirstTime has configured Pepso1, so later DoSmith calls only reload data and
    ''' labels.
    ''' </summary>
    Private InitSmith As Boolean = False

#Region " Property procedures "

    ''' <summary>
    ''' Default indexer over _Trace; the index must lie between 0 and the array's upper bound or the
    ''' array access throws.
    ''' </summary>
    Default Friend Property G_Traces(ByVal Num As Integer) As SingleTrace
        Get
            Return _Trace(Num)
        End Get
        Set(ByVal Value As SingleTrace)
            _Trace(Num) = Value
        End Set
    End Property

    Friend Property G_Options() As GraphOptions
        Get
            Return _Option
        End Get
        Set(ByVal Value As GraphOptions)
            _Option = Value
        End Set
    End Property

#End Region

#Region " Create graphs "

    ''' <summary>
    ''' Refreshes the main menu strip whenever this child window gains focus, so its items repaint
    ''' for this graph.
    ''' </summary>
    Private Sub GraphWind_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Enter
        MainForm.MenuStrip1.Refresh()
    End Sub

    ''' <summary>
    ''' Sets which main-form menus and commands fit this window's measurement class. VNA graphs
    ''' enable text export except in Smith mode, matching what DoSmith and EndSmith do, and show the
    ''' measurement and DTF menus unless the measurement is gain. Gain graphs and spectrum graphs
    ''' hide those menus, and the last EnableVnaCommands call leaves VNA commands disabled. Any
    ''' other class shows an error box.
    ''' </summary>
    Private Sub EnableMeasureCommands()
        Select Case G_Options.MeasClass
            Case GlobalConst.ID_ClassVNA 'VNA
                If G_Options.SmithMode Then
                    MainForm.ExportTextToolStripMenuItem.Enabled = False
                Else
                    MainForm.ExportTextToolStripMenuItem.Enabled = True
                End If

                If G_Options.MeasID <> GlobalConst.ID_Gain Then
                    MainForm.MeasurementsToolStripMenuItem.Visible = True
                    MainForm.DTFSettingsToolStripMenuItem.Visible = True
                    MainForm.EnableVnaCommands(True)
                Else
                    MainForm.EnableVnaCommands(True)
                    MainForm.MeasurementsToolStripMenuItem.Visible = False
                    MainForm.DTFSettingsToolStripMenuItem.Visible = False
                    MainForm.EnableVnaCommands(False)
                End If
            Case GlobalConst.ID_ClassSpecAn 'SA
                MainForm.EnableSaCommands(True)
                MainForm.ExportTextToolStripMenuItem.Enabled = True
                MainForm.MeasurementsToolStripMenuItem.Visible = False
                MainForm.DTFSettingsToolStripMenuItem.Visible = False
                MainForm.EnableVnaCommands(False)
            Case Else
                MsgBox("Error 2010")
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the whole graph from a trace array and options. Options are copied first because
    ''' PopulateGraph sizes the chart from NumTraces and GraphPoints. The tables come after the
    ''' traces exist because SweepDataTable reads the active trace. UserSettings runs last and is
    ''' passed G_Options itself, so units and offsets already match and only scale, markers, limits
    ''' and labels are reapplied.
    ''' </summary>
    Friend Sub CreateGraph(ByVal L_Traces() As SingleTrace, ByVal L_Options As GraphOptions)

        ' The main-form commands are switched on for the first graph, which is detected by the
        ' Close item still being disabled.
        If MainForm.CloseToolStripMenuItem.Enabled = False Then MainForm.EnableCommands(True)

        CopyClass(G_Options, L_Options)

        InitializeGraph()
        PopulateGraph(L_Traces)
        DataTables()
        UserSettings(G_Options)

        Me.Visible = True
    End Sub

    ''' <summary>
    ''' Resets Pesgo1 and sets its fixed look: a three-decimal line plot fed by the Xii/Yii arrays,
    ''' with GlobalConst.ProENull marking missing values. Annotations and hotspots are on so that
    ''' marker, limit and trace clicks raise events, and chart zooming is off because DoZoom handles
    ''' zoom. The popup menu hides every built-in item in favour of fifteen custom entries handled
    ''' by Pesgo1_PeCustomMenu.
    ''' </summary>
    Private Sub InitializeGraph()
        ' Reset and reinitialize graph
        Pesgo1.PeFunction.Reset()
        Pesgo1.PeFunction.Reinitialize()
        Pesgo1.PeConfigure.PrepareImages = True

        ' DATA
        Pesgo1.PeData.Precision = DataPrecision.ThreeDecimals
        ' Each point gets its own X and Y, so traces with different start, stop and point counts
        ' can share one chart.
        Pesgo1.PeData.UsingXDataii = True
        Pesgo1.PeData.UsingYDataii = True
        Pesgo1.PePlot.Option.NullDataGaps = False
        ' Values equal to GlobalConst.ProENull count as missing; PopulateGraph and DoSmith pad
        ' shorter traces with this value up to GraphPoints.
        Pesgo1.PeData.NullDataValue = GlobalConst.ProENull
        Pesgo1.PeData.NullDataValueX = GlobalConst.ProENull

        ' TEXT
        Pesgo1.PeAnnotation.Show = True
        Pesgo1.PeFont.Fixed = True
        Pesgo1.PeFont.MainTitle.Bold = True
        Pesgo1.PeFont.SubTitle.Bold = True

        ' ADDITIONAL
        Pesgo1.PeLegend.SubsetLineTypes(0) = LineType.ThinSolid
        Pesgo1.PeLegend.SubsetPointTypes(0) = PointType.DotSolid
        Pesgo1.PeLegend.SimplePoint = True
        Pesgo1.PeLegend.SimpleLine = True
        Pesgo1.PeLegend.Style = LegendStyle.OneLine

        Pesgo1.PePlot.DataShadows = DataShadows.None
        Pesgo1.PeString.TextShadows = TextShadows.NoShadows

        Pesgo1.PeAnnotation.Graph.TriangleAnnotationAdj = True

        ' PREFERRED INTERFACE
        Pesgo1.PePlot.Method = SGraphPlottingMethod.Line
        Pesgo1.PeUserInterface.Allow.Customization = False
        Pesgo1.PeUserInterface.Allow.Exporting = True 'chg
        Pesgo1.PeUserInterface.Allow.FocalRect = False
        Pesgo1.PeUserInterface.Allow.Help = False
        Pesgo1.PeUserInterface.Allow.Popup = True
        Pesgo1.PeUserInterface.Allow.UserInterface = AllowUserInterface.Base3
        Pesgo1.PeUserInterface.Allow.Zooming = AllowZooming.None

        ' Turn on cursor hotspots
        Pesgo1.PeUserInterface.HotSpot.GraphAnnotation = CType(-1, AnnotationHotSpot)
        ' Graph annotations (arrow markers and limit vertices) and X-axis line annotations
        ' (reference-line markers) must be hotspots for ClickMarkerLimit to fire, and data
        ' hotspots must be on for ClickTrace; SetCursorMode later switches these per mode.
        Pesgo1.PeUserInterface.HotSpot.XAxisLineAnnotation = CType(-1, AnnotationHotSpot) '20061107 New hotspot
        Pesgo1.PeUserInterface.HotSpot.Data = True '20061114 New

        ' Turn menu on
        Pesgo1.PeUserInterface.Menu.Show = True
        ' Turn off all default options. Change AnnotationControl(on forced)
        Pesgo1.PeUserInterface.Menu.AnnotationControl = False
        Pesgo1.PeUserInterface.Menu.BitmapGradient = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.BorderType = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.ComparisonsAsNormal = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.CustomizeDialog = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.DataPrecision = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.DataShadow = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.ExportDialog = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.FixedFont = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.FontSize = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.GridInFront = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.GridLine = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.Help = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.IncludeDataLabels = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.LegendLocation = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.MarkDataPoints = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.Maximize = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.PlotMethod = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.Separator = False '20070219 New
        Pesgo1.PeUserInterface.Menu.ShowLegend = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.UndoZoom = MenuControl.Hide
        Pesgo1.PeUserInterface.Menu.ViewingStyle = MenuControl.Hide
        ' Define custom menu options.
        Pesgo1.PeUserInterface.Menu.CustomMenuText(0) = "&Copy Trace"
        Pesgo1.PeUserInterface.Menu.CustomMenuText(1) = "&Paste Trace"
        Pesgo1.PeUserInterface.Menu.CustomMenuText(2) = "|"
        Pesgo1.PeUserInterface.Menu.CustomMenuText(3) = "&Marker Settings"
        Pesgo1.PeUserInterface.Menu.CustomMenuText(4) = "&Scale Settings"
        Pesgo1.PeUserInterface.Menu.CustomMenuText(5) = "&Plotting Settings"
        Pesgo1.PeUserInterface.Menu.CustomMenuText(6) = "|"
        Pesgo1.PeUserInterface.Menu.CustomMenuText(7) = "Return to &normal mode"
        Pesgo1.PeUserInterface.Menu.CustomMenuText(8) = "Zoom &In"
        Pesgo1.PeUserInterface.Menu.CustomMenuText(9) = "Zoom &Out"
        Pesgo1.PeUserInterface.Menu.CustomMenuText(10) = "&Autoscale"
        Pesgo1.PeUserInterface.Menu.CustomMenuText(11) = "Add &marker"
        Pesgo1.PeUserInterface.Menu.CustomMenuText(12) = "Add &upper limit"
        Pesgo1.PeUserInterface.Menu.CustomMenuText(13) = "Add &lower limit"
        Pesgo1.PeUserInterface.Menu.CustomMenuText(14) = "&Delete marker/limit"

    End Sub

    ''' <summary>
    ''' Loads every trace into the chart. Each trace is copied into _Trace and its Y values are
    ''' converted from raw units to display units with its offset applied. X values are spread
    ''' evenly from start to stop: distance for DTF, 0 to MeasDoub1 for time domain, frequency
    ''' otherwise. Example: start 100, stop 200 and Points 100 give a step of 1, so j = 50 lands at
    ''' 150. Points is zero-relative, so 101 values are written.
    ''' </summary>
    Private Sub PopulateGraph(ByVal L_Traces() As SingleTrace)

        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim Span As Double = 0
        Dim Start As Double = 0
        Dim PointFreq As Double
        Dim Conv_Y(GlobalConst.MostPoints) As Double
        Dim PointOffset As Double = 0

        'Define Number of Subsets (channels or traces) and number of points
        'The number of subsets/points is always one higher than the total number. If you have Z subsets, the numbering would be [0] to [Z].

        Me.Text = IO.Path.GetFileName(G_Options.FileName)
        ' Subsets and Points are counts, while NumTraces and GraphPoints hold the highest
        ' zero-based index, hence the + 1.
        Pesgo1.PeData.Subsets = G_Options.NumTraces + 1
        Pesgo1.PeData.Points = G_Options.GraphPoints + 1

        ' ReDim allocates a fresh array. When CreateGraph is handed _Trace itself, L_Traces still
        ' refers to the old array, so the copies below read intact data.
        ReDim _Trace(G_Options.NumTraces)
        ' Offsets start equal to the traces' own, so the first UserSettings finds no pending
        ' offset change.
        ReDim NewOffsets(G_Options.NumTraces)

        For i = 0 To G_Options.NumTraces
            'Make copy of raw trace into glob trace
            G_Traces(i) = New SingleTrace
            CopyClass(G_Traces(i), L_Traces(i))
            NewOffsets(i) = G_Traces(i).Offset

            If G_Options.MeasClass = GlobalConst.ID_ClassVNA Then 'VNA
                ' For VNA traces the buffer is sized to this trace's last index; Conv_Y is then
                ' replaced by the converter's return value below.
                ReDim Conv_Y(L_Traces(i).Points)
            End If

            Select Case G_Options.MeasID
                Case GlobalConst.ID_FieldStr 'field strength
                    PointOffset = L_Traces(i).StartFreq
                    Span = L_Traces(i).StopFreq - L_Traces(i).StartFreq
                    ' Field strength passes the point count, the sweep's start and stop frequency
                    ' and MeasDoub3, which the sweep table labels antenna gain, to its own
                    ' converter.
                    Conv_Y = Convert.FieldStrength_BatchConvert(L_Traces(i).Yvalue, L_Traces(i).Points, G_Options.RawDataUnits, G_Options.Units, 0, L_Traces(i).Offset, L_Traces(i).StartFreq, L_Traces(i).StopFreq, L_Traces(i).MeasDoub3)
                Case GlobalConst.ID_TimeDom 'time
                    PointOffset = 0
                    Span = L_Traces(i).MeasDoub1
                    Conv_Y = Convert.BatchConvert(L_Traces(i).Yvalue, G_Options.RawDataUnits, G_Options.Units, 0, L_Traces(i).Offset)
                Case GlobalConst.ID_DTF 'DTF
                    PointOffset = L_Traces(i).StartDist
                    Span = L_Traces(i).StopDist - L_Traces(i).StartDist
                    Conv_Y = Convert.BatchConvert(L_Traces(i).Yvalue, G_Options.RawDataUnits, G_Options.Units, 0, L_Traces(i).Offset)
                Case Else
                    PointOffset = L_Traces(i).StartFreq
                    Span = L_Traces(i).StopFreq - L_Traces(i).StartFreq
                    Conv_Y = Convert.BatchConvert(L_Traces(i).Yvalue, G_Options.RawDataUnits, G_Options.Units, 0, L_Traces(i).Offset)
            End Select

            For j = 0 To L_Traces(i).Points
                ' Each X is computed from the start value rather than by adding steps, so rounding
                ' error does not build up along the sweep; RoundFloat then trims the result.
                PointFreq = PointOffset + ((Span / L_Traces(i).Points) * j)
                PointFreq = Convert.RoundFloat(PointFreq)

                'Dump data into working arrays for graph
                Pesgo1.PeData.Xii(i, j) = PointFreq
                Pesgo1.PeData.Yii(i, j) = Conv_Y(j)
            Next

            'Extend traces to full number of points, set to nulls
            For j = L_Traces(i).Points + 1 To G_Options.GraphPoints
                Pesgo1.PeData.Xii(i, j) = GlobalConst.ProENull
                Pesgo1.PeData.Yii(i, j) = GlobalConst.ProENull
            Next
        Next

        'Yaxis min and max values
        If G_Options.Ymin < -998 Then MsgBox("Error 2020. Unit conversion error!")
        Pesgo1.PeGrid.Configure.ManualMinY = G_Options.Ymin
        If G_Options.Ymax < -998 Then MsgBox("Error 2030. Unit conversion error!")
        Pesgo1.PeGrid.Configure.ManualMaxY = G_Options.Ymax

        'Y scale label
        Pesgo1.PeString.YAxisLabel = Convert.PrefixToText(G_Options.MeasClass, G_Options.MeasID, G_Options.Units, Pesgo1.PeData.ScaleForYData)

    End Sub

    ''' <summary>
    ''' Overwrites the first trace's Y values, MeasString1 and MeasDoub1 to MeasDoub3 (shown as
    ''' antenna name, range and gain for field strength) from FromTraces(0), then rebuilds the whole
    ''' graph. The source's point count drives the copy, so the target trace must have at least as
    ''' many Y slots.
    ''' </summary>
    Public Function CopyFSTrace(ByVal FromTraces() As SingleTrace, ByVal FromOptions As GraphOptions) As Boolean

        Dim i As Integer
        For i = 0 To FromTraces(0).Points
            G_Traces(0).Yvalue(i) = FromTraces(0).Yvalue(i)
        Next
        G_Traces(0).MeasString1 = FromTraces(0).MeasString1
        G_Traces(0).MeasDoub1 = FromTraces(0).MeasDoub1
        G_Traces(0).MeasDoub2 = FromTraces(0).MeasDoub2
        G_Traces(0).MeasDoub3 = FromTraces(0).MeasDoub3
        ' UserSettings(G_Options) replots only on a change of units or offset, so the graph is rebuilt.
        Redraw()
    End Function

    ''' <summary>
    ''' Creates the four annotation tables. Table.Working is switched before each group of settings,
    ''' and every later Table call writes into whichever table was last made working, so callers
    ''' always set Working first. The marker table is 3 rows by 2 columns and holds six markers, the
    ''' limit table has one row per limit, and the pass/fail banner is a single cell. Only the sweep
    ''' table starts visible; SetMarkers and SetLimits show the others.
    ''' </summary>
    Private Sub DataTables()
        'Initialize tables
        Pesgo1.PeAnnotation.Table.Working = GlobalConst.Marker_Table
        Pesgo1.PeAnnotation.Table.Rows = 3
        Pesgo1.PeAnnotation.Table.Columns = 2
        Pesgo1.PeAnnotation.Table.ColumnWidth(0) = 32
        Pesgo1.PeAnnotation.Table.Location = SGraphTALocation.TopRight
        Pesgo1.PeAnnotation.Table.Border = TABorder.Single
        Pesgo1.PeAnnotation.Table.Show = False

        Pesgo1.PeAnnotation.Table.Working = GlobalConst.LimitDef_Table
        Pesgo1.PeAnnotation.Table.Rows = 2
        Pesgo1.PeAnnotation.Table.Columns = 1
        Pesgo1.PeAnnotation.Table.ColumnWidth(0) = 55
        Pesgo1.PeAnnotation.Table.Location = SGraphTALocation.TopRight
        Pesgo1.PeAnnotation.Table.Border = TABorder.Single
        Pesgo1.PeAnnotation.Table.Show = False

        Pesgo1.PeAnnotation.Table.Working = GlobalConst.Sweep_Table
        Pesgo1.PeAnnotation.Table.HeaderRows = 1
        Pesgo1.PeAnnotation.Table.HeaderOrientation = TAHeaderOrientation.Column
        Pesgo1.PeAnnotation.Table.Rows = 3
        Pesgo1.PeAnnotation.Table.Columns = 3
        Pesgo1.PeAnnotation.Table.ColumnWidth(0) = 20
        Pesgo1.PeAnnotation.Table.ColumnWidth(1) = 25
        Pesgo1.PeAnnotation.Table.ColumnWidth(2) = 15
        Pesgo1.PeAnnotation.Table.Location = SGraphTALocation.TopRight
        Pesgo1.PeAnnotation.Table.Border = TABorder.Single
        ' Filled before Show because the fill routines may still add rows.
        SweepDataTable(G_Options.ActiveTraceNum)
        Pesgo1.PeAnnotation.Table.Show = True

        Pesgo1.PeAnnotation.Table.Working = GlobalConst.PassFail_Table
        Pesgo1.PeAnnotation.Table.Rows = 1
        Pesgo1.PeAnnotation.Table.Columns = 1
        Pesgo1.PeAnnotation.Table.Location = SGraphTALocation.UpperMiddle
        Pesgo1.PeAnnotation.Table.Border = TABorder.Double
        Pesgo1.PeAnnotation.Table.TextSize = 120
        Pesgo1.PeAnnotation.Table.Show = False
    End Sub

    ''' <summary>
    ''' Fills the sweep table for the given trace: the spectrum-analyser layout for that class, the
    ''' VNA layout otherwise, then two extra GPS rows when the trace has valid GPS data. It is
    ''' called again whenever the active trace or its offset changes.
    ''' </summary>
    Private Sub SweepDataTable(ByVal Active As Integer)

        If G_Options.MeasClass = GlobalConst.ID_ClassSpecAn Then
            SweepDataTable_SpecAn(Active)
        Else
            SweepDataTable_VNA(Active)
        End If

        If G_Traces(Active).GPS.IsValid Then
            SweepDataTable_GPS(Active)
        End If
    End Sub

    ''' <summary>
    ''' Writes three fixed rows (name and location; RBW, offset and attenuation; VBW, detection and
    ''' preamp), then grows Row for optional lines. Rows is set to Row + 1 just before each new row
    ''' is written. Example: a trace with a band name and a channel power measurement ends with Row
    ''' 4 and five rows.
    ''' </summary>
    Private Sub SweepDataTable_SpecAn(ByVal Active As Integer)

        Pesgo1.PeAnnotation.Table.Working = GlobalConst.Sweep_Table
        Pesgo1.PeAnnotation.Table.Text(0, 0) = "Settings for: " & G_Traces(Active).TraceName
        Pesgo1.PeAnnotation.Table.Text(0, 2) = "Gps Location: " & G_Traces(Active).GPSLocation

        Dim BandString As String
        ' Unknown codes fall back to a bare "Hz" label. The trailing spaces pad every entry to
        ' twelve characters so the cells line up in the fixed font.
        Select Case G_Traces(Active).RBW
            Case GlobalConst.RBW100Hz
                BandString = "RBW: 100 Hz "
            Case GlobalConst.RBW300Hz
                BandString = "RBW: 300 Hz "
            Case GlobalConst.RBW1kHz
                BandString = "RBW: 1 kHz  "
            Case GlobalConst.RBW3kHz
                BandString = "RBW: 3 kHz  "
            Case GlobalConst.RBW10kHz
                BandString = "RBW: 10 kHz "
            Case GlobalConst.RBW30kHz
                BandString = "RBW: 30 kHz "
            Case GlobalConst.RBW100kHz
                BandString = "RBW: 100 kHz"
            Case GlobalConst.RBW300kHz
                BandString = "RBW: 300 kHz"
            Case GlobalConst.RBW1MHz
                BandString = "RBW: 1 MHz  "
            Case Else
                BandString = "RBW: Hz     "
        End Select
        Pesgo1.PeAnnotation.Table.Text(1, 0) = BandString
        ' The offset shown is the pending NewOffsets value, so a change made in the dialog appears
        ' here before UserSettings applies it to the data.
        Pesgo1.PeAnnotation.Table.Text(1, 1) = "Offset " & Format(NewOffsets(Active), "0.00") & " dB"
        Pesgo1.PeAnnotation.Table.Text(1, 2) = "Atten " & G_Traces(Active).Atten & " dB"

        Select Case G_Traces(Active).VBW
            Case GlobalConst.VBW10Hz
                BandString = "VBW: 10 Hz  "
            Case GlobalConst.VBW30Hz
                BandString = "VBW: 30 Hz  "
            Case GlobalConst.VBW100Hz
                BandString = "VBW: 100 Hz "
            Case GlobalConst.VBW300Hz
                BandString = "VBW: 300 Hz "
            Case GlobalConst.VBW1kHz
                BandString = "VBW: 1 kHz  "
            Case GlobalConst.VBW3kHz
                BandString = "VBW: 3 kHz  "
            Case GlobalConst.VBW10kHz
                BandString = "VBW: 10 kHz "
            Case GlobalConst.VBW30kHz
                BandString = "VBW: 30 kHz "
            Case GlobalConst.VBW100kHz
                BandString = "VBW: 100 kHz"
            Case GlobalConst.VBW300kHz
                BandString = "VBW: 300 kHz"
            Case Else
                BandString = "VBW: Hz     "
        End Select
        Pesgo1.PeAnnotation.Table.Text(2, 0) = BandString

        Select Case G_Traces(Active).Detection
            Case GlobalConst.ID_AvgPower
                BandString = "Detection: Average Power"
            Case GlobalConst.ID_Sample
                BandString = "Detection: Sample"
            Case GlobalConst.ID_NegPeak
                BandString = "Detection: Negative Peak"
            Case GlobalConst.ID_PosPeak
                BandString = "Detection: Positive Peak"
            Case Else
                BandString = "Detection: Undefined"
        End Select
        Pesgo1.PeAnnotation.Table.Text(2, 1) = BandString

        If G_Traces(Active).Preamp = 0 Then
            Pesgo1.PeAnnotation.Table.Text(2, 2) = "Preamp Off"
        Else
            Pesgo1.PeAnnotation.Table.Text(2, 2) = "Preamp On"
        End If


        Dim Row As Integer = 2
        Pesgo1.PeAnnotation.Table.Rows = Row + 1
        ' An extra row is added only for a band name or an average mode other than clear-write.
        ' The band and channel share its first two cells, and the hold or averaging text goes in
        ' the third.
        If G_Traces(Active).FreqBand <> "" OrElse G_Traces(Active).AverageMode <> GlobalConst.ID_ClearWrite Then
            Row += 1
            Pesgo1.PeAnnotation.Table.Rows = Row + 1
            If G_Traces(Active).FreqBand <> "" Then
                BandString = "Band: " & G_Traces(Active).FreqBand
                Pesgo1.PeAnnotation.Table.Text(Row, 0) = BandString
                ' -1 means no channel number, so that cell stays empty.
                If G_Traces(Active).ChannelNum <> -1 Then
                    BandString = "Channel #: " & G_Traces(Active).ChannelNum
                    Pesgo1.PeAnnotation.Table.Text(Row, 1) = BandString
                End If
            End If
            If G_Traces(Active).AverageMode = GlobalConst.ID_PeakMaxHold Then
                BandString = "Peak max hold on"
                Pesgo1.PeAnnotation.Table.Text(Row, 2) = BandString
            ElseIf G_Traces(Active).AverageMode = GlobalConst.ID_PeakMinHold Then
                BandString = "Peak min hold on"
                Pesgo1.PeAnnotation.Table.Text(Row, 2) = BandString
            ElseIf G_Traces(Active).AverageMode = GlobalConst.ID_AvgOn Then
                ' Singular and plural differ only in the final s: a count of 1 reads "Averaged 1
                ' Sweep".
                If G_Traces(Active).AverageCount = 1 Then
                    BandString = "Averaged " & G_Traces(Active).AverageCount & " Sweep"
                Else
                    BandString = "Averaged " & G_Traces(Active).AverageCount & " Sweeps"
                End If
                Pesgo1.PeAnnotation.Table.Text(Row, 2) = BandString
            End If
        End If

        ' Measurement results go on rows after the settings rows. Adjacent channel power needs two
        ' rows, so Row jumps by 2: the three widths go on Row - 1, and the power and the two
        ' ratios go on Row.
        Select Case G_Options.MeasID
            Case GlobalConst.ID_OccBW 'occupied
                Row += 1
                Pesgo1.PeAnnotation.Table.Rows = Row + 1

                If G_Traces(Active).MeasInt1 = GlobalConst.ID_dBc Then
                    BandString = "Threshold: " & G_Traces(Active).MeasDoub1.ToString("0.###") & " dBc "
                Else
                    BandString = "Threshold: " & G_Traces(Active).MeasDoub1.ToString("0.###") & "% "
                End If
                Pesgo1.PeAnnotation.Table.Text(Row, 0) = BandString

                BandString = "Occupied BW: " & G_Traces(Active).MeasDoub2.ToString("0.###") & " MHz "
                Pesgo1.PeAnnotation.Table.Text(Row, 2) = BandString

            Case GlobalConst.ID_ChanPow 'chanpwr
                Row += 1
                Pesgo1.PeAnnotation.Table.Rows = Row + 1

                BandString = "Channel Width: " & G_Traces(Active).MeasDoub1.ToString("0.###") & " MHz "
                Pesgo1.PeAnnotation.Table.Text(Row, 0) = BandString

                BandString = "Channel Power: " & G_Traces(Active).MeasDoub2.ToString("0.###") & " dBm "
                Pesgo1.PeAnnotation.Table.Text(Row, 2) = BandString

            Case GlobalConst.ID_AdjChanPow 'adjchanpwr
                Row += 2
                Pesgo1.PeAnnotation.Table.Rows = Row + 1

                BandString = "Channel Width: " & G_Traces(Active).MeasDoub1.ToString("0.###") & " MHz "
                Pesgo1.PeAnnotation.Table.Text(Row - 1, 0) = BandString

                BandString = "Adjacent Width: " & G_Traces(Active).MeasDoub2.ToString("0.###") & " MHz "
                Pesgo1.PeAnnotation.Table.Text(Row - 1, 1) = BandString

                BandString = "Channel Spacing: " & G_Traces(Active).MeasDoub3.ToString("0.###") & " MHz "
                Pesgo1.PeAnnotation.Table.Text(Row - 1, 2) = BandString


                BandString = "Chan Power: " & G_Traces(Active).MeasDoub4.ToString("0.###") & " dBm "
                Pesgo1.PeAnnotation.Table.Text(Row, 0) = BandString

                BandString = "Ratio, Upper to Center: " & G_Traces(Active).MeasDoub5.ToString("0.###") & " dB "
                Pesgo1.PeAnnotation.Table.Text(Row, 1) = BandString

                BandString = "Ratio, Lower to Center: " & G_Traces(Active).MeasDoub6.ToString("0.###") & " dB "
                Pesgo1.PeAnnotation.Table.Text(Row, 2) = BandString

            Case GlobalConst.ID_CarToInt 'ctoi
                Row += 1
                Pesgo1.PeAnnotation.Table.Rows = Row + 1

                BandString = "Carrier Power: " & G_Traces(Active).MeasDoub1.ToString("0.###") & " dBm "
                Pesgo1.PeAnnotation.Table.Text(Row, 0) = BandString

                BandString = "Interferer Power: " & G_Traces(Active).MeasDoub2.ToString("0.###") & " dBm "
                Pesgo1.PeAnnotation.Table.Text(Row, 1) = BandString

                BandString = "CtoI Ratio: " & G_Traces(Active).MeasDoub3.ToString("0.###") & " dB "
                Pesgo1.PeAnnotation.Table.Text(Row, 2) = BandString

            Case GlobalConst.ID_Demod 'demod
                Row += 1
                Pesgo1.PeAnnotation.Table.Rows = Row + 1

                Select Case G_Traces(Active).MeasInt1
                    Case GlobalConst.ID_DemodAM
                        BandString = "AM Modulation "
                    Case GlobalConst.ID_DemodWideFM
                        BandString = "Wideband FM Modulation "
                    Case GlobalConst.ID_DemodNarrowFM
                        BandString = "Narrowband FM Modulation "
                    Case Else
                        BandString = "Unknown Modulation! "
                End Select
                Pesgo1.PeAnnotation.Table.Text(Row, 0) = BandString

                BandString = "Demod Freq: " & G_Traces(Active).MeasDoub1.ToString("0.###") & " MHz "
                Pesgo1.PeAnnotation.Table.Text(Row, 2) = BandString

            Case GlobalConst.ID_TimeDom 'ampident
                Row += 1
                Pesgo1.PeAnnotation.Table.Rows = Row + 1

                ' Time domain shows the sweep centre: start 100 and stop 200 display 150 after
                ' FreqRound.
                BandString = "Center Freq: " & Convert.FreqRound(((G_Traces(Active).StartFreq) + (G_Traces(Active).StopFreq)) / 2) & " MHz "
                Pesgo1.PeAnnotation.Table.Text(Row, 0) = BandString

            Case GlobalConst.ID_FieldStr 'fieldmeas
                Row += 1
                Pesgo1.PeAnnotation.Table.Rows = Row + 1

                BandString = "Antenna: " & G_Traces(Active).MeasString1 & " "
                Pesgo1.PeAnnotation.Table.Text(Row, 0) = BandString

                BandString = "Ant Range: " & G_Traces(Active).MeasDoub1.ToString("0.###") & " - " & G_Traces(Active).MeasDoub2.ToString("0.###") & " MHz "
                Pesgo1.PeAnnotation.Table.Text(Row, 1) = BandString

                BandString = "Antenna Gain: " & G_Traces(Active).MeasDoub3.ToString("0.###") & " dB "
                Pesgo1.PeAnnotation.Table.Text(Row, 2) = BandString

        End Select

    End Sub

    ''' <summary>
    ''' Writes three rows: name; measurement kind, calibration or overload, offset; point count,
    ''' output power, hold or averaging. DTF adds two rows (cable, velocity and loss, smoothing,
    ''' maximum distance, resolution), and cable loss and gain each add one. Rows is reset to 3
    ''' first, so a refill does not keep rows from an earlier, longer layout.
    ''' </summary>
    Private Sub SweepDataTable_VNA(ByVal Active As Integer)
        'Define indexes
        Dim i As Integer
        Dim BandDoub As Double
        Dim BandString As String = ""

        'Make graph name visible
        Pesgo1.PeAnnotation.Table.Working = GlobalConst.Sweep_Table
        Pesgo1.PeAnnotation.Table.Rows = 3
        Pesgo1.PeAnnotation.Table.Text(0, 0) = "Settings for: " & G_Traces(Active).TraceName

        'Frequency range
        Select Case G_Options.MeasID
            Case GlobalConst.ID_Match 'match
                Pesgo1.PeAnnotation.Table.Text(1, 0) = "Match Msrmt"
            Case GlobalConst.ID_DTF 'dtf
                Pesgo1.PeAnnotation.Table.Text(1, 0) = "DTF Msrmt"
            Case GlobalConst.ID_Cable 'cableloss
                Pesgo1.PeAnnotation.Table.Text(1, 0) = "Cable Loss Msrmt"
            Case GlobalConst.ID_Gain 'gainloss
                Pesgo1.PeAnnotation.Table.Text(1, 0) = "Gain & Loss Msrmt"
        End Select

        ' An ADC saturation flag replaces the calibration text with a red Overload. Both branches
        ' set the cell colour, so the result does not depend on an earlier fill.
        If Not G_Traces(Active).ADCSaturated Then
            If G_Traces(Active).CalState = 1 Then
                Pesgo1.PeAnnotation.Table.Text(1, 1) = "Cal: On"
            Else
                Pesgo1.PeAnnotation.Table.Text(1, 1) = "Cal: Off"
            End If
            Pesgo1.PeAnnotation.Table.Color(1, 1) = Color.Black
        Else
            Pesgo1.PeAnnotation.Table.Text(1, 1) = "Overload"
            Pesgo1.PeAnnotation.Table.Color(1, 1) = Color.Red
        End If
        Pesgo1.PeAnnotation.Table.Text(1, 2) = "Offset " & Format(NewOffsets(Active), "0.00") & " dB"

        ' Points is the last index, so the count shown is one more: Points 100 reads "101 points".
        Pesgo1.PeAnnotation.Table.Text(2, 0) = CStr(G_Traces(Active).Points + 1) & " points"
        Pesgo1.PeAnnotation.Table.Text(2, 1) = "Output power: " & Format(G_Traces(Active).PowerOut, "0.0") & " dBm"

        If G_Traces(Active).AverageMode = GlobalConst.ID_PeakMaxHold Then
            Pesgo1.PeAnnotation.Table.Text(2, 2) = "Max Hold"
        ElseIf G_Traces(Active).AverageMode = GlobalConst.ID_PeakMinHold Then
            Pesgo1.PeAnnotation.Table.Text(2, 2) = "Min Hold"
        ElseIf G_Traces(Active).AverageMode = GlobalConst.ID_AvgOn AndAlso G_Traces(Active).AverageCount > 1 Then
            Pesgo1.PeAnnotation.Table.Text(2, 2) = "Averaging " & G_Traces(Active).AverageCount
        End If

        Select Case G_Options.MeasID
            Case GlobalConst.ID_Match 'match
            Case GlobalConst.ID_DTF 'dtf
                Pesgo1.PeAnnotation.Table.Rows += 2
                Pesgo1.PeAnnotation.Table.Text(3, 0) = "Cable: " & G_Traces(Active).Cable
                Pesgo1.PeAnnotation.Table.Text(3, 1) = "Vp, Loss: " & Format(G_Traces(Active).Vp, "0.00") & ", " & Format(G_Traces(Active).Loss, "0.00") & " dB"
                Select Case G_Traces(Active).Smoothing
                    Case GlobalConst.SmoothNone
                        BandString = "Smoothing: None"
                    Case GlobalConst.SmoothLow
                        BandString = "Smoothing: Low"
                    Case GlobalConst.SmoothMed
                        BandString = "Smoothing: Med"
                    Case GlobalConst.SmoothHigh
                        BandString = "Smoothing: High"
                End Select
                Pesgo1.PeAnnotation.Table.Text(3, 2) = BandString

                ' The distance suffix follows the window's distance units and is used by both the
                ' maximum distance cell and the resolution cell.
                If G_Options.DistanceUnits = GlobalConst.ID_Meters Then
                    BandString = " m"
                Else
                    BandString = " ft"
                End If
                Pesgo1.PeAnnotation.Table.Text(4, 0) = "Max Dist: " & Format(G_Traces(Active).MaxDist, "0.00") & BandString
                Pesgo1.PeAnnotation.Table.Text(4, 1) = "Resolution: " & Format(G_Traces(Active).Resolution, "0.000") & BandString

            Case GlobalConst.ID_Cable 'cable loss
                Pesgo1.PeAnnotation.Table.Rows += 1
                Pesgo1.PeAnnotation.Table.Text(3, 0) = "Average Loss: " & Format(G_Traces(Active).AvgCableLoss, "0.00") & " dB"

            Case GlobalConst.ID_Gain 'gain/loss
                Pesgo1.PeAnnotation.Table.Rows += 1
                ' A positive average is labelled gain and zero or negative is labelled loss; the
                ' value is shown unchanged, sign included.
                If G_Traces(Active).AvgGain > 0 Then
                    Pesgo1.PeAnnotation.Table.Text(3, 0) = "Average Gain: " & Format(G_Traces(Active).AvgGain, "0.00") & " dB"
                Else
                    Pesgo1.PeAnnotation.Table.Text(3, 0) = "Average Loss: " & Format(G_Traces(Active).AvgGain, "0.00") & " dB"
                End If

                If G_Traces(Active).BiasState Then 'chg Bias
                    If G_Traces(Active).BiasV = GlobalConst.ID_12V Then
                        Pesgo1.PeAnnotation.Table.Text(3, 2) = "Bias Tee: +12V, " & Format(G_Traces(Active).BiasDraw, "0.00") & " A"
                    Else
                        Pesgo1.PeAnnotation.Table.Text(3, 2) = "Bias Tee: +24V, " & Format(G_Traces(Active).BiasDraw, "0.00") & " A"
                    End If
                Else
                    Pesgo1.PeAnnotation.Table.Text(3, 2) = "Bias Tee: Off"
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Appends two rows after whatever the class layout produced: latitude, longitude and altitude
    ''' across the first row, and time in the middle cell of the second. Row is read from Rows
    ''' before Working is set, so it relies on the sweep table already being the working table,
    ''' which the fill routines leave it as.
    ''' </summary>
    Private Sub SweepDataTable_GPS(ByVal Active As Integer)

        Dim Row As Integer = Pesgo1.PeAnnotation.Table.Rows + 2

        Pesgo1.PeAnnotation.Table.Working = GlobalConst.Sweep_Table
        Pesgo1.PeAnnotation.Table.Rows = Row

        Pesgo1.PeAnnotation.Table.Text(Row - 2, 0) = G_Traces(Active).GPS.LatField
        Pesgo1.PeAnnotation.Table.Text(Row - 2, 1) = G_Traces(Active).GPS.LongField
        Pesgo1.PeAnnotation.Table.Text(Row - 2, 2) = G_Traces(Active).GPS.AltField
        Pesgo1.PeAnnotation.Table.Text(Row - 1, 1) = G_Traces(Active).GPS.TimeField

    End Sub

#End Region

#Region " User defined settings "

    ''' <summary>
    ''' Applies a set of options to the graph; every interactive edit ends here. SetUnitsAndScale
    ''' compares the current G_Options with L_Options before CopyClass overwrites them, and it may
    ''' change L_Options (units, axis limits), so the copy picks those changes up. SetMarkers and
    ''' SetLimits then read the new options and the rescaled data. PlotsAndLabels sets the text that
    ''' PlotsAndLabels_Smith copies, so DoSmith comes last.
    ''' </summary>
    Friend Sub UserSettings(ByVal L_Options As GraphOptions)
        'The following subs should be called in the following order
        'SetUnitsAndScale
        SetUnitsAndScale(L_Options)

        CopyClass(G_Options, L_Options)

        'SetMarkers
        SetMarkers()

        'SetLimits
        SetLimits()

        'PlotsAndLabels
        PlotsAndLabels()
        ' The chart image is rebuilt once, after all data and annotation edits, so they appear
        ' together.
        Pesgo1.PeFunction.ReinitializeResetImage()
        Me.Refresh()

        If G_Options.SmithMode Then
            DoSmith()
        End If
    End Sub

    ''' <summary>
    ''' Converts the plotted Y data when the measurement, units or offsets change, then sets both
    ''' axes. A change of measurement first rebuilds each trace's Yvalue from its stored magnitude
    ''' (match, cable) or from a DTF transform. It also adjusts the units so that the unit
    ''' comparison below always differs for these three. Yii is always rebuilt from the raw Yvalue,
    ''' never from already plotted values, so conversions do not compound. L_Options is ByRef and
    ''' receives the computed axis limits and adjusted units.
    ''' </summary>
    Private Sub SetUnitsAndScale(ByRef L_Options As GraphOptions)
        Dim Conv_Y(GlobalConst.MostPoints) As Double
        Dim i As Integer = 0
        Dim j As Integer = 0

        If G_Options.MeasID <> L_Options.MeasID Then
            Select Case L_Options.MeasID
                Case GlobalConst.ID_Match 'match
                    For i = 0 To L_Options.NumTraces
                        For j = 0 To G_Traces(i).Points
                            G_Traces(i).Yvalue(j) = G_Traces(i).Mag(j)
                        Next
                    Next
                    G_Options.Units = GlobalConst.ID_CableLossdB
                    ' Match and DTF swap cable-loss or generic dB for return-loss dB, while the
                    ' cable case below forces cable-loss dB.
                    If L_Options.Units = GlobalConst.ID_CableLossdB OrElse L_Options.Units = GlobalConst.ID_GenericdB Then L_Options.Units = GlobalConst.ID_RLdB
                Case GlobalConst.ID_DTF 'dtf
                    Dim Transformer As New DTF_Transform
                    Dim Local_DTF As New DTFStruct

                    ' Each trace's DTF settings are validated and the corrected values written
                    ' back to the trace, so the transform and the sweep table use the same
                    ' numbers.
                    For i = 0 To L_Options.NumTraces
                        Local_DTF.CableLoss = G_Traces(i).Loss
                        Local_DTF.NumPts_0Rel = G_Traces(i).Points
                        Local_DTF.Span = G_Traces(i).StopFreq - G_Traces(i).StartFreq
                        Local_DTF.StartDist = G_Traces(i).StartDist
                        Local_DTF.StopDist = G_Traces(i).StopDist
                        Local_DTF.Vp = G_Traces(i).Vp
                        Local_DTF.WindowType = G_Traces(i).Smoothing
                        Local_DTF.YUnits = L_Options.RawDataUnits
                        Local_DTF.DistanceUnits = L_Options.DistanceUnits

                        Local_DTF.ValidateDist()
                        Local_DTF.ValidateOther()

                        G_Traces(i).Loss = Local_DTF.CableLoss
                        G_Traces(i).StartDist = Local_DTF.StartDist
                        G_Traces(i).StopDist = Local_DTF.StopDist
                        G_Traces(i).Vp = Local_DTF.Vp
                        G_Traces(i).Smoothing = Local_DTF.WindowType

                        Transformer.ConvertToDTF(G_Traces(i).Mag, G_Traces(i).Phase, G_Traces(i).Yvalue, Local_DTF)
                    Next

                    G_Options.Units = GlobalConst.ID_CableLossdB
                    If L_Options.Units = GlobalConst.ID_CableLossdB OrElse L_Options.Units = GlobalConst.ID_GenericdB Then L_Options.Units = GlobalConst.ID_RLdB
                Case GlobalConst.ID_Cable 'cableloss
                    For i = 0 To L_Options.NumTraces
                        For j = 0 To G_Traces(i).Points
                            G_Traces(i).Yvalue(j) = G_Traces(i).Mag(j)
                        Next
                    Next

                    If G_Options.Units = GlobalConst.ID_CableLossdB OrElse G_Options.Units = GlobalConst.ID_GenericdB Then
                        G_Options.Units = GlobalConst.ID_RLdB
                    End If

                    L_Options.Units = GlobalConst.ID_CableLossdB
                Case Else

            End Select
        End If

        ' Units changed: every trace is reconverted from raw units with its pending offset. Only
        ' indices 0 to Points are written, so the ProENull padding stays in place.
        If G_Options.Units <> L_Options.Units Then
            'Do scale conversion
            For i = 0 To L_Options.NumTraces

                ' Conv_Y is sized to this trace whenever it is not at the largest point count.
                If G_Traces(i).Points <> GlobalConst.MostPoints Then ReDim Conv_Y(G_Traces(i).Points)

                Select Case G_Options.MeasID
                    Case GlobalConst.ID_FieldStr 'field strength
                        Conv_Y = Convert.FieldStrength_BatchConvert(G_Traces(i).Yvalue, G_Traces(i).Points, G_Options.RawDataUnits, L_Options.Units, 0, NewOffsets(i), G_Traces(i).StartFreq, G_Traces(i).StopFreq, G_Traces(i).MeasDoub3)
                    Case Else
                        Conv_Y = Convert.BatchConvert(G_Traces(i).Yvalue, G_Options.RawDataUnits, L_Options.Units, 0, NewOffsets(i))
                End Select
                For j = 0 To G_Traces(i).Points
                    Pesgo1.PeData.Yii(i, j) = Conv_Y(j)
                Next
            Next

        Else
            'Check for offset change, Do offset conversion
            For i = 0 To L_Options.NumTraces
                ' Units unchanged: only traces with a pending offset are reconverted. This is why
                ' the offsets are committed to the traces only after both branches.
                If G_Traces(i).Offset <> NewOffsets(i) Then
                    Select Case G_Options.MeasID
                        Case GlobalConst.ID_FieldStr 'field strength
                            Conv_Y = Convert.FieldStrength_BatchConvert(G_Traces(i).Yvalue, G_Traces(i).Points, 0, G_Options.Units, 0, NewOffsets(i), G_Traces(i).StartFreq, G_Traces(i).StopFreq, G_Traces(i).MeasDoub3)
                        Case Else
                            Conv_Y = Convert.BatchConvert(G_Traces(i).Yvalue, G_Options.RawDataUnits, L_Options.Units, 0, NewOffsets(i))
                    End Select

                    For j = 0 To G_Traces(i).Points
                        Pesgo1.PeData.Yii(i, j) = Conv_Y(j)
                    Next
                End If
            Next
        End If
        ' Commits the pending offsets; a repeat call with the same options then does no Y
        ' conversion.
        For i = 0 To L_Options.NumTraces
            G_Traces(i).Offset = NewOffsets(i)
        Next

        'X scale conversion
        If L_Options.Xauto Then
            'Do xauto, top, store manual min max
            Pesgo1.PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
            ' With manual X control off, Reinitialize lets the chart compute the range from the
            ' data, and the computed limits are read back into the options so a later switch to
            ' manual starts from them.
            Pesgo1.PeFunction.Reinitialize()
            L_Options.Xmin = Convert.FreqRound(Pesgo1.PeGrid.Configure.ManualMinX)
            L_Options.Xmax = Convert.FreqRound(Pesgo1.PeGrid.Configure.ManualMaxX)
        Else
            'Do xmin, xmax conversion
            Pesgo1.PeGrid.Configure.ManualScaleControlX = ManualScaleControl.MinMax
            ' Time and distance axes are rounded with RoundFloat, frequency axes with FreqRound.
            If G_Options.MeasID = GlobalConst.ID_TimeDom OrElse G_Options.MeasID = GlobalConst.ID_DTF Then
                'time or dtf
                L_Options.Xmin = Convert.RoundFloat(L_Options.Xmin)
                L_Options.Xmax = Convert.RoundFloat(L_Options.Xmax)
            Else
                'other
                L_Options.Xmin = Convert.FreqRound(L_Options.Xmin)
                L_Options.Xmax = Convert.FreqRound(L_Options.Xmax)
            End If
            Pesgo1.PeGrid.Configure.ManualMinX = L_Options.Xmin
            Pesgo1.PeGrid.Configure.ManualMaxX = L_Options.Xmax
        End If
        If G_Options.MeasID = GlobalConst.ID_TimeDom Then
            Pesgo1.PeString.XAxisLabel = "Time (s)"
        ElseIf G_Options.MeasID = GlobalConst.ID_DTF Then
            If G_Options.DistanceUnits = GlobalConst.ID_Meters Then
                Pesgo1.PeString.XAxisLabel = "Distance (m)"
            Else
                Pesgo1.PeString.XAxisLabel = "Distance (ft)"
            End If
        Else
            'others
            Pesgo1.PeString.XAxisLabel = "Frequency (MHz)"
        End If

        'Y scale conversion
        If L_Options.Yauto Then
            'Do yauto, store manual min max
            Pesgo1.PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
            Pesgo1.PeFunction.Reinitialize()
            L_Options.Ymin = Pesgo1.PeGrid.Configure.ManualMinY
            L_Options.Ymax = Pesgo1.PeGrid.Configure.ManualMaxY
        Else
            'Do ymin ymax conversion
            Pesgo1.PeGrid.Configure.ManualScaleControlY = ManualScaleControl.MinMax 'ManualMinMax
            Pesgo1.PeGrid.Configure.ManualMinY = L_Options.Ymin 'ManualMinY
            Pesgo1.PeGrid.Configure.ManualMaxY = L_Options.Ymax 'ManualMaxY
        End If
        ' Y scaling is cleared before Reinitialize so the chart chooses it again for the new
        ' range; the label below then uses that choice.
        Pesgo1.PeData.ScaleForYData = 0
        Pesgo1.PeFunction.Reinitialize()
        'Do y axis label
        Pesgo1.PeString.YAxisLabel = Convert.PrefixToText(L_Options.MeasClass, L_Options.MeasID, L_Options.Units, Pesgo1.PeData.ScaleForYData)
    End Sub

    ''' <summary>
    ''' Rebuilds all markers from G_Options for the active trace. Occupied bandwidth and channel
    ''' power pin markers 0 and 1 either side of the sweep centre, adjacent channel power pins
    ''' markers 0 to 5, and MarkNum keeps those slots out of the free-marker loop. Pinned markers
    ''' keep their computed X and only look up Y, while free markers snap to the nearest data point.
    ''' Delta text is written last, so it replaces the plain text of markers that have a reference.
    ''' </summary>
    Private Sub SetMarkers()
        'make msrmt markers nondeltable

        Dim ActualY(5), ActualX(5) As Double
        Dim Active As Integer
        Dim NeedsDisplay As Boolean = False
        Dim j As Integer = 0
        Dim MarkNum As Integer = 0
        Dim Center As Double = 0

        Active = G_Options.ActiveTraceNum

        ' Rebuild markers
        Select Case G_Options.MeasID


            ' Markers sit half the occupied bandwidth (MeasDoub2) either side of the centre: start
            ' 100, stop 200 and bandwidth 10 place them near 145 and 155.
            Case GlobalConst.ID_OccBW 'occupied
                Center = ((G_Traces(Active).StartFreq + G_Traces(Active).StopFreq) / 2) + 0.0000005
                'm1 = -fc - occbw/2
                G_Options.MFreq(0) = Center - G_Traces(Active).MeasDoub2 / 2
                ActualX(0) = G_Options.MFreq(0)
                'm2 = -fc + occbw/2
                G_Options.MFreq(1) = Center + G_Traces(Active).MeasDoub2 / 2
                ActualX(1) = G_Options.MFreq(1)
                G_Options.MState(0) = True
                G_Options.MState(1) = True
                Call FindLockedMarkerPoint(0, ActualY(0))
                DrawMarker(0, G_Options.MFreq(0), ActualY(0))
                Call FindLockedMarkerPoint(1, ActualY(1))
                DrawMarker(1, G_Options.MFreq(1), ActualY(1))
                NeedsDisplay = True
                MarkNum = 2
            ' Channel power uses the channel width in MeasDoub1: start 100, stop 200 and width 4
            ' place the markers at 148 and 152.
            Case GlobalConst.ID_ChanPow 'chanpwr
                Center = (G_Traces(Active).StartFreq + G_Traces(Active).StopFreq) / 2
                'm1 = -fc - chan bw/2
                G_Options.MFreq(0) = Center - G_Traces(Active).MeasDoub1 / 2
                ActualX(0) = G_Options.MFreq(0)
                'm2 = -fc + chan bw/2
                G_Options.MFreq(1) = Center + G_Traces(Active).MeasDoub1 / 2
                ActualX(1) = G_Options.MFreq(1)
                G_Options.MState(0) = True
                G_Options.MState(1) = True
                Call FindLockedMarkerPoint(0, ActualY(0))
                DrawMarker(0, G_Options.MFreq(0), ActualY(0))
                Call FindLockedMarkerPoint(1, ActualY(1))
                DrawMarker(1, G_Options.MFreq(1), ActualY(1))
                NeedsDisplay = True
                MarkNum = 2
            ' Example: centre 100, channel width 2, adjacent width 1 and spacing 5 give M1 99, M2
            ' 101, M3 94.5, M4 95.5, M5 104.5 and M6 105.5.
            Case GlobalConst.ID_AdjChanPow 'chanpwr ratio
                Center = (G_Traces(Active).StartFreq + G_Traces(Active).StopFreq) / 2
                'm1 = -fc - chan bw/2
                G_Options.MFreq(0) = Center - G_Traces(Active).MeasDoub1 / 2
                ActualX(0) = G_Options.MFreq(0)
                'm2 = -fc + chan bw/2
                G_Options.MFreq(1) = Center + G_Traces(Active).MeasDoub1 / 2
                ActualX(1) = G_Options.MFreq(1)
                G_Options.MState(0) = True
                G_Options.MState(1) = True
                'm3 = -fc - space - adjbw/2
                G_Options.MFreq(2) = Center - G_Traces(Active).MeasDoub3 - G_Traces(Active).MeasDoub2 / 2
                'm4 = -fc - space + adjbw/2
                G_Options.MFreq(3) = Center - G_Traces(Active).MeasDoub3 + G_Traces(Active).MeasDoub2 / 2
                ActualX(2) = G_Options.MFreq(2)
                ActualX(3) = G_Options.MFreq(3)
                G_Options.MState(2) = True
                G_Options.MState(3) = True
                'm5 = +fc + space - adjbw/2
                G_Options.MFreq(4) = Center + G_Traces(Active).MeasDoub3 - G_Traces(Active).MeasDoub2 / 2
                'm6 = +fc + space + adjbw/2
                G_Options.MFreq(5) = Center + G_Traces(Active).MeasDoub3 + G_Traces(Active).MeasDoub2 / 2
                ActualX(4) = G_Options.MFreq(4)
                ActualX(5) = G_Options.MFreq(5)
                G_Options.MState(4) = True
                G_Options.MState(5) = True

                Call FindLockedMarkerPoint(0, ActualY(0))
                DrawMarker(0, G_Options.MFreq(0), ActualY(0))
                Call FindLockedMarkerPoint(1, ActualY(1))
                DrawMarker(1, G_Options.MFreq(1), ActualY(1))
                Call FindLockedMarkerPoint(2, ActualY(2))
                DrawMarker(2, G_Options.MFreq(2), ActualY(2))
                Call FindLockedMarkerPoint(3, ActualY(3))
                DrawMarker(3, G_Options.MFreq(3), ActualY(3))
                Call FindLockedMarkerPoint(4, ActualY(4))
                DrawMarker(4, G_Options.MFreq(4), ActualY(4))
                Call FindLockedMarkerPoint(5, ActualY(5))
                DrawMarker(5, G_Options.MFreq(5), ActualY(5))
                NeedsDisplay = True
                MarkNum = 6
            ' These measurements pin no markers; MarkNum stays 0 and every marker goes through the
            ' free loop.
            Case 24 'fcntr
            Case 25 'xdb
            Case GlobalConst.ID_Demod 'demod
            Case GlobalConst.ID_CarToInt 'ctoi
        End Select

        ' Place markers not constrained
        For j = MarkNum To GlobalConst.EndMarker
            ' Markers that are off are erased from the chart and table on every rebuild, so
            ' turning one off needs no separate cleanup.
            If G_Options.MState(j) Then
                Call FindMarkerPoint(j, ActualX(j), ActualY(j))
                DrawMarker(j, ActualX(j), ActualY(j))
                NeedsDisplay = True
            Else
                DeleteMarker(j)
            End If
        Next

        ' Rebuild tally for delta markers
        For j = 0 To GlobalConst.EndMarker
            If G_Options.MState(j) Then
                Call DeltaMarker(j, NeedsDisplay, ActualX, ActualY)
            End If
        Next

        'Display marker info
        Pesgo1.PeAnnotation.Table.Working = GlobalConst.Marker_Table
        ' The marker table is shown only when at least one marker was drawn or given a delta line.
        Pesgo1.PeAnnotation.Table.Show = NeedsDisplay

    End Sub

    ''' <summary>
    ''' Gets the Y of the active trace's point nearest the marker without moving the marker. A
    ''' frequency at or before the first point takes point 0, one past the last point takes the last
    ''' Y, and otherwise the closer neighbour wins, with ties going to the higher point. Example:
    ''' points at 100 and 101 with the marker at 100.4 give LowDiff 0.4 and HighDiff 0.6, so the Y
    ''' at 100 is used. The scan assumes X rises along the trace.
    ''' </summary>
    Private Sub FindLockedMarkerPoint(ByVal Mnum As Integer, ByRef ActualY As Double)

        Dim Freq As Double = G_Options.MFreq(Mnum)
        Dim Active As Integer = G_Options.ActiveTraceNum
        Dim CalcPoints As Integer = G_Traces(Active).Points

        Dim TempFreq As Double = 0
        Dim LowFreq As Double = 0
        Dim LowDiff As Double = 0
        Dim HighDiff As Double = 0
        Dim GraphScan As Integer = 0

        If Pesgo1.PeData.Xii(Active, 0) >= Freq Then
            'Marker is at the very beginning
            ActualY = Pesgo1.PeData.Yii(Active, 0)
            Exit Sub
        End If

        For GraphScan = 1 To CalcPoints

            'Determine proximity to slopes
            TempFreq = Pesgo1.PeData.Xii(Active, GraphScan)
            LowFreq = Pesgo1.PeData.Xii(Active, GraphScan - 1)

            If TempFreq >= Freq Then
                LowDiff = Freq - LowFreq
                HighDiff = TempFreq - Freq
                If LowDiff < HighDiff Then
                    'Use point on low side of slope G_Options.MFreq
                    ActualY = Pesgo1.PeData.Yii(Active, GraphScan - 1)
                    Exit For
                Else
                    'Use point on high side of slope G_Options.MFreq
                    ActualY = Pesgo1.PeData.Yii(Active, GraphScan)
                    Exit For
                End If
            Else
                If GraphScan = CalcPoints Then
                    'Use last point on graph
                    ActualY = Pesgo1.PeData.Yii(Active, GraphScan)
                End If
            End If
        Next GraphScan

    End Sub

    ''' <summary>
    ''' Runs the same nearest-point search as FindLockedMarkerPoint, but also returns the point's X
    ''' and writes it back to MFreq, so free markers always snap onto a data point. A marker at
    ''' 100.5 between points at 100 and 101 has equal distances and snaps to 101.
    ''' </summary>
    Private Sub FindMarkerPoint(ByVal Mnum As Integer, ByRef ActualX As Double, ByRef ActualY As Double)

        Dim Freq As Double = G_Options.MFreq(Mnum)
        Dim Active As Integer = G_Options.ActiveTraceNum
        Dim CalcPoints As Integer = G_Traces(Active).Points

        Dim TempFreq As Double = 0
        Dim LowFreq As Double = 0
        Dim LowDiff As Double = 0
        Dim HighDiff As Double = 0
        Dim GraphScan As Integer = 0

        If Pesgo1.PeData.Xii(Active, 0) >= Freq Then
            'Marker is at the very beginning
            ActualX = Pesgo1.PeData.Xii(Active, 0)
            ActualY = Pesgo1.PeData.Yii(Active, 0)
        Else
            For GraphScan = 1 To CalcPoints

                'Determine proximity to slopes
                TempFreq = Pesgo1.PeData.Xii(Active, GraphScan)
                LowFreq = Pesgo1.PeData.Xii(Active, GraphScan - 1)

                If TempFreq >= Freq Then
                    LowDiff = Freq - LowFreq
                    HighDiff = TempFreq - Freq
                    If LowDiff < HighDiff Then
                        'Use point on low side of slope G_Options.MFreq
                        ActualX = LowFreq
                        ActualY = Pesgo1.PeData.Yii(Active, GraphScan - 1)
                        Exit For
                    Else
                        'Use point on high side of slope G_Options.MFreq
                        ActualX = TempFreq
                        ActualY = Pesgo1.PeData.Yii(Active, GraphScan)
                        Exit For
                    End If
                Else
                    If GraphScan = CalcPoints Then
                        'Use last point on graph
                        ActualX = TempFreq
                        ActualY = Pesgo1.PeData.Yii(Active, GraphScan)
                    End If
                End If
            Next GraphScan
        End If

        ' The snapped frequency is stored, so the marker settings and later delta sums use the
        ' on-point value.
        G_Options.MFreq(Mnum) = ActualX

    End Sub

    ''' <summary>
    ''' Draws one marker and writes its table text. MType 0 draws an arrow at the point and MType 1
    ''' draws a dashed vertical line at X. Each type clears the other type's annotation at the same
    ''' index, so switching type leaves no stale shape. In the table, markers 0 to 2 fill column 0
    ''' and markers 3 to 5 fill column 1, rows 0 to 2.
    ''' </summary>
    Private Sub DrawMarker(ByVal Mnum As Integer, ByVal ActualX As Double, ByVal ActualY As Double)

        'Define indexes
        Dim ToWrite, NumSpace As String

        ToWrite = ""

        NumSpace = ""

        Select Case G_Options.MType(Mnum)
            Case 0 'normal marker
                Pesgo1.PeAnnotation.Graph.X(Mnum) = ActualX
                Pesgo1.PeAnnotation.Graph.Y(Mnum) = ActualY
                Pesgo1.PeAnnotation.Graph.Type(Mnum) = PeGraphAnnotType.Arrow
                Pesgo1.PeAnnotation.Graph.Color(Mnum) = Color.Blue
                Pesgo1.PeAnnotation.Graph.Text(Mnum) = "M" & Mnum + 1

                Pesgo1.PeAnnotation.Line.XAxis(Mnum) = 0
                Pesgo1.PeAnnotation.Line.XAxisType(Mnum) = CType(-1, LineAnnotationType)
                Pesgo1.PeAnnotation.Line.XAxisColor(Mnum) = Color.Black
                Pesgo1.PeAnnotation.Line.XAxisText(Mnum) = ""


            Case 1 'reference line
                Pesgo1.PeAnnotation.Line.XAxis(Mnum) = ActualX
                Pesgo1.PeAnnotation.Line.XAxisType(Mnum) = LineAnnotationType.Dash
                Pesgo1.PeAnnotation.Line.XAxisColor(Mnum) = Color.Blue
                Pesgo1.PeAnnotation.Line.XAxisText(Mnum) = "M" & Mnum + 1

                Pesgo1.PeAnnotation.Graph.X(Mnum) = 0
                Pesgo1.PeAnnotation.Graph.Y(Mnum) = 0
                Pesgo1.PeAnnotation.Graph.Type(Mnum) = (PeGraphAnnotType.None)
                Pesgo1.PeAnnotation.Graph.Color(Mnum) = Color.Black
                Pesgo1.PeAnnotation.Graph.Text(Mnum) = ""

        End Select

        ' With a comma decimal separator, a comma between X and Y would be ambiguous, so two
        ' spaces separate them instead: "150,25  -3,10" rather than "150.25, -3.10".
        If MainForm.PCCulture.NumberFormat.NumberDecimalSeparator = "," Then
            NumSpace = "  "
        Else
            NumSpace = ", "
        End If

        ToWrite = ": (" & Format(ActualX, "0.00#######") & NumSpace & Format(ActualY, "0.00") & ")"

        ' Measurement markers get fixed role names such as BW, ChanStart or LowStop, while other
        ' markers use their stored label.
        Select Case G_Options.MeasID
            Case GlobalConst.ID_OccBW 'occupied
                If Mnum = 0 OrElse Mnum = 1 Then
                    ToWrite = "BW M" & Mnum + 1 & ToWrite
                Else
                    ToWrite = G_Options.MLabel(Mnum) & ToWrite
                End If
            Case GlobalConst.ID_ChanPow 'chanpwr
                If Mnum = 0 Then
                    ToWrite = "ChanStart M" & Mnum + 1 & ToWrite
                ElseIf Mnum = 1 Then
                    ToWrite = "ChanStop M" & Mnum + 1 & ToWrite
                Else
                    ToWrite = G_Options.MLabel(Mnum) & ToWrite
                End If
            Case GlobalConst.ID_AdjChanPow 'chanpwr ratio
                Select Case Mnum
                    Case 0
                        ToWrite = "ChanStart M" & Mnum + 1 & ToWrite
                    Case 1
                        ToWrite = "ChanStop M" & Mnum + 1 & ToWrite
                    Case 2
                        ToWrite = "LowStart M" & Mnum + 1 & ToWrite
                    Case 3
                        ToWrite = "LowStop M" & Mnum + 1 & ToWrite
                    Case 4
                        ToWrite = "HighStart M" & Mnum + 1 & ToWrite
                    Case 5
                        ToWrite = "HighStop M" & Mnum + 1 & ToWrite
                End Select
            Case Else
                ToWrite = G_Options.MLabel(Mnum) & ToWrite
        End Select

        'Write to table
        Pesgo1.PeAnnotation.Table.Working = GlobalConst.Marker_Table
        Select Case Mnum
            Case 0 To 2 'Rows
                Pesgo1.PeAnnotation.Table.Text(Mnum, 0) = ToWrite
            Case 3 To 5 'Columns
                Pesgo1.PeAnnotation.Table.Text(Mnum - 3, 1) = ToWrite
        End Select

    End Sub

    Private Sub DeleteMarker(ByVal Mnum As Integer)

        Pesgo1.PeAnnotation.Graph.X(Mnum) = 0
        Pesgo1.PeAnnotation.Graph.Y(Mnum) = 0
        Pesgo1.PeAnnotation.Graph.Type(Mnum) = PeGraphAnnotType.None
        Pesgo1.PeAnnotation.Graph.Color(Mnum) = Color.Black
        Pesgo1.PeAnnotation.Graph.Text(Mnum) = ""

        Pesgo1.PeAnnotation.Line.XAxis(Mnum) = 0
        Pesgo1.PeAnnotation.Line.XAxisType(Mnum) = CType(-1, LineAnnotationType)
        Pesgo1.PeAnnotation.Line.XAxisColor(Mnum) = Color.Black
        Pesgo1.PeAnnotation.Line.XAxisText(Mnum) = ""

        'Write to table
        Pesgo1.PeAnnotation.Table.Working = GlobalConst.Marker_Table
        Select Case Mnum
            Case 0 To 2 'Rows
                Pesgo1.PeAnnotation.Table.Text(Mnum, 0) = ""
            Case 3 To 5 'Columns
                Pesgo1.PeAnnotation.Table.Text(Mnum - 3, 1) = ""
        End Select

    End Sub

    ''' <summary>
    ''' MDelta holds the 1-based number of the reference marker, with 0 meaning none, so the
    ''' reference index is MDelta - 1. Example: MDelta(2) = 1 makes M3 show "M3 - M1" with
    ''' ActualX(2) - ActualX(0) and the matching Y difference. The delta line replaces the cell
    ''' DrawMarker wrote, and HasData is set so the marker table is shown.
    ''' </summary>
    Private Sub DeltaMarker(ByVal Mnum As Integer, ByRef HasData As Boolean, ByVal ActualX() As Double, ByVal ActualY() As Double)


        Dim DeltaFreq, DeltaAmp As Double
        DeltaFreq = 0.0
        DeltaAmp = 0.0
        Dim MarkLabel, ToWrite, NumSpace As String

        MarkLabel = ""
        NumSpace = ""

        Select Case G_Options.MDelta(Mnum)
            Case 0
            Case 1 To 6
                DeltaFreq = ActualX(Mnum) - ActualX(G_Options.MDelta(Mnum) - 1)
                DeltaAmp = ActualY(Mnum) - ActualY(G_Options.MDelta(Mnum) - 1)

                If MainForm.PCCulture.NumberFormat.NumberDecimalSeparator = "," Then
                    NumSpace = "  "
                Else
                    NumSpace = ", "
                End If

                MarkLabel = "M" & Mnum + 1 & ": (" & Format(ActualX(Mnum), "0.00#######") & NumSpace & Format(ActualY(Mnum), "0.00") & ")"
                ToWrite = MarkLabel & "  M" & Mnum + 1 & " - M" & G_Options.MDelta(Mnum) & ": (" & Format(DeltaFreq, "0.00#######") & NumSpace & Format(DeltaAmp, "0.00") & ")    "

                Pesgo1.PeAnnotation.Table.Working = GlobalConst.Marker_Table
                Select Case Mnum
                    Case 0 To 2 'Rows
                        Pesgo1.PeAnnotation.Table.Text(Mnum, 0) = ToWrite
                    Case 3 To 5 'Columns
                        Pesgo1.PeAnnotation.Table.Text(Mnum - 3, 1) = ToWrite
                End Select

                HasData = True
        End Select

    End Sub

    ''' <summary>
    ''' Limits are drawn first because DrawLimits builds the LActive arrays that CheckTraceLimits
    ''' tests against. The limit table and the pass/fail banner are shown only when something was
    ''' drawn. The banner turns red if any point of any trace fails and blue otherwise.
    ''' </summary>
    Private Sub SetLimits()

        Dim Drawn, Passed As Boolean
        Drawn = DrawLimits()
        Passed = CheckTraceLimits()

        'Write the annotation Table
        'Write main annotation
        Pesgo1.PeAnnotation.Table.Working = GlobalConst.LimitDef_Table
        Pesgo1.PeAnnotation.Table.Show = Drawn 'chg
        Pesgo1.PeAnnotation.Table.Working = GlobalConst.PassFail_Table
        Pesgo1.PeAnnotation.Table.Show = Drawn
        If Drawn Then
            If Not Passed Then
                Pesgo1.PeAnnotation.Table.ForeColor = Color.Red
                Pesgo1.PeAnnotation.Table.Text(0, 0) = "LIMIT TEST FAILED"
            Else
                Pesgo1.PeAnnotation.Table.ForeColor = Color.Blue
                Pesgo1.PeAnnotation.Table.Text(0, 0) = "LIMIT TEST PASSED"
            End If

            'Write the limit info
            SetLimitInfo()
        End If
    End Sub

    ''' <summary>
    ''' Turns each enabled stored limit (0 upper, 1 lower) into an active copy in absolute display
    ''' units, clipped to the current X axis. It then writes that copy as graph annotations starting
    ''' at StartUpper or StartLower. A flat limit (NumPoints 0) becomes a line across the whole
    ''' axis; otherwise each pair of consecutive active points becomes a segment. Any exception,
    ''' such as a unit conversion failure in ActivateLimit, turns both limits off, clears them and
    ''' shows the message.
    ''' </summary>
    Private Function DrawLimits() As Boolean

        'Objectives
        'Convert raw limits to active limits
        'Translate limit data to annotations

        Dim i As Integer
        Dim LeftRaw, RightRaw As Double
        Dim DrewSomething As Boolean
        Dim j As Integer = 0
        Dim NextY As Integer
        Dim ArrayIndex As Integer = 0
        Dim Xactual1, Xactual2, Yactual1, Yactual2 As Double

        LeftRaw = Pesgo1.PeGrid.Configure.ManualMinX
        RightRaw = Pesgo1.PeGrid.Configure.ManualMaxX
        DrewSomething = False


        ' Old limit annotations are cleared first, so a limit with fewer points than before leaves
        ' no leftover vertices.
        ResetLimits()

        Try
            For i = 0 To 1
                If G_Options.LState(i) Then
                    ' LActive is rebuilt on each draw from LStored, using the X range read from
                    ' the chart above.
                    ActivateLimit(G_Options.LStored(i), G_Options.LActive(i), G_Options.RawDataUnits, G_Options.Units, LeftRaw, RightRaw)

                    'Draw the limits
                    If i = 0 Then
                        ArrayIndex = GlobalConst.StartUpper
                    Else
                        ArrayIndex = GlobalConst.StartLower
                    End If

                    DrewSomething = True

                    'NumPoints = 0 then draw diagonal flat line
                    If G_Options.LActive(i).NumPoints = 0 Then
                        DrawFlatLimit(ArrayIndex, i, LeftRaw, RightRaw)
                    Else
                        ' j starts at -1 so the first DrawSegment call also writes the start
                        ' point; after that each call adds only an end point.
                        j = -1
                        For NextY = 1 To G_Options.LActive(i).NumPoints
                            'Get values directly for readability            
                            Xactual1 = G_Options.LActive(i).X(NextY - 1)
                            Xactual2 = G_Options.LActive(i).X(NextY)
                            Yactual1 = G_Options.LActive(i).Y(NextY - 1)
                            Yactual2 = G_Options.LActive(i).Y(NextY)

                            'Load the points for the segment
                            DrawSegment(j, ArrayIndex, Xactual1, Xactual2, Yactual1, Yactual2)
                        Next
                    End If
                End If
            Next
        Catch e As Exception
            For i = 0 To 1
                With G_Options
                    .LState(i) = False
                    .LActive(i) = New LimitDef(0)
                    .LStored(i) = New LimitDef(0)
                End With
            Next
            ResetLimits()
            DrewSomething = False
            MsgBox(e.Message)
        End Try

        Return DrewSomething
    End Function

    ''' <summary>
    ''' Resets every annotation slot in the upper and lower limit ranges to ProENull positions with
    ''' no text, red colour and type 0.
    ''' </summary>
    Private Sub ResetLimits()
        For i As Integer = GlobalConst.StartUpper To GlobalConst.EndLower
            Pesgo1.PeAnnotation.Graph.X(i) = GlobalConst.ProENull
            Pesgo1.PeAnnotation.Graph.Y(i) = GlobalConst.ProENull
            Pesgo1.PeAnnotation.Graph.Text(i) = ""
            Pesgo1.PeAnnotation.Graph.Color(i) = Color.Red
            Pesgo1.PeAnnotation.Graph.Type(i) = 0
        Next
    End Sub

    ''' <summary>
    ''' Builds the active limit from a stored one. Relative X and Y are made absolute with the
    ''' stored references, edge points are added where segments cross Xmin or Xmax, and each Y is
    ''' converted from raw units to display units. The arrays are two longer than the stored points
    ''' to leave room for the two points AddFakes may insert. A converted Y under -998 is thrown as
    ''' a conversion failure for DrawLimits to catch.
    ''' </summary>
    Private Sub ActivateLimit(ByVal Stored As LimitDef, ByRef Active As LimitDef, ByVal RawUnits As Integer, ByVal PowerUnits As Integer, ByVal Xmin As Double, ByVal Xmax As Double)

        Dim k As Integer = 0
        Dim N As Integer = Stored.NumPoints
        Dim ActiveX(N + 2) As Double
        Dim RawY(N + 2) As Double
        Dim FakeVals(N + 2) As Boolean
        Convert.XRelToAbs(ActiveX, Stored.X, N, Stored.Xrel, Stored.RefX)
        Convert.YRelToAbs(RawY, Stored.Y, N, Stored.Yrel, Stored.RefY)
        ' N becomes the new last index, 0, 1 or 2 higher than before.
        N = AddFakes(ActiveX, RawY, FakeVals, N, Xmin, Xmax)

        Active = New LimitDef(N)
        Active.Name = Stored.Name
        Active.RefX = -999
        Active.RefY = -999
        Active.Xrel = False
        ' Every value in Active is now absolute, so each relative-Y flag is cleared along with
        ' Xrel.
        For k = 0 To N
            Active.Yrel(k) = False
            Active.X(k) = ActiveX(k)
            Active.Y(k) = Convert.U1toU2(RawY(k), RawUnits, PowerUnits, 0, 0)
            If Active.Y(k) < -998 Then
                Throw New Exception("Error 2040. Unit conversion error!")
            End If
            Active.FakePt(k) = FakeVals(k)
        Next
    End Sub

    ''' <summary>
    ''' Inserts a point exactly at Xmin, and another at Xmax, where a segment strictly crosses them,
    ''' with Y interpolated along the segment, and flags those points in FakePoint so limit dragging
    ''' can tell them from user points. Example: X {90, 110, 130}, Y {0, -10, -20} and Xmin 100
    ''' shift 110 and 130 up, put 100 at index 1 with Y -5, and return 3. A vertex lying exactly on
    ''' an edge adds nothing, since the tests are strict, and only the first crossing of each edge
    ''' is handled.
    ''' </summary>
    Private Function AddFakes(ByRef X() As Double, ByRef Y() As Double, ByRef FakePoint() As Boolean, ByVal NumPoints As Integer, ByVal Xmin As Double, ByVal Xmax As Double) As Integer

        Dim k, n As Integer
        Dim NewNumPts, LeftAdded, RightAdded As Integer

        NewNumPts = NumPoints
        LeftAdded = -1 : RightAdded = -1

        'We can have up to two added points, just for
        'insurance let's make sure we have room for
        'two more points.  If not, throw an exception.

        If NumPoints + 2 > X.Length - 1 AndAlso NumPoints + 2 > Y.Length - 1 AndAlso NumPoints + 2 > FakePoint.Length - 1 Then
            Throw New Exception("Limit calculation error!")
        End If

        'If we have to add a point for the left (Xmin) scale sweep.

        For k = 0 To NewNumPts - 1
            If (X(k) < Xmin AndAlso X(k + 1) > Xmin) Then
                'We know we need to add another point to our data arrays
                'First step: Shift all of the values up so there is space at X(k+1)

                For n = NewNumPts To k + 1 Step -1
                    X(n + 1) = X(n)
                    Y(n + 1) = Y(n)
                Next

                'Second step: Set X to the scan start point, and the Y value
                'should be interpolated between the values of the point at k
                'and the point at k + 2 (formerly k + 1)

                X(k + 1) = Xmin
                Y(k + 1) = Convert.Interp(Xmin, X(k), X(k + 2), Y(k), Y(k + 2))
                LeftAdded = (k + 1)
                NewNumPts += 1
                Exit For
            End If
        Next

        'Repeat for the right hand scale push

        For k = 0 To NewNumPts - 1
            If (X(k) < Xmax AndAlso X(k + 1) > Xmax) Then
                'We know we need to add another point to our data arrays
                'First step: Shift all of the values up so there is space at X(k+1)

                For n = NewNumPts To k + 1 Step -1
                    X(n + 1) = X(n)
                    Y(n + 1) = Y(n)
                Next

                'Second step: Set X to the scan start point, and the Y value
                'should be interpolated between the values of the point at k
                'and the point at k + 2 (formerly k + 1)

                X(k + 1) = Xmax
                Y(k + 1) = Convert.Interp(Xmax, X(k), X(k + 2), Y(k), Y(k + 2))
                RightAdded = (k + 1)
                NewNumPts += 1
                Exit For
            End If
        Next

        'Two steps needed to finish the job. Reset entire fakepoints to false
        For k = 0 To NewNumPts
            FakePoint(k) = False
        Next

        'then set the left/right added point to true.
        If (LeftAdded <> -1) Then FakePoint(LeftAdded) = True
        If (RightAdded <> -1) Then FakePoint(RightAdded) = True

        Return NewNumPts
    End Function

    ''' <summary>
    ''' A flat limit has one stored Y, and it is drawn from LeftX to RightX, the current axis edges,
    ''' so it always spans the visible range. The two point types start and end the line, as in
    ''' DrawSegment.
    ''' </summary>
    Private Sub DrawFlatLimit(ByVal StartIndex As Integer, ByVal WhichLimLine As Integer, ByVal LeftX As Double, ByVal RightX As Double)

        Pesgo1.PeAnnotation.Graph.X(StartIndex + 0) = LeftX
        Pesgo1.PeAnnotation.Graph.Y(StartIndex + 0) = G_Options.LActive(WhichLimLine).Y(0)
        Pesgo1.PeAnnotation.Graph.Type(StartIndex + 0) = PeGraphAnnotType.GraphPoint14
        Pesgo1.PeAnnotation.Graph.X(StartIndex + 1) = RightX
        Pesgo1.PeAnnotation.Graph.Y(StartIndex + 1) = G_Options.LActive(WhichLimLine).Y(0)
        Pesgo1.PeAnnotation.Graph.Type(StartIndex + 1) = PeGraphAnnotType.GraphPoint16

    End Sub

    ''' <summary>
    ''' Segment_num is ByRef and carries the last written slot from call to call. The first call
    ''' (value -1) writes the start at StartIndex + 0 and the end at StartIndex + 1, and each later
    ''' call writes only its end at the next slot. A limit with N + 1 active points therefore fills
    ''' slots StartIndex to StartIndex + N as one connected line.
    ''' </summary>
    Private Sub DrawSegment(ByRef Segment_num As Integer, ByVal StartIndex As Integer, ByVal X0 As Double, ByVal X1 As Double, ByVal Y0 As Double, ByVal Y1 As Double)

        If Segment_num = -1 Then
            'Only define segment beginning for first segment
            Segment_num += 1
            Pesgo1.PeAnnotation.Graph.X(StartIndex + Segment_num) = X0
            Pesgo1.PeAnnotation.Graph.Y(StartIndex + Segment_num) = Y0
            Pesgo1.PeAnnotation.Graph.Type(StartIndex + Segment_num) = PeGraphAnnotType.GraphPoint14
        End If

        'Define segment ending
        Segment_num += 1 'SegmentNum = GraphAnnotArray index for segment end
        Pesgo1.PeAnnotation.Graph.X(StartIndex + Segment_num) = X1
        Pesgo1.PeAnnotation.Graph.Y(StartIndex + Segment_num) = Y1
        Pesgo1.PeAnnotation.Graph.Type(StartIndex + Segment_num) = PeGraphAnnotType.GraphPoint16

    End Sub

    ''' <summary>
    ''' Tests every point of every trace against both enabled limits and colours it: failing points
    ''' red, others blue on the active trace and black elsewhere. MakeRed is cleared for each trace
    ''' and shared by both limits, so a point that fails either limit turns red. Returns False if
    ''' any point of any trace failed.
    ''' </summary>
    Private Function CheckTraceLimits() As Boolean

        Dim TraceNum, LimitNum, j As Integer
        Dim MakeRed() As Boolean
        Dim AllOK As Boolean
        Dim PointNum As Integer = 0 'chg

        ReDim MakeRed(G_Options.GraphPoints) 'preps limit testing

        AllOK = True

        For TraceNum = 0 To G_Options.NumTraces
            For PointNum = 0 To G_Options.GraphPoints
                MakeRed(PointNum) = False
            Next

            For LimitNum = 0 To 1
                If G_Options.LState(LimitNum) Then
                    If G_Options.LActive(LimitNum).NumPoints = 0 Then
                        'Flat limit
                        OnePassFlatLimit(TraceNum, LimitNum, MakeRed)
                    Else
                        'Sloped limit
                        OnePass(TraceNum, LimitNum, MakeRed)
                    End If
                End If
            Next

            'Insert the colors
            If TraceNum = G_Options.ActiveTraceNum Then
                Pesgo1.PeColor.SubsetColors(TraceNum) = Color.Blue
                For j = 0 To G_Traces(TraceNum).Points
                    If MakeRed(j) Then
                        Pesgo1.PeColor.PointColors(TraceNum, j) = Color.Red
                        AllOK = False
                    Else
                        Pesgo1.PeColor.PointColors(TraceNum, j) = Color.Blue
                    End If
                Next
            Else
                Pesgo1.PeColor.SubsetColors(TraceNum) = Color.Black
                For j = 0 To G_Traces(TraceNum).Points
                    If MakeRed(j) Then
                        Pesgo1.PeColor.PointColors(TraceNum, j) = Color.Red
                        AllOK = False
                    Else
                        Pesgo1.PeColor.PointColors(TraceNum, j) = Color.Black
                    End If
                Next
            End If
        Next

        Return AllOK

    End Function

    ''' <summary>
    ''' Flat limit: every point of the trace is compared with the single stored Y.
    ''' </summary>
    Private Sub OnePassFlatLimit(ByVal TraceNum As Integer, ByVal LimitNum As Integer, ByRef MakeRed() As Boolean)
        Dim PointNum As Integer

        For PointNum = 0 To G_Traces(TraceNum).Points
            If Compare(Pesgo1.PeData.Yii(TraceNum, PointNum), G_Options.LActive(LimitNum).Y(0), LimitNum) Then
                MakeRed(PointNum) = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Checks one trace against a sloped limit in one sweep. Points left of the first limit X are
    ''' skipped, and the loop stops at the first point past the last limit X, so the trace must rise
    ''' in X. A point exactly on a vertex is tested against every vertex with that X, which handles
    ''' vertical steps; otherwise the limit Y is interpolated between the neighbouring vertices.
    ''' Example: a limit from (100, -10) to (200, -20) gives -15 at 150, so an upper limit fails a
    ''' point of -14 there.
    ''' </summary>
    Private Sub OnePass(ByVal TraceNum As Integer, ByVal LimitNum As Integer, ByRef MakeRed() As Boolean)
        'Objectives - for given trace, run it against the limit, marking
        'points that fail
        'save makered in one pass mode to avoid point by point activate 
        Dim LowX, LowY, HighY, HighX, PointX, PointY, InterpY As Double
        Dim A, PointNum, i, j As Integer
        Dim N As Integer
        Dim LeftX, RightX As Double
        Dim LineOK As Boolean

        N = G_Options.LActive(LimitNum).NumPoints
        LeftX = G_Options.LActive(LimitNum).X(0)
        RightX = G_Options.LActive(LimitNum).X(N)
        A = 0
        LineOK = False

        For PointNum = 0 To G_Traces(TraceNum).Points
            PointX = Pesgo1.PeData.Xii(TraceNum, PointNum)
            PointY = Pesgo1.PeData.Yii(TraceNum, PointNum)

            If PointX < LeftX Then
                'Go to next point
                Continue For
            ElseIf PointX > RightX Then
                Exit For
            End If

            For i = A To N
                If PointX = G_Options.LActive(LimitNum).X(i) Then
                    For j = i To N Step 1
                        If G_Options.LActive(LimitNum).X(j) = G_Options.LActive(LimitNum).X(i) Then
                            InterpY = G_Options.LActive(LimitNum).Y(j)
                            LineOK = Compare(PointY, InterpY, LimitNum)
                            If LineOK Then
                                'Mark the point as red
                                MakeRed(PointNum) = True
                                Exit For
                            End If
                        Else
                            'Go to next point
                            Exit For
                        End If
                    Next j
                    Exit For
                ElseIf PointX < G_Options.LActive(LimitNum).X(i) Then
                    'Interpolate between this point and the
                    'last one
                    LowX = G_Options.LActive(LimitNum).X(i - 1)
                    LowY = G_Options.LActive(LimitNum).Y(i - 1)
                    HighX = G_Options.LActive(LimitNum).X(i)
                    HighY = G_Options.LActive(LimitNum).Y(i)
                    InterpY = Convert.Interp(PointX, LowX, HighX, LowY, HighY)
                    LineOK = Compare(PointY, InterpY, LimitNum)
                    If LineOK Then
                        'Mark the point as red
                        MakeRed(PointNum) = True
                        Exit For
                    Else
                        Exit For
                    End If
                End If
            Next i
            ' A carries the vertex index forward, so the next point's search resumes here instead
            ' of at the first vertex.
            A = i
        Next PointNum

    End Sub

    ''' <summary>
    ''' Equal values count as failures: an upper limit of -10 fails a point at exactly -10, and so
    ''' does a lower limit of -10.
    ''' </summary>
    Private Function Compare(ByVal TraceY As Double, ByVal LimitY As Double, ByVal LimitNum As Integer) As Boolean
        'Objectives - based on the upper or lower bound, indicate
        'whether a suppied point is a "failure."

        Select Case LimitNum
            Case 0
                'Upper Limit: Fail if Y value exceeds limit
                If TraceY >= LimitY Then
                    Return True
                End If
            Case 1
                'Lower Limit: Fail if Y value is below limit
                If TraceY <= LimitY Then
                    Return True
                End If
        End Select

        Return False
    End Function

    ''' <summary>
    ''' Writes one line per enabled limit into the limit table: a name part, then reference text
    ''' when points are relative. Non-custom limits show their name unless it is "LINE". Custom
    ''' limits with a real name show up to 14 characters, plus ", Custom" for a fixed set of names.
    ''' The table is shown only if either line has text.
    ''' </summary>
    Private Sub SetLimitInfo()
        'Objectives: Fill info text for active limits
        'The units prefix lost after recalculation.  Modify to remember original type.
        'changed to use for actual convert 
        'draws ref pts

        Dim i, j As Integer
        Dim Msg As String = ""
        Dim Phrase As String = "" 'chg
        Dim LimitNum As Integer = 0
        Dim TempX, TempY As Double

        Pesgo1.PeAnnotation.Table.Working = GlobalConst.LimitDef_Table
        Pesgo1.PeAnnotation.Table.Show = False

        For LimitNum = 0 To 1
            Msg = ""
            If G_Options.LState(LimitNum) Then
                Phrase = G_Options.LStored(LimitNum).Name

                If G_Options.LStored(LimitNum).Custom = False Then
                    If Phrase <> "LINE" Then Msg = Phrase & " " & "   "
                    'Msg already set to "" from above.  Don't need to write another ""
                Else
                    If NameIsNotNull(Phrase) Then
                        Msg = Strings.Left(Phrase, 14)
                        Select Case Trim(Phrase).ToLower()
                            ' The comparison uses the trimmed, lower-cased name, so case and
                            ' spaces at the ends do not matter.
                            Case "IBOC AM".ToLower(), "IBOC FM".ToLower(), "DTV Upper".ToLower(), "Cell22.917".ToLower(), "Part90-A".ToLower(), "Part90-B".ToLower(), "Part90-C".ToLower(), "Part90-D".ToLower(), "Part90-E".ToLower(), "DTV Lower".ToLower()
                                Msg = Msg & ", " & "Custom"
                        End Select
                        Msg = Msg & "    "
                    End If
                End If

                ' Relative X shows RefX and the RefY of the first relative-Y point, if any; when
                ' only Y is relative, the branch below shows RefY and moves RefX to the centre of
                ' the X axis.
                If G_Options.LStored(LimitNum).Xrel Then
                    TempX = G_Options.LStored(LimitNum).RefX
                    Msg = Msg & "Reference: " & TempX & " MHz"
                    For j = 0 To G_Options.LStored(LimitNum).NumPoints
                        If G_Options.LStored(LimitNum).Yrel(j) Then 'next to actual point in the abs and rel case
                            If G_Options.MeasClass = GlobalConst.ID_ClassSpecAn Then
                                TempY = Convert.U1toU2(G_Options.LStored(LimitNum).RefY, GlobalConst.ID_dBm, GlobalConst.ID_dBm, 0, 0)
                                Msg = Msg & ", " & TempY & " dBm"
                            Else
                                TempY = Convert.U1toU2(G_Options.LStored(LimitNum).RefY, GlobalConst.ID_RLdB, GlobalConst.ID_RLdB, 0, 0)
                                Msg = Msg & ", " & TempY & " dB"
                            End If
                            DrawRefPoint(TempX, TempY)
                            Exit For
                        End If
                    Next
                Else
                    For j = 0 To G_Options.LStored(LimitNum).NumPoints
                        If G_Options.LStored(LimitNum).Yrel(j) Then
                            If G_Options.MeasClass = GlobalConst.ID_ClassSpecAn Then
                                TempY = Convert.U1toU2(G_Options.LStored(LimitNum).RefY, GlobalConst.ID_dBm, GlobalConst.ID_dBm, 0, 0)
                                Msg = Msg & "Reference: " & TempY & " dBm"
                            Else
                                TempY = Convert.U1toU2(G_Options.LStored(LimitNum).RefY, GlobalConst.ID_RLdB, GlobalConst.ID_RLdB, 0, 0)
                                Msg = Msg & "Reference: " & TempY & " dB"
                            End If
                            ' Example: an axis from 100 to 200 puts the reference point at 150.
                            TempX = Convert.FreqRound(0.5 * (G_Options.Xmax + G_Options.Xmin))
                            G_Options.LStored(LimitNum).RefX = TempX
                            DrawRefPoint(TempX, TempY)
                            Exit For
                        End If
                    Next
                End If
            End If
            If Msg <> "" Then
                If LimitNum = 0 Then
                    Msg = "Upper Limit: " & Msg
                Else
                    Msg = "Lower Limit: " & Msg
                End If
            End If
            Pesgo1.PeAnnotation.Table.Text(LimitNum, 0) = Msg
        Next

        If Pesgo1.PeAnnotation.Table.Text(0, 0) <> "" OrElse Pesgo1.PeAnnotation.Table.Text(1, 0) <> "" Then
            Pesgo1.PeAnnotation.Table.Show = True
        End If

    End Sub

    Private Sub DrawRefPoint(ByRef Xcoord As Double, ByRef Ycoord As Double)

    End Sub

    ''' <summary>
    ''' Treats a blank name and the placeholder names none, custom, line, upper and lower as no
    ''' name, in any case and with spaces around them.
    ''' </summary>
    Private Function NameIsNotNull(ByVal Name As String) As Boolean
        Dim CaseTest As String

        CaseTest = Trim(Name).ToLower()

        'Please keep this in sync with CheckForCustom and ModifyCaption in DataStorage Module
        Select Case (CaseTest)
            Case "", "none", "custom", "line", "upper", "lower"
                Return False
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Applies the plotting options: font size codes 0, 1 and 2 give large, medium and small; grid
    ''' codes give 0 both, 1 X, 2 Y and 3 none. It also sets point marking, the legend and the
    ''' titles. An unknown code shows an error box and leaves that chart setting as it was. The
    ''' legend is filled only when trace names or dates are requested, and the single-trace and
    ''' multi-trace cases are set up differently.
    ''' </summary>
    Private Sub PlotsAndLabels()

        Dim Legend(G_Options.NumTraces) As String
        Dim i As Integer = 0

        Pesgo1.PeColor.ViewingStyle = ViewingStyle.Color
        Select Case G_Options.FontSize
            Case 0
                Pesgo1.PeFont.FontSize = FontSize.Large
            Case 1
                Pesgo1.PeFont.FontSize = FontSize.Medium
            Case 2
                Pesgo1.PeFont.FontSize = FontSize.Small
            Case Else
                MsgBox("Error 2050")
        End Select
        Select Case G_Options.GridLines
            Case 0 'both
                Pesgo1.PeGrid.LineControl = GridLineControl.XYgrid
            Case 1 'X
                Pesgo1.PeGrid.LineControl = GridLineControl.Xgrid
            Case 2 'Y
                Pesgo1.PeGrid.LineControl = GridLineControl.Ygrid
            Case 3 'none
                Pesgo1.PeGrid.LineControl = GridLineControl.None
            Case Else
                MsgBox("Error 2060")
        End Select

        Pesgo1.PePlot.MarkDataPoints = G_Options.MarkDatapoints

        'Create legend
        For i = 0 To G_Options.NumTraces
            Legend(i) = ""
        Next
        GenerateNames(Legend)

        If G_Options.ShowTraceName OrElse G_Options.ShowTraceDate Then
            If G_Options.NumTraces = 0 Then
                Pesgo1.PeLegend.SubsetsToLegend(0) = 0
                Pesgo1.PeString.SubsetLabels(0) = Legend(0)
            Else
                Pesgo1.PeLegend.SubsetsToLegend(-1) = 0
                For i = 0 To G_Options.NumTraces
                    Pesgo1.PeString.SubsetLabels(i) = Legend(i)
                Next
            End If
        Else
            Pesgo1.PeLegend.SubsetsToLegend(0) = -1
        End If

        If G_Options.ShowSubtitle Then
            Pesgo1.PeString.SubTitle = G_Options.Subtitle
        Else
            Pesgo1.PeString.SubTitle = ""
        End If

        If G_Options.ShowTitle Then
            Pesgo1.PeString.MainTitle = G_Options.Title
        Else
            Pesgo1.PeString.MainTitle = ""
        End If
    End Sub

    ''' <summary>
    ''' Each entry is the save time in the general short format followed by a space, with the trace
    ''' name placed in front. The name is cut to 63 characters minus the date text already there, so
    ''' with a 20-character date part the name keeps at most 43 characters.
    ''' </summary>
    Private Sub GenerateNames(ByRef Legend() As String)
        Dim i As Integer

        For i = 0 To G_Options.NumTraces
            Legend(i) = ""
            If G_Options.ShowTraceDate Then Legend(i) = Legend(i) & G_Traces(i).WhenSave.ToString("g") & " "
            If G_Options.ShowTraceName Then Legend(i) = Strings.Left(G_Traces(i).TraceName, 63 - Legend(i).Length) & " " & Legend(i)
        Next

    End Sub

#End Region

#Region " Smith "

    ''' <summary>
    ''' Plots every trace on Pepso1 as a Smith chart and brings that chart in front of Pesgo1.
    ''' Magnitudes are converted to GlobalConst.ID_Rho units and split into real and imaginary parts
    ''' with the phase, in radians as Math.Cos and Math.Sin expect. These parts are mapped to
    ''' normalised impedance: Yii gets the reactance and Xii the resistance. Example: 0 + 0.5j gives
    ''' reactance 2(0.5)/(1 + 0.25) = 0.8 and resistance sqrt(2(0.8)/0.5 - 0.64) - 1 = 0.6.
    ''' </summary>
    Friend Sub DoSmith()

        Dim SingleDatum(G_Options.GraphPoints) As Double
        Dim yi As Double
        Dim xi As Double
        Dim Y_Cap As Double
        Dim i, j As Integer

        ' Pepso1 is configured only once per window; later calls reuse that setup.
        If Not InitSmith Then
            SmithFirstTime()
            InitSmith = True
        End If

        MainForm.ExportTextToolStripMenuItem.Enabled = False
        Pepso1.PeData.Subsets = G_Options.NumTraces + 1
        Pepso1.PeData.Points = G_Options.GraphPoints + 1

        ' The labels are copied from Pesgo1, so PlotsAndLabels must already have run, which
        ' UserSettings ensures.
        PlotsAndLabels_Smith()

        For i = 0 To G_Options.NumTraces
            SingleDatum = Convert.BatchConvert(G_Traces(i).Mag, G_Options.RawDataUnits, GlobalConst.ID_Rho, 0, 0)

            For j = 0 To G_Traces(i).Points
                xi = SingleDatum(j) * Math.Cos(G_Traces(i).Phase(j))
                yi = SingleDatum(j) * Math.Sin(G_Traces(i).Phase(j))

                Y_Cap = (2 * yi) / ((xi - 1) ^ 2 + yi ^ 2)

                Pepso1.PeData.Yii(i, j) = Y_Cap
                Pepso1.PeData.Xii(i, j) = Math.Sqrt((2 * Y_Cap) / yi - (Y_Cap ^ 2)) - 1

            Next

            'Extend traces to full number of points, set to nulls
            For j = G_Traces(i).Points + 1 To G_Options.GraphPoints
                Pepso1.PeData.Xii(i, j) = GlobalConst.ProENull
                Pepso1.PeData.Yii(i, j) = GlobalConst.ProENull
            Next
        Next

        G_Options.SmithMode = True

        Pepso1.Visible = True
        Pepso1.BringToFront()
        Pepso1.PeFunction.ReinitializeResetImage()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' One-time Pepso1 setup: the same data and null conventions as Pesgo1, no annotations or popup
    ''' menu, solid plotting and Smith chart grid lines.
    ''' </summary>
    Private Sub SmithFirstTime()
        ' Initialize annotation text and table
        Pepso1.PeFunction.Reset()
        Pepso1.PeFunction.Reinitialize()
        Pepso1.PeConfigure.PrepareImages = True

        Pepso1.PeAnnotation.Show = False
        Pepso1.PeAnnotation.ShowAllTableAnnotations = False

        ' DATA
        Pepso1.PeData.Precision = DataPrecision.ThreeDecimals
        Pepso1.PeData.UsingXDataii = True
        Pepso1.PeData.UsingYDataii = True
        Pepso1.PePlot.Option.NullDataGaps = False
        Pepso1.PeData.NullDataValue = GlobalConst.ProENull
        Pepso1.PeData.NullDataValueX = GlobalConst.ProENull

        ' TEXT
        Pepso1.PeAnnotation.Show = False
        Pepso1.PeFont.Fixed = True
        Pepso1.PeFont.FontSize = FontSize.Large
        Pepso1.PeFont.MainTitle.Bold = False
        Pepso1.PeFont.SubTitle.Bold = False

        ' ADDITIONAL
        Pepso1.PeLegend.SubsetLineTypes(0) = LineType.ThinSolid
        Pepso1.PeLegend.SubsetPointTypes(0) = PointType.DotSolid
        Pepso1.PeLegend.SimplePoint = True
        Pepso1.PeLegend.SimpleLine = True
        Pepso1.PeLegend.Style = SimpleLegendStyle.OneLine

        Pepso1.PePlot.DataShadows = DataShadows.None
        Pepso1.PeString.TextShadows = TextShadows.NoShadows

        ' PREFERRED INTERFACE
        Pepso1.PePlot.Method = PSGraphPlottingMethod.Solid
        Pepso1.PeUserInterface.Allow.Customization = False
        Pepso1.PeUserInterface.Allow.Exporting = True
        Pepso1.PeUserInterface.Allow.FocalRect = False
        Pepso1.PeUserInterface.Allow.Help = False
        Pepso1.PeUserInterface.Allow.Popup = False
        Pepso1.PeUserInterface.Allow.UserInterface = AllowUserInterface.Base3

        ' SMITH
        Pepso1.PePlot.SmithChart = SmithChart.Lines

    End Sub

    ''' <summary>
    ''' Copies font size, point marking, legend labels and titles from Pesgo1 so both views match.
    ''' </summary>
    Private Sub PlotsAndLabels_Smith()

        Dim i As Integer = 0

        Pepso1.PeFont.FontSize = Pesgo1.PeFont.FontSize
        Pepso1.PePlot.MarkDataPoints = Pesgo1.PePlot.MarkDataPoints

        'Create legend
        If G_Options.ShowTraceName OrElse G_Options.ShowTraceDate Then
            If G_Options.NumTraces = 0 Then
                Pepso1.PeLegend.SubsetsToLegend(0) = 0
                Pepso1.PeString.SubsetLabels(0) = Pesgo1.PeString.SubsetLabels(0)
            Else
                Pepso1.PeLegend.SubsetsToLegend(-1) = 0
                For i = 0 To G_Options.NumTraces
                    Pepso1.PeString.SubsetLabels(i) = Pesgo1.PeString.SubsetLabels(i)
                Next
            End If
        Else
            Pepso1.PeLegend.SubsetsToLegend(0) = -1
        End If

        Pepso1.PeString.SubTitle = Pesgo1.PeString.SubTitle
        Pepso1.PeString.MainTitle = Pesgo1.PeString.MainTitle

    End Sub

    ''' <summary>
    ''' Leaves Smith mode only when it is on: re-enables text export, hides Pepso1 and brings Pesgo1
    ''' back to the front.
    ''' </summary>
    Friend Sub EndSmith()

        If G_Options.SmithMode Then
            MainForm.ExportTextToolStripMenuItem.Enabled = True

            G_Options.SmithMode = False
            Pepso1.Visible = False
            Pesgo1.BringToFront()
        End If
    End Sub

#End Region

#Region " Main UI Calls "

    ''' <summary>
    ''' Opens the options dialog on the named tab with the trace names and the live NewOffsets
    ''' array. Arrays are passed as references, so element edits made by the dialog are visible
    ''' here: names are copied back on OK, and offset edits stay in NewOffsets for SetUnitsAndScale
    ''' to apply. The sweep table is refreshed first when the active trace's offset changed, then
    ''' the dialog's options go through UserSettings.
    ''' </summary>
    Friend Sub OpenOption_Sub(ByVal WhichTab As String)

        'This sub figures out if options must be redone

        Dim i As Integer = 0
        Dim Holder() As String
        Dim O_Option As New OptionWind

        ReDim Holder(G_Options.NumTraces)
        For i = 0 To G_Options.NumTraces
            Holder(i) = G_Traces(i).TraceName
        Next

        O_Option.OpenFromGraphWind(WhichTab, Holder, NewOffsets)

        If O_Option.DialogResult = Windows.Forms.DialogResult.OK Then
            For i = 0 To G_Options.NumTraces
                G_Traces(i).TraceName = Holder(i)

            Next

            If G_Traces(G_Options.ActiveTraceNum).Offset <> NewOffsets(G_Options.ActiveTraceNum) Then
                SweepDataTable(G_Options.ActiveTraceNum)
            End If

            UserSettings(O_Option.O_Options)
        End If
    End Sub

    ''' <summary>
    ''' Switches both axes to automatic, lets Reinitialize compute the ranges from the data and
    ''' stores them in the options, so later zooms and manual scaling start from the autoscaled
    ''' view. UserSettings then rebuilds with Xauto and Yauto set.
    ''' </summary>
    Friend Sub Autoscale_Sub()
        'Check what kind of scale it is in
        'If autoscale, leave alone
        'If manual, then

        G_Options.Xauto = True
        G_Options.Yauto = True

        Pesgo1.PeGrid.Configure.ManualScaleControlX = ManualScaleControl.None
        Pesgo1.PeGrid.Configure.ManualScaleControlY = ManualScaleControl.None
        Pesgo1.PeData.ScaleForYData = 0
        Pesgo1.PeFunction.Reinitialize()

        G_Options.Xmin = Pesgo1.PeGrid.Configure.ManualMinX
        G_Options.Xmax = Pesgo1.PeGrid.Configure.ManualMaxX
        G_Options.Ymin = Pesgo1.PeGrid.Configure.ManualMinY
        G_Options.Ymax = Pesgo1.PeGrid.Configure.ManualMaxY

        Pesgo1.PeString.YAxisLabel = Convert.PrefixToText(G_Options.MeasClass, G_Options.MeasID, G_Options.Units, Pesgo1.PeData.ScaleForYData)

        Pesgo1.PeFunction.ReinitializeResetImage()
        Me.Refresh()
        UserSettings(G_Options)
    End Sub

    ''' <summary>
    ''' Allowed only for match, DTF and cable graphs; any other measurement shows an error and
    ''' returns. Each trace's cable and distance settings are validated and passed to the wizard. On
    ''' OK they are written back, and a DTF graph is transformed again and fully rebuilt, while
    ''' other measurements just keep the new settings on their traces.
    ''' </summary>
    Friend Sub OpenDTF_Sub()
        'open the dtf wizard
        If (G_Options.MeasID <> GlobalConst.ID_Match) AndAlso (G_Options.MeasID <> GlobalConst.ID_DTF) AndAlso (G_Options.MeasID <> GlobalConst.ID_Cable) Then
            MsgBox("Void error")
            Exit Sub
        End If

        Dim i As Integer
        Dim T_DTFWind As New DTFWizardWind

        T_DTFWind.NumTraces = G_Options.NumTraces
        T_DTFWind.DTF(0).DistanceUnits = G_Options.DistanceUnits
        ReDim T_DTFWind.DTF(G_Options.NumTraces)
        ReDim T_DTFWind.CableName(G_Options.NumTraces)
        ReDim T_DTFWind.TraceName(G_Options.NumTraces)

        For i = 0 To G_Options.NumTraces
            T_DTFWind.DTF(i) = New DTFStruct
            T_DTFWind.CableName(i) = ""
            T_DTFWind.TraceName(i) = ""

            T_DTFWind.TraceName(i) = G_Traces(i).TraceName
            T_DTFWind.CableName(i) = G_Traces(i).Cable

            T_DTFWind.DTF(i).CableLoss = G_Traces(i).Loss
            T_DTFWind.DTF(i).DistanceUnits = G_Options.DistanceUnits
            T_DTFWind.DTF(i).NumPts_0Rel = G_Traces(i).Points
            T_DTFWind.DTF(i).Span = G_Traces(i).StopFreq - G_Traces(i).StartFreq
            T_DTFWind.DTF(i).StartDist = G_Traces(i).StartDist
            T_DTFWind.DTF(i).StopDist = G_Traces(i).StopDist
            T_DTFWind.DTF(i).Vp = G_Traces(i).Vp
            T_DTFWind.DTF(i).WindowType = G_Traces(i).Smoothing
            T_DTFWind.DTF(i).YUnits = G_Options.Units
            T_DTFWind.DTF(i).ValidateDist()
        Next
        T_DTFWind.ShowDialog()

        If T_DTFWind.DialogResult = Windows.Forms.DialogResult.OK Then
            G_Options.DistanceUnits = T_DTFWind.DTF(0).DistanceUnits
            'apply the local values to the gbl values
            For i = 0 To G_Options.NumTraces
                G_Traces(i).Cable = T_DTFWind.CableName(i)
                G_Traces(i).Vp = T_DTFWind.DTF(i).Vp
                G_Traces(i).Loss = T_DTFWind.DTF(i).CableLoss
                G_Traces(i).Smoothing = T_DTFWind.DTF(i).WindowType
                G_Traces(i).StartDist = T_DTFWind.DTF(i).StartDist
                G_Traces(i).StopDist = T_DTFWind.DTF(i).StopDist
            Next

            If G_Options.MeasID = GlobalConst.ID_DTF Then
                Dim Transformer As New DTF_Transform
                Dim Local_DTF As New DTFStruct

                For i = 0 To G_Options.NumTraces
                    Local_DTF.CableLoss = G_Traces(i).Loss
                    Local_DTF.NumPts_0Rel = G_Traces(i).Points
                    Local_DTF.Span = G_Traces(i).StopFreq - G_Traces(i).StartFreq
                    Local_DTF.StartDist = G_Traces(i).StartDist
                    Local_DTF.StopDist = G_Traces(i).StopDist
                    Local_DTF.Vp = G_Traces(i).Vp
                    Local_DTF.WindowType = G_Traces(i).Smoothing
                    Local_DTF.YUnits = G_Options.RawDataUnits
                    Local_DTF.DistanceUnits = G_Options.DistanceUnits

                    Local_DTF.ValidateDist()
                    G_Traces(i).MaxDist = Local_DTF.MaxDist
                    ' Resolution divides the maximum distance by the point count: MaxDist 100 with
                    ' NumPts_0Rel 99 gives 100 points and a resolution of 1.
                    G_Traces(i).Resolution = Local_DTF.MaxDist / (Local_DTF.NumPts_0Rel + 1)

                    Transformer.ConvertToDTF(G_Traces(i).Mag, G_Traces(i).Phase, G_Traces(i).Yvalue, Local_DTF)
                Next

                ' A full rebuild is needed because the Y data itself changed; UserSettings alone
                ' only rescales.
                CreateGraph(_Trace, G_Options)

            End If
        End If
        T_DTFWind.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole graph from the current traces and options.
    ''' </summary>
    Friend Sub Redraw()
        CreateGraph(_Trace, G_Options)
    End Sub

#End Region

#Region " Cursor Clicks "

    ''' <summary>
    ''' The Smith chart has no coordinate readout, so the label is cleared.
    ''' </summary>
    Private Sub MousePos_Smith(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pepso1.MouseMove
        MainForm.CoordLabel.Text = ""
    End Sub

    ''' <summary>
    ''' Shows the graph coordinates under the mouse in the main form's label, with units taken from
    ''' between the parentheses of each axis label. Example: "Frequency (MHz)" has length 15 and "("
    ''' at index 10, so Right keeps the last 4 characters, "MHz)", and Left drops the closing
    ''' parenthesis to leave "MHz". Both labels must end with a unit in parentheses.
    ''' </summary>
    Private Sub MousePos(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Pesgo1.MouseMove

        Dim MyPt As Point = Pesgo1.PeUserInterface.Cursor.LastMouseMove
        Dim Unit1, Unit2 As String
        Dim x, y As Double
        x = 0.0 : y = 0.0

        PointToXY(MyPt, x, y)

        Unit1 = Strings.Right(Pesgo1.PeString.XAxisLabel, Pesgo1.PeString.XAxisLabel.Length - Pesgo1.PeString.XAxisLabel.IndexOf("(") - 1)
        Unit1 = Strings.Left(Unit1, Unit1.Length - 1)
        Unit2 = Strings.Right(Pesgo1.PeString.YAxisLabel, Pesgo1.PeString.YAxisLabel.Length - Pesgo1.PeString.YAxisLabel.IndexOf("(") - 1)
        Unit2 = Strings.Left(Unit2, Unit2.Length - 1)

        MainForm.CoordLabel.Text = "(" & Format(x, "f") & " " & Unit1 & ", " & Format(y, "f") & " " & Unit2 & ")"
    End Sub

    ''' <summary>
    ''' Converts a client pixel to data coordinates on subset 0's axes; X is rounded with FreqRound
    ''' and Y is kept as the chart returns it.
    ''' </summary>
    Private Sub PointToXY(ByVal PixelPoint As Point, ByRef Xval As Double, ByRef Yval As Double)

        Pesgo1.PeFunction.ConvPixelToGraph(0, PixelPoint.X, PixelPoint.Y, Xval, Yval, False, False, False)
        Xval = Convert.FreqRound(Xval)
    End Sub

    ''' <summary>
    ''' Escape (character 27) cancels any special cursor mode on the main form.
    ''' </summary>
    Private Sub KeyPressSomewhere(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Pesgo1.KeyPress
        If e.KeyChar = Chr(27) Then
            MainForm.CancelCursors()
        End If
    End Sub

    ''' <summary>
    ''' Matches the chart to the main form's cursor mode: 0 default, 1 and 2 zoom, 3 marker, 4 and 5
    ''' upper and lower limit, 6 erase. Only default mode keeps data hotspots, so only it starts
    ''' trace drags. Zoom, marker and limit modes turn off all hotspots so every click reaches
    ''' ClickGraph. Erase keeps annotation hotspots so ClickMarkerLimit can delete the clicked item.
    ''' Unknown modes behave as default.
    ''' </summary>
    Friend Sub SetCursorMode()

        ' Switch on cursor handler
        Select Case MainForm.CursorMode
            Case 0    ' CursorDefault:
                Pesgo1.Cursor = Cursors.Default
                Pesgo1.PeUserInterface.Cursor.Hand = 0
                Pesgo1.PeUserInterface.HotSpot.Data = True '20061115 New
                Pesgo1.PeUserInterface.HotSpot.GraphAnnotation = CType(-1, AnnotationHotSpot)
                Pesgo1.PeUserInterface.HotSpot.XAxisLineAnnotation = CType(-1, AnnotationHotSpot) '20061107 New hotspot
            Case 1    ' CursorZoomIn:
                Pesgo1.Cursor = MyZoomInCursor
                Pesgo1.PeUserInterface.Cursor.Hand = 0
                Pesgo1.PeUserInterface.HotSpot.Data = False '20061115 New
                Pesgo1.PeUserInterface.HotSpot.GraphAnnotation = AnnotationHotSpot.None
                Pesgo1.PeUserInterface.HotSpot.XAxisLineAnnotation = AnnotationHotSpot.None '20061107 New hotspot
            Case 2    ' CursorZoomOut:
                Pesgo1.Cursor = MyZoomOutCursor
                Pesgo1.PeUserInterface.Cursor.Hand = 0
                Pesgo1.PeUserInterface.HotSpot.Data = False
                Pesgo1.PeUserInterface.HotSpot.GraphAnnotation = AnnotationHotSpot.None
                Pesgo1.PeUserInterface.HotSpot.XAxisLineAnnotation = AnnotationHotSpot.None '20061107 New hotspot
            Case 3    ' CursorMarker:
                Pesgo1.Cursor = MyMarkerCursor
                Pesgo1.PeUserInterface.Cursor.Hand = 0
                Pesgo1.PeUserInterface.HotSpot.Data = False '20061115 New
                Pesgo1.PeUserInterface.HotSpot.GraphAnnotation = AnnotationHotSpot.None
                Pesgo1.PeUserInterface.HotSpot.XAxisLineAnnotation = AnnotationHotSpot.None '20061107 New hotspot
            Case 4    ' CursorUpperLimit:
                Pesgo1.Cursor = MyLimitCursor
                Pesgo1.PeUserInterface.Cursor.Hand = 0
                Pesgo1.PeUserInterface.HotSpot.Data = False '20061115 New
                Pesgo1.PeUserInterface.HotSpot.GraphAnnotation = AnnotationHotSpot.None
                Pesgo1.PeUserInterface.HotSpot.XAxisLineAnnotation = AnnotationHotSpot.None '20061107 New hotspot
            Case 5    ' CursorLowerLimit:
                Pesgo1.Cursor = MyLimitCursor
                Pesgo1.PeUserInterface.Cursor.Hand = 0
                Pesgo1.PeUserInterface.HotSpot.Data = False '20061115 New
                Pesgo1.PeUserInterface.HotSpot.GraphAnnotation = AnnotationHotSpot.None
                Pesgo1.PeUserInterface.HotSpot.XAxisLineAnnotation = AnnotationHotSpot.None '20061107 New hotspot
            Case 6    ' CursorErase:
                Pesgo1.Cursor = Cursors.Cross
                ' Erase shows a cross over the chart and passes the erase cursor's handle to the
                ' chart's hand cursor setting.
                Pesgo1.PeUserInterface.Cursor.Hand = MyEraseCursor.Handle.ToInt32
                Pesgo1.PeUserInterface.HotSpot.Data = False '20061115 New
                Pesgo1.PeUserInterface.HotSpot.GraphAnnotation = CType(-1, AnnotationHotSpot)
                Pesgo1.PeUserInterface.HotSpot.XAxisLineAnnotation = CType(-1, AnnotationHotSpot) '20061107 New hotspot
            Case Else
                Pesgo1.Cursor = Cursors.Default
                Pesgo1.PeUserInterface.Cursor.Hand = 0
                Pesgo1.PeUserInterface.HotSpot.Data = True '20061115 New
                Pesgo1.PeUserInterface.HotSpot.GraphAnnotation = CType(-1, AnnotationHotSpot)
                Pesgo1.PeUserInterface.HotSpot.XAxisLineAnnotation = CType(-1, AnnotationHotSpot) '20061107 New hotspot
        End Select
    End Sub

#Region " Special Clicks "

    ''' <summary>
    ''' Turns on the first free marker slot as a normal marker at the clicked X, rounded and raised
    ''' to 0 if negative, with no delta and the label "M" plus its 1-based number. UserSettings then
    ''' snaps it to the nearest trace point through FindMarkerPoint. When every slot is already on,
    ''' a message is shown and nothing changes.
    ''' </summary>
    Private Sub ManualAddMarker(ByVal Freq As Double)
        'Objective: Draw a marker at this point
        Dim PermFreq As Double
        Dim j, Mnum As Integer

        PermFreq = Convert.FreqRound(Freq)
        Mnum = -1
        If PermFreq < 0 Then PermFreq = 0

        'Find next available marker
        For j = 0 To GlobalConst.EndMarker
            If G_Options.MState(j) = False Then
                Mnum = j
                Exit For
            End If
        Next

        If Mnum = -1 Then
            MsgBox("All markers are already turned on!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        'Assign direct clicks G_Options.MType to "0=normal marker"
        G_Options.MLabel(Mnum) = "M" & Mnum + 1
        G_Options.MType(Mnum) = 0 '= normal 
        G_Options.MFreq(Mnum) = PermFreq
        G_Options.MDelta(Mnum) = 0
        G_Options.MMode(Mnum) = 0
        G_Options.MState(Mnum) = True

        'Refresh plot
        UserSettings(G_Options)
    End Sub

    ''' <summary>
    ''' Adds a clicked point to the upper (0) or lower (1) limit. With the limit on, a copy one
    ''' point larger is made, the point is inserted before the first stored X greater than the click
    ''' (or appended), and the copy replaces the stored limit, now marked custom. Relative limits
    ''' store X minus RefX, and the new Y is stored absolute. With the limit off, a new flat limit
    ''' (NumPoints 0) is created at the click. Example: stored X {100, 200} and a click at 150 give
    ''' {100, 150, 200}.
    ''' </summary>
    Private Sub ManualAddLimit(ByVal UpDown As Integer, ByVal Freq As Double, ByVal Power As Double)
        'Objective: Insert this point in raw limit line
        'This is complicated, add possibility to add point in middle of limit, not only at end

        Dim PermFreq As Double
        Dim Custom As LimitDef
        Dim j, InsertIndex As Integer

        PermFreq = Convert.FreqRound(Freq)

        If G_Options.LState(UpDown) Then
            ''display limit
            'make sure there is room
            If G_Options.LStored(UpDown).NumPoints = GlobalConst.NumLimitPoints Then
                MsgBox("This limit line is full!", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            G_Options.LStored(UpDown).Custom = True
            Custom = New LimitDef(G_Options.LStored(UpDown).NumPoints + 1)
            'copy the present one into it so we can modify it
            CopyClass(Custom, G_Options.LStored(UpDown), True)
            'the first empty is is at the end
            Custom.NumPoints = Custom.NumPoints + 1

            ''determine the insert point
            InsertIndex = Custom.NumPoints
            'find insert point
            If Custom.Xrel = False Then
                For j = 0 To Custom.NumPoints - 1
                    If Custom.X(j) > PermFreq Then
                        InsertIndex = j
                        Exit For
                    End If
                Next j
            Else
                PermFreq = PermFreq - Custom.RefX
                For j = 0 To Custom.NumPoints - 1
                    If Custom.X(j) > PermFreq Then
                        InsertIndex = j
                        Exit For
                    End If
                Next j
            End If
            ' The shift runs from the end down to the insert slot, so no value is overwritten
            ' before it has moved.
            For j = Custom.NumPoints - 1 To InsertIndex Step -1
                Custom.X(j + 1) = Custom.X(j)
                Custom.Y(j + 1) = Custom.Y(j)
                Custom.Yrel(j + 1) = Custom.Yrel(j)
            Next
            Custom.X(InsertIndex) = PermFreq
            Custom.Y(InsertIndex) = Power
            Custom.Yrel(InsertIndex) = False
            'return the custom
            CopyClass(G_Options.LStored(UpDown), Custom, False)
        Else
            G_Options.LStored(UpDown) = New LimitDef(0)
            G_Options.LStored(UpDown).X(0) = PermFreq
            G_Options.LStored(UpDown).Y(0) = Power
            G_Options.LState(UpDown) = True
        End If

        UserSettings(G_Options)
    End Sub

    ''' <summary>
    ''' Maps an annotation index back to what it draws: marker indices turn that marker off, the
    ''' upper range turns the upper limit off, and any other index is taken as the lower limit.
    ''' </summary>
    Private Sub EraseAnnot(ByVal Index As Integer)

        Select Case Index
            Case GlobalConst.StartMarker To GlobalConst.EndMarker 'Marker
                G_Options.MState(Index) = False
            Case GlobalConst.StartUpper To GlobalConst.EndUpper 'Upper limit
                G_Options.LState(0) = False
            Case Else ' Lower limit
                G_Options.LState(1) = False
        End Select

        UserSettings(G_Options)
    End Sub

    ''' <summary>
    ''' Zooms about the clicked point: mode 1 halves both spans and any other value doubles them.
    ''' Example: an axis from 100 to 200 zoomed in at 150 becomes 125 to 175. X is clamped to
    ''' GlobalMinFreq..GlobalMaxFreq. Zooming out is refused when both ends would pass those bounds,
    ''' and zooming in when the span falls below two point spacings of the finest trace. On success
    ''' both axes switch to manual and the graph is replotted.
    ''' </summary>
    Private Sub DoZoom(ByVal InOrOut As Integer, ByVal Freq As Double, ByVal Power As Double)
        Dim Xmin, Xmax, Ymin, Ymax, Factor, Length, GraphPointFreq, GraphPointDelta, Lengthfactor As Double
        Dim CurrentTrace As Integer

        If InOrOut = 1 Then 'zoom in
            Lengthfactor = 0.5
        Else 'zoom out
            Lengthfactor = 2
        End If

        Length = Lengthfactor * (G_Options.Xmax - G_Options.Xmin)
        Xmin = Freq - (Length / 2)
        Xmax = Freq + (Length / 2)

        Factor = Lengthfactor * (G_Options.Ymax - G_Options.Ymin)
        Ymin = Power - (Factor / 2)
        Ymax = Power + (Factor / 2)

        'check everything for zoom in and out ability
        If Xmin < GlobalConst.GlobalMinFreq AndAlso Xmax > GlobalConst.GlobalMaxFreq Then
            MsgBox("Can't zoom out any further!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If Xmin < GlobalConst.GlobalMinFreq Then Xmin = GlobalConst.GlobalMinFreq
        If Xmin > GlobalConst.GlobalMaxFreq Then Xmin = GlobalConst.GlobalMaxFreq
        If Xmax < GlobalConst.GlobalMinFreq Then Xmax = GlobalConst.GlobalMinFreq
        If Xmax > GlobalConst.GlobalMaxFreq Then Xmax = GlobalConst.GlobalMaxFreq

        Length = Xmax - Xmin
        ' Finds the finest point spacing over all traces: 100 to 200 with Points 100 and 100 to
        ' 150 with Points 100 give 1 and 0.5, so the smallest allowed span is 1.
        GraphPointDelta = (G_Traces(0).StopFreq - G_Traces(0).StartFreq) / G_Traces(0).Points

        For CurrentTrace = 1 To G_Options.NumTraces
            GraphPointFreq = (G_Traces(CurrentTrace).StopFreq - G_Traces(CurrentTrace).StartFreq) / G_Traces(CurrentTrace).Points
            If GraphPointFreq < GraphPointDelta Then
                GraphPointDelta = GraphPointFreq
            End If
        Next

        If Length < (2 * GraphPointDelta) Then
            MsgBox("Can't zoom in any more!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' Values at or below -998 are lifted to -997, so the check after the conversion, which
        ' treats anything under -998 as an error, is set off only by the conversion itself.
        If Ymin <= -998 Then Ymin = -997
        If Ymax <= -998 Then Ymax = -997

        Ymin = Convert.U1toU2(Ymin, G_Options.Units, G_Options.Units, 0, 0)
        Ymax = Convert.U1toU2(Ymax, G_Options.Units, G_Options.Units, 0, 0)
        If Ymin < -998 OrElse Ymax < -998 Then
            MsgBox("Error 2070. Unit conversion error!")
            Exit Sub
        End If

        G_Options.Xauto = False
        G_Options.Yauto = False

        G_Options.Xmin = Convert.FreqRound(Xmin)
        G_Options.Xmax = Convert.FreqRound(Xmax)
        G_Options.Ymin = Ymin
        G_Options.Ymax = Ymax

        UserSettings(G_Options)
    End Sub

#End Region

    ''' <summary>
    ''' In default mode, clicking a trace point makes that trace active (sweep table refresh and
    ''' replot), then starts a trace drag. DragType 3 is set for DragEnter and DragDrop, and every
    ''' graph window accepts drops. DoDragDrop blocks until the drop or a cancel, after which drop
    ''' acceptance and cursors are reset. SetCursorMode turns data hotspots off in other modes; if
    ''' one still arrives, an error is shown.
    ''' </summary>
    Private Sub ClickTrace(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.DataHotSpotEventArgs) Handles Pesgo1.PeDataHotSpot

        'Found a graph command

        Dim ChildForms() As Form
        Dim ChildForm As GraphWind

        '----------------------------------------
        Select Case MainForm.CursorMode

            Case 0 ' CursorDefault
                'Choose trace, Make this trace current if it isn't now

                If e.SubsetIndex <> G_Options.ActiveTraceNum Then
                    G_Options.ActiveTraceNum = e.SubsetIndex
                    SweepDataTable(G_Options.ActiveTraceNum)
                    UserSettings(G_Options)
                End If

                MainForm.AllowDrop = True
                ChildForms = MainForm.MdiChildren
                For Each ChildForm In ChildForms
                    ChildForm.AllowDrop = True
                Next

                MainForm.Cursor = MyNoCursor
                Me.Cursor = MyNoCursor
                MainForm.DragType = 3
                ' The payload text only starts the drag; the receiving window reads what is
                ' dragged from the main form's DragType and DragNum and from the active child
                ' window.
                Me.DoDragDrop("Northwind Signal Hawk", DragDropEffects.Move)

                ChildForms = MainForm.MdiChildren
                For Each ChildForm In ChildForms
                    ChildForm.AllowDrop = False
                Next
                MainForm.AllowDrop = False
                MainForm.Cursor = Cursors.Default
                Me.Cursor = Cursors.Default

            Case Else
                MsgBox("Error 2080. Invalid mode.", MsgBoxStyle.Exclamation)
        End Select

    End Sub

    ''' <summary>
    ''' Handles clicks on graph annotations and vertical line annotations. In default mode it starts
    ''' a drag: the annotation index goes into DragNum, and its range selects DragType 2 (marker), 0
    ''' (upper limit) or 1 (lower limit) with the matching cursor. In erase mode it deletes the
    ''' clicked item through EraseAnnot.
    ''' </summary>
    Private Sub ClickMarkerLimit(ByVal sender As Object, ByVal e As GraphAnnotHotSpotEventArgs) Handles Pesgo1.PeVertLineAnnotHotSpot, Pesgo1.PeGraphAnnotHotSpot

        'Found a graph command

        Dim ChildForms() As Form
        Dim ChildForm As GraphWind

        '----------------------------------------
        Select Case MainForm.CursorMode

            Case 0 ' CursorDefault
                'regular hotspot
                'It's a marker or slope
                MainForm.AllowDrop = True
                ChildForms = MainForm.MdiChildren
                For Each ChildForm In ChildForms
                    ChildForm.AllowDrop = True
                Next

                MainForm.Cursor = MyNoCursor
                MainForm.DragNum = e.AnnotationIndex
                'choose type of click/drag
                Select Case e.AnnotationIndex
                    Case GlobalConst.StartMarker To GlobalConst.EndMarker ' Markers
                        Me.Cursor = MyMarkerCursor
                        MainForm.DragType = 2 'Marker
                    Case GlobalConst.StartUpper To GlobalConst.EndUpper 'Upper Limits
                        Me.Cursor = MyLimitCursor
                        MainForm.DragType = 0 'Upper Limit
                    Case Else 'Lower Limits
                        Me.Cursor = MyLimitCursor
                        MainForm.DragType = 1 'Lower Limit

                End Select

                'continue click
                Me.DoDragDrop("Northwind Signal Hawk", DragDropEffects.Move)

                'On return
                ChildForms = MainForm.MdiChildren
                For Each ChildForm In ChildForms
                    ChildForm.AllowDrop = False
                Next
                MainForm.AllowDrop = False
                MainForm.Cursor = Cursors.Default
                Me.Cursor = Cursors.Default

            Case 6 ' CursorErase 
                EraseAnnot(e.AnnotationIndex)

            Case Else
                MsgBox("Error 2090. Invalid mode.", MsgBoxStyle.Exclamation)

        End Select

    End Sub

    ''' <summary>
    ''' Handles plain clicks in the zoom, marker and limit modes. The screen mouse position is
    ''' converted to this window's client coordinates and then to data values. A right click only
    ''' activates this window when another child is active.
    ''' </summary>
    Private Sub ClickGraph(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick, Pesgo1.MouseClick
        'get pos
        Dim MyPt As Point = MousePosition
        Dim x, y As Double
        x = 0.0 : y = 0.0

        If e.Button = Windows.Forms.MouseButtons.Right Then
            'and return.  This program has no right button context menu.
            If MainForm.ActiveMdiChild.Handle <> Me.Handle Then
                Me.Activate()
            End If
            Exit Sub
        End If

        PointToXY(Me.PointToClient(MyPt), x, y)
        Select Case MainForm.CursorMode
            Case 1 To 2
                DoZoom(MainForm.CursorMode, x, y)

            Case 3 ' CursorMarker:
                ManualAddMarker(x)

            Case 4 ' CursorUpperLimit:
                ManualAddLimit(0, x, y)

            Case 5 ' CursorLowerLimit:
                ManualAddLimit(1, x, y)

        End Select

    End Sub

#Region " Menu Clicks "

    ''' <summary>
    ''' Routes the custom popup items to the matching main-form menu commands, so the popup and the
    ''' menu bar share one code path. The settings items first cancel any special cursor mode, then
    ''' open the options dialog on their tab.
    ''' </summary>
    Private Sub Pesgo1_PeCustomMenu(ByVal sender As Object, ByVal e As Gigasoft.ProEssentials.EventArg.CustomMenuEventArgs) Handles Pesgo1.PeCustomMenu
        'CustomMenuText(0) = "&Copy Trace"
        'CustomMenuText(1) = "&Paste Trace"
        'CustomMenuText(2) = "|"
        'CustomMenuText(3) = "&Marker Settings"
        'CustomMenuText(4) = "&Scale Settings"
        'CustomMenuText(5) = "&Plotting Settings"
        'CustomMenuText(6) = "|"
        'CustomMenuText(7) = "Return to &normal mode"
        'CustomMenuText(8) = "Zoom &In"
        'CustomMenuText(9) = "Zoom &Out"
        'CustomMenuText(10) = "&Autoscale"
        'CustomMenuText(11) = "Add &marker"
        'CustomMenuText(12) = "Add &upper limit"
        'CustomMenuText(13) = "Add &lower limit"
        'CustomMenuText(14) = "&Delete marker/limit"

        Select Case e.MenuIndex
            Case 0 'copy trace
                MainForm.CopyToolStripMenuItem.PerformClick()

            Case 1 'paste
                MainForm.PasteToolStripMenuItem.PerformClick()

            Case 3
                'G_Options
                If MainForm.CursorMode <> 0 Then MainForm.CancelCursors()
                OpenOption_Sub("rmarker")

            Case 4
                If MainForm.CursorMode <> 0 Then MainForm.CancelCursors()
                OpenOption_Sub("rscale")

            Case 5
                If MainForm.CursorMode <> 0 Then MainForm.CancelCursors()
                OpenOption_Sub("rplot")

            Case 7 'return to default mode
                MainForm.SelectToolStripMenuItem.PerformClick()

            Case 8 'zoom in
                MainForm.ZoomInToolStripMenuItem.PerformClick()

            Case 9 'zoom out
                MainForm.ZoomOutToolStripMenuItem.PerformClick()

            Case 10 'autoscale
                MainForm.AutoscaleToolStripMenuItem.PerformClick()

            Case 11 'add marker
                MainForm.AddMarkerToolStripMenuItem.PerformClick()

            Case 12 'add upper
                MainForm.AddUpperToolStripMenuItem.PerformClick()

            Case 13 'add lower
                MainForm.AddLowerToolStripMenuItem.PerformClick()

            Case 14 'delete
                MainForm.HideMarkerToolStripMenuItem.PerformClick()

            Case 2, 6
                'do nothing

            Case Else
                MsgBox("Error 2100. Invalid option", MsgBoxStyle.Exclamation)
        End Select
    End Sub

#End Region

#Region " Drag & Drop "

    ''' <summary>
    ''' Decides on DragEnter whether this window accepts the drag. The window where the drag began
    ''' is still the active MDI child, so moves within it are always allowed for markers and limits.
    ''' Another window refuses a limit it already has on, refuses a marker when all its slots are
    ''' on, and accepts traces. A trace dragged back onto its own window is refused.
    ''' </summary>
    Private Sub DragAcrossBorders(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter

        Dim i As Integer = 0
        Dim HasFreeSlot As Boolean = False

        Select Case MainForm.DragType
            Case 0, 1  'Upper\lower limit
                If MainForm.ActiveMdiChild.Handle = Me.Handle Then
                    e.Effect = DragDropEffects.Move
                    Me.Cursor = MyLimitCursor
                ElseIf G_Options.LState(MainForm.DragType) Then
                    e.Effect = DragDropEffects.None
                    Me.Cursor = MyNoCursor
                Else
                    e.Effect = DragDropEffects.Move
                    Me.Cursor = MyLimitCursor
                End If

            Case 2 '2 = Markers
                If MainForm.ActiveMdiChild.Handle = Me.Handle Then
                    e.Effect = DragDropEffects.Move
                    Me.Cursor = MyMarkerCursor
                Else
                    For i = 0 To GlobalConst.EndMarker
                        If G_Options.MState(i) = False Then
                            HasFreeSlot = True
                            Exit For
                        End If
                    Next
                    If HasFreeSlot = False Then
                        e.Effect = DragDropEffects.None
                        Me.Cursor = MyNoCursor
                    Else
                        e.Effect = DragDropEffects.Move
                        Me.Cursor = MyMarkerCursor
                    End If
                End If

            Case 3 '3 = trace cursor
                If MainForm.ActiveMdiChild.Handle = Me.Handle Then
                    e.Effect = DragDropEffects.None
                    Me.Cursor = MyNoCursor
                Else
                    e.Effect = DragDropEffects.Move
                    Me.Cursor = MyTraceCursor
                End If

            Case Else
                MsgBox("Error 2110. State error.", MsgBoxStyle.Exclamation)
        End Select

    End Sub

    ''' <summary>
    ''' Turning off the default drag cursors keeps the custom cursors set during the drag on screen.
    ''' </summary>
    Private Sub GraphWind_GiveFeedback(ByVal sender As System.Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles Me.GiveFeedback
        e.UseDefaultCursors = False
    End Sub

    ''' <summary>
    ''' Cancels the drag as soon as the mouse, in screen coordinates, leaves the bounds of the main
    ''' window.
    ''' </summary>
    Private Sub GraphWind_QueryContinueDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs) Handles Me.QueryContinueDrag
        Dim MainWindow As Form
        Dim ClickPt As Point

        MainWindow = Me.MdiParent
        ClickPt = MousePosition

        If ClickPt.X < MainWindow.Left OrElse ClickPt.X > MainWindow.Right OrElse ClickPt.Y < MainWindow.Top OrElse ClickPt.Y > MainWindow.Bottom Then
            e.Action = DragAction.Cancel
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Completes a drag on this window. The source is the active MDI child, still the window where
    ''' the drag began. The drop point arrives in screen coordinates and is converted to client
    ''' coordinates, then to data values. Limits: within one window the vertex is moved as
    ''' LimitFindCase classifies it; from another window the source's stored limit is copied and
    ''' turned on. Markers: same window moves the marker's X; another window copies it into the same
    ''' slot if free, else the first free slot, with no delta. Traces: the source's active trace is
    ''' appended.
    ''' </summary>
    Private Sub GraphWind_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim Source As GraphWind
        Dim ClickPt As Point
        Dim x As Double
        Dim LineCount, LimitCase As Integer
        Dim NewY As Double
        Dim Slot, FreeSlot As Integer

        x = 0.0 : NewY = 0.0
        LineCount = 0 : Slot = 0 : FreeSlot = 0

        Source = CType(MainForm.ActiveMdiChild, GraphWind)
        ClickPt.X = e.X : ClickPt.Y = e.Y

        PointToXY(Me.PointToClient(ClickPt), x, NewY)


        Select Case MainForm.DragType
            Case 0, 1  'Upper\lower limit
                LineCount = MainForm.DragType

                If MainForm.ActiveMdiChild.Handle = Me.Handle Then
                    LimitCase = LimitFindCase(LineCount, MainForm.DragNum, x)
                    MoveLimit(LineCount, MainForm.DragNum, x, NewY, LimitCase)
                Else    'comes from different window 
                    CopyClass(G_Options.LStored(LineCount), Source.G_Options.LStored(LineCount), False) 'AUSR149
                    G_Options.LState(LineCount) = True
                End If

            Case 2 '2 = Markers
                If MainForm.ActiveMdiChild.Handle = Me.Handle Then
                    G_Options.MFreq(MainForm.DragNum) = x
                Else
                    'copies into graph window
                    'Let G_Options.MType stay the same
                    If G_Options.MState(MainForm.DragNum) = False Then
                        FreeSlot = MainForm.DragNum
                    Else
                        For Slot = 0 To GlobalConst.EndMarker
                            If Not G_Options.MState(Slot) Then
                                FreeSlot = Slot
                                Exit For
                            End If
                        Next
                    End If
                    G_Options.MLabel(FreeSlot) = Source.G_Options.MLabel(MainForm.DragNum)
                    G_Options.MType(FreeSlot) = Source.G_Options.MType(MainForm.DragNum)
                    G_Options.MFreq(FreeSlot) = x
                    G_Options.MDelta(FreeSlot) = Source.G_Options.MDelta(MainForm.DragNum)
                    G_Options.MDelta(FreeSlot) = 0
                    G_Options.MState(FreeSlot) = True
                End If

            Case 3 '3 = trace cursor
                TracePaste(Source.G_Traces(Source.G_Options.ActiveTraceNum)) 'AUSR149

            Case 4

            Case 5

        End Select

        UserSettings(G_Options)
    End Sub

    ''' <summary>
    ''' Classifies a dragged limit vertex for MoveLimit. The annotation index becomes an LActive
    ''' index by subtracting the range start. LActive includes AddFakes' edge points, and neighbour
    ''' lookups skip over fake points. Flat limits return 1. A fake vertex returns 2 to 5, depending
    ''' on whether its left neighbour lies before Xmin and whether the drop lands outside its
    ''' neighbours. The first real vertex returns 6 if dropped past its right neighbour, else 7. The
    ''' last returns 8 if dropped before its left neighbour, else 9. Others return 10 outside their
    ''' neighbours, 11 inside. An exception returns -1.
    ''' </summary>
    Private Function LimitFindCase(ByVal LineCount As Integer, ByVal RawIndex As Integer, ByVal Freq As Double) As Integer
        Dim ActualIndex As Integer = 0
        Dim Raw, LowSurround, HiSurround As Double
        Raw = 0 : LowSurround = 0 : HiSurround = 0

        Try
            'Return values:
            'case 1: Flat Limit
            'case 2: First point in limit line - point clicked on left scale
            'case 3: First point in limit line - point clicked one point to the right of left scale
            'case 4: First point in limit line - point clicked somewhere between beginning and point 2
            'case 5: First point in limit line - point clicked on limit line between first and second point.
            'case 6: Last point
            'case 7: Last point - point clicked way off to the right
            'case 8: Last point - point clicked clearly to the right of next to last point
            'case 9: Last point - point clicked to the left of last point
            'case 10: inbetween points - point clicked outside of scan somewhere
            'case 11: inbetween points - point clicked between previous and next point

            If G_Options.LStored(LineCount).NumPoints = 0 Then
                LimitFindCase = 1
                Exit Function
            End If

            'find experiment case
            'get the value at point clicked
            'ActualIndex has already been reset to the index point of the limit line
            If LineCount = 0 Then
                ActualIndex = RawIndex - GlobalConst.StartUpper
            Else
                ActualIndex = RawIndex - GlobalConst.StartLower
            End If

            'get unmodified raw value at click
            'get undeleted values on either side
            Raw = Freq
            If (G_Options.LActive(LineCount).FakePt(ActualIndex)) Then
                'get active or raw
                LowSurround = G_Options.LActive(LineCount).X(ActualIndex - 1)
                HiSurround = G_Options.LActive(LineCount).X(ActualIndex + 1)
                If (LowSurround < G_Options.Xmin) Then
                    'next to scan edge
                    If (Raw < LowSurround OrElse Raw > HiSurround) Then
                        LimitFindCase = 2
                        Exit Function
                    Else
                        LimitFindCase = 3
                        Exit Function
                    End If
                Else
                    If (Raw < LowSurround OrElse Raw > HiSurround) Then
                        LimitFindCase = 4
                        Exit Function
                    Else
                        LimitFindCase = 5
                        Exit Function
                    End If
                End If
            Else
                If (ActualIndex = 0) Then
                    If (G_Options.LActive(LineCount).FakePt(ActualIndex + 1)) Then
                        HiSurround = G_Options.LActive(LineCount).X(ActualIndex + 2)
                    Else
                        HiSurround = G_Options.LActive(LineCount).X(ActualIndex + 1)
                    End If
                    If (Raw > HiSurround) Then
                        LimitFindCase = 6
                        Exit Function
                    Else
                        LimitFindCase = 7
                        Exit Function
                    End If
                End If
                If (ActualIndex = G_Options.LActive(LineCount).NumPoints) Then
                    If (G_Options.LActive(LineCount).FakePt(ActualIndex - 1)) Then
                        LowSurround = G_Options.LActive(LineCount).X(ActualIndex - 2)
                    Else
                        LowSurround = G_Options.LActive(LineCount).X(ActualIndex - 1)
                    End If
                    If (Raw < LowSurround) Then
                        LimitFindCase = 8
                        Exit Function
                    Else
                        LimitFindCase = 9
                        Exit Function
                    End If
                End If
                If (G_Options.LActive(LineCount).FakePt(ActualIndex - 1)) Then
                    LowSurround = G_Options.LActive(LineCount).X(ActualIndex - 2)
                Else
                    LowSurround = G_Options.LActive(LineCount).X(ActualIndex - 1)
                End If
                If (G_Options.LActive(LineCount).FakePt(ActualIndex + 1)) Then
                    HiSurround = G_Options.LActive(LineCount).X(ActualIndex + 2)
                Else
                    HiSurround = G_Options.LActive(LineCount).X(ActualIndex + 1)
                End If
                If (Raw < LowSurround OrElse Raw > HiSurround) Then
                    LimitFindCase = 10
                    Exit Function
                Else
                    LimitFindCase = 11
                    Exit Function
                End If
            End If

        Catch

            MsgBox("Error 2120. Unknown limit line error!")
        End Try

        Return -1
    End Function

    ''' <summary>
    ''' Writes a drop into LStored according to the case from LimitFindCase. Most cases map the
    ''' LActive index back by subtracting one when a fake point lies before it; cases 2 and 3 always
    ''' subtract one, and 1, 6 and 7 use the index as is. Cases 2, 4, 6, 8 and 10 move the point and
    ''' LimitResort reorders; 7, 9 and 11 move it in place. Cases 3 and 5 keep X and set Y on the
    ''' line through the drop and a neighbour. Relative values are stored against RefX or RefY: with
    ''' RefX 100, a drop at 120 is stored as 20.
    ''' </summary>
    Private Sub MoveLimit(ByVal LineCount As Integer, ByVal RawIndex As Integer, ByVal Freq As Double, ByVal Power As Double, ByVal LimitCase As Integer)
        Dim i, ActualIndex As Integer
        Dim ActualLeft, ActualRight, Ytemp, NewY As Double

        ActualIndex = 0 : ActualRight = 0 : ActualLeft = 0 : Ytemp = 0

        G_Options.LStored(LineCount).Custom = True
        If LineCount = 0 Then
            ActualIndex = RawIndex - GlobalConst.StartUpper
        Else
            ActualIndex = RawIndex - GlobalConst.StartLower
        End If

        Select Case LimitCase
            Case 1 'flat limit
                G_Options.LStored(LineCount).X(0) = Freq
                If G_Options.LStored(LineCount).Xrel Then G_Options.LStored(LineCount).X(0) = G_Options.LStored(LineCount).X(0) - G_Options.LStored(LineCount).RefX
                G_Options.LStored(LineCount).Y(0) = Power
                If G_Options.LStored(LineCount).Yrel(0) Then G_Options.LStored(LineCount).Y(0) = G_Options.LStored(LineCount).Y(0) - G_Options.LStored(LineCount).RefY

            Case 2 'first point on scale edge point clicked on scale edge 
                ActualIndex = ActualIndex - 1
                G_Options.LStored(LineCount).X(ActualIndex) = Freq
                If G_Options.LStored(LineCount).Xrel Then G_Options.LStored(LineCount).X(ActualIndex) = G_Options.LStored(LineCount).X(ActualIndex) - G_Options.LStored(LineCount).RefX
                G_Options.LStored(LineCount).Y(ActualIndex) = Power
                If G_Options.LStored(LineCount).Yrel(ActualIndex) Then G_Options.LStored(LineCount).Y(ActualIndex) = G_Options.LStored(LineCount).Y(ActualIndex) - G_Options.LStored(LineCount).RefY 'AUSN138 & AUSN138b & AUSN139 & AUSN139b
                LimitResort(LineCount, ActualIndex)

            Case 3 'first point on scale edge point clicked without fit
                ActualIndex = ActualIndex - 1
                'So pick up the slope index that gives this line
                ActualLeft = G_Options.LStored(LineCount).X(ActualIndex)
                ActualRight = G_Options.LStored(LineCount).X(ActualIndex + 1)
                If G_Options.LStored(LineCount).Xrel Then
                    ActualLeft = ActualLeft + G_Options.LStored(LineCount).RefX
                    ActualLeft = Convert.FreqRound(ActualLeft)
                    ActualRight = ActualRight + G_Options.LStored(LineCount).RefX
                    ActualRight = Convert.FreqRound(ActualRight)
                End If
                Ytemp = G_Options.LStored(LineCount).Y(ActualIndex + 1)
                If G_Options.LStored(LineCount).Yrel(ActualIndex + 1) Then
                    Ytemp = Ytemp + G_Options.LStored(LineCount).RefY
                End If
                ' Interp evaluates, at ActualLeft, the line through (Freq, Power) and
                ' (ActualRight, Ytemp), using the same argument order as in AddFakes.
                NewY = Convert.Interp(ActualLeft, Freq, ActualRight, Power, Ytemp)
                G_Options.LStored(LineCount).Y(ActualIndex) = NewY
                If G_Options.LStored(LineCount).Yrel(ActualIndex) Then
                    G_Options.LStored(LineCount).Y(ActualIndex) = G_Options.LStored(LineCount).Y(ActualIndex) - G_Options.LStored(LineCount).RefY
                End If

            Case 4 'point clicked between first point and point 2 without fit
                For i = 0 To ActualIndex - 1
                    If G_Options.LActive(LineCount).FakePt(i) Then
                        ActualIndex = ActualIndex - 1
                        Exit For
                    End If
                Next
                G_Options.LStored(LineCount).X(ActualIndex) = Freq
                If G_Options.LStored(LineCount).Xrel Then G_Options.LStored(LineCount).X(ActualIndex) = G_Options.LStored(LineCount).X(ActualIndex) - G_Options.LStored(LineCount).RefX
                G_Options.LStored(LineCount).Y(ActualIndex) = Power
                If G_Options.LStored(LineCount).Yrel(ActualIndex) Then G_Options.LStored(LineCount).Y(ActualIndex) = G_Options.LStored(LineCount).Y(ActualIndex) - G_Options.LStored(LineCount).RefY
                LimitResort(LineCount, ActualIndex)

            Case 5 ' point clicked between first point and point 2 
                For i = 0 To ActualIndex - 1
                    If G_Options.LActive(LineCount).FakePt(i) Then
                        ActualIndex = ActualIndex - 1
                        Exit For
                    End If
                Next
                'So pick up the slope index that gives this line
                ActualLeft = G_Options.LStored(LineCount).X(ActualIndex)
                ActualRight = G_Options.LStored(LineCount).X(ActualIndex - 1)
                If G_Options.LStored(LineCount).Xrel Then
                    ActualLeft = ActualLeft + G_Options.LStored(LineCount).RefX
                    ActualLeft = Convert.FreqRound(ActualLeft)
                    ActualRight = ActualRight + G_Options.LStored(LineCount).RefX
                    ActualRight = Convert.FreqRound(ActualRight)
                End If
                Ytemp = G_Options.LStored(LineCount).Y(ActualIndex - 1)
                If G_Options.LStored(LineCount).Yrel(ActualIndex - 1) Then
                    Ytemp = Ytemp + G_Options.LStored(LineCount).RefY
                End If
                NewY = Convert.Interp(ActualLeft, Freq, ActualRight, Power, Ytemp)
                G_Options.LStored(LineCount).Y(ActualIndex) = NewY
                If G_Options.LStored(LineCount).Yrel(ActualIndex) Then
                    G_Options.LStored(LineCount).Y(ActualIndex) = G_Options.LStored(LineCount).Y(ActualIndex) - G_Options.LStored(LineCount).RefY
                End If

            Case 6 ' last point clicked way off to right 
                G_Options.LStored(LineCount).X(ActualIndex) = Freq
                If G_Options.LStored(LineCount).Xrel Then G_Options.LStored(LineCount).X(ActualIndex) = G_Options.LStored(LineCount).X(ActualIndex) - G_Options.LStored(LineCount).RefX
                G_Options.LStored(LineCount).Y(ActualIndex) = Power
                If G_Options.LStored(LineCount).Yrel(ActualIndex) Then G_Options.LStored(LineCount).Y(ActualIndex) = G_Options.LStored(LineCount).Y(ActualIndex) - G_Options.LStored(LineCount).RefY
                LimitResort(LineCount, ActualIndex)

            Case 7 'last Point point clicked way off to right without fit
                G_Options.LStored(LineCount).X(ActualIndex) = Freq
                If G_Options.LStored(LineCount).Xrel Then G_Options.LStored(LineCount).X(ActualIndex) = G_Options.LStored(LineCount).X(ActualIndex) - G_Options.LStored(LineCount).RefX
                G_Options.LStored(LineCount).Y(ActualIndex) = Power
                If G_Options.LStored(LineCount).Yrel(ActualIndex) Then G_Options.LStored(LineCount).Y(ActualIndex) = G_Options.LStored(LineCount).Y(ActualIndex) - G_Options.LStored(LineCount).RefY

            Case 8 'last point when P(last B) immediately clickedLS(LineCount) 
                For i = 0 To ActualIndex - 1
                    If G_Options.LActive(LineCount).FakePt(i) Then
                        ActualIndex = ActualIndex - 1
                        Exit For
                    End If
                Next
                G_Options.LStored(LineCount).X(ActualIndex) = Freq
                If G_Options.LStored(LineCount).Xrel Then G_Options.LStored(LineCount).X(ActualIndex) = G_Options.LStored(LineCount).X(ActualIndex) - G_Options.LStored(LineCount).RefX
                G_Options.LStored(LineCount).Y(ActualIndex) = Power
                If G_Options.LStored(LineCount).Yrel(ActualIndex) Then G_Options.LStored(LineCount).Y(ActualIndex) = G_Options.LStored(LineCount).Y(ActualIndex) - G_Options.LStored(LineCount).RefY
                LimitResort(LineCount, ActualIndex)

            Case 9 ' last point when P(last B) clicked without fit
                For i = 0 To ActualIndex - 1
                    If G_Options.LActive(LineCount).FakePt(i) Then
                        ActualIndex = ActualIndex - 1
                        Exit For
                    End If
                Next
                G_Options.LStored(LineCount).X(ActualIndex) = Freq
                If G_Options.LStored(LineCount).Xrel Then G_Options.LStored(LineCount).X(ActualIndex) = G_Options.LStored(LineCount).X(ActualIndex) - G_Options.LStored(LineCount).RefX
                G_Options.LStored(LineCount).Y(ActualIndex) = Power
                If G_Options.LStored(LineCount).Yrel(ActualIndex) Then G_Options.LStored(LineCount).Y(ActualIndex) = G_Options.LStored(LineCount).Y(ActualIndex) - G_Options.LStored(LineCount).RefY

            Case 10 'point clicked between certain other points
                For i = 0 To ActualIndex - 1
                    If G_Options.LActive(LineCount).FakePt(i) Then
                        ActualIndex = ActualIndex - 1
                        Exit For
                    End If
                Next
                G_Options.LStored(LineCount).X(ActualIndex) = Freq
                If G_Options.LStored(LineCount).Xrel Then G_Options.LStored(LineCount).X(ActualIndex) = G_Options.LStored(LineCount).X(ActualIndex) - G_Options.LStored(LineCount).RefX
                G_Options.LStored(LineCount).Y(ActualIndex) = Power
                If G_Options.LStored(LineCount).Yrel(ActualIndex) Then G_Options.LStored(LineCount).Y(ActualIndex) = G_Options.LStored(LineCount).Y(ActualIndex) - G_Options.LStored(LineCount).RefY
                LimitResort(LineCount, ActualIndex)

            Case 11 'point clicked between certain other points without fit
                For i = 0 To ActualIndex - 1
                    If G_Options.LActive(LineCount).FakePt(i) Then
                        ActualIndex = ActualIndex - 1
                        Exit For
                    End If
                Next
                G_Options.LStored(LineCount).X(ActualIndex) = Freq
                If G_Options.LStored(LineCount).Xrel Then G_Options.LStored(LineCount).X(ActualIndex) = G_Options.LStored(LineCount).X(ActualIndex) - G_Options.LStored(LineCount).RefX
                G_Options.LStored(LineCount).Y(ActualIndex) = Power
                If G_Options.LStored(LineCount).Yrel(ActualIndex) Then G_Options.LStored(LineCount).Y(ActualIndex) = G_Options.LStored(LineCount).Y(ActualIndex) - G_Options.LStored(LineCount).RefY

            Case -1

            Case Else
                MsgBox("Error 2130. Limit error!")

        End Select

    End Sub

    ''' <summary>
    ''' Moves the point at MovedIndex to its place in ascending X order, carrying its Y, fake flag
    ''' and relative-Y flag. The other points are copied in order, and the moved point is inserted
    ''' before the first larger X, or placed last if none is larger. Example: X {10, 20, 30, 40}
    ''' with index 0 changed to 35 becomes {20, 30, 35, 40}. A point with the same X as another is
    ''' placed after it.
    ''' </summary>
    Private Sub LimitResort(ByVal LineCount As Integer, ByVal MovedIndex As Integer)
        Dim PermanentX As Double
        Dim WorkingX(), WorkingY() As Double
        Dim j, SortedIndex As Integer
        Dim Found As Boolean
        Dim PermanentNum_Points As Integer
        Dim WorkingFake(), WorkingYrel() As Boolean

        'Reset limit testing vars to new point value
        PermanentNum_Points = G_Options.LStored(LineCount).NumPoints

        ReDim WorkingX(PermanentNum_Points)
        ReDim WorkingY(PermanentNum_Points)
        ReDim WorkingFake(PermanentNum_Points)
        ReDim WorkingYrel(PermanentNum_Points)

        'Throw away all undeleted points and restore them at end of pass
        PermanentX = G_Options.LStored(LineCount).X(MovedIndex)

        Found = False

        'OK, now put the limit back 
        For j = 0 To PermanentNum_Points
            If j <> MovedIndex Then
                If Not Found AndAlso (PermanentX < G_Options.LStored(LineCount).X(j)) Then
                    'Insert the moved point at the sort index
                    WorkingX(SortedIndex) = PermanentX
                    WorkingY(SortedIndex) = G_Options.LStored(LineCount).Y(MovedIndex)
                    WorkingFake(SortedIndex) = G_Options.LStored(LineCount).FakePt(MovedIndex)
                    WorkingYrel(SortedIndex) = G_Options.LStored(LineCount).Yrel(MovedIndex)

                    SortedIndex += 1
                    Found = True
                End If

                WorkingX(SortedIndex) = G_Options.LStored(LineCount).X(j)
                WorkingY(SortedIndex) = G_Options.LStored(LineCount).Y(j)
                WorkingFake(SortedIndex) = G_Options.LStored(LineCount).FakePt(j)
                WorkingYrel(SortedIndex) = G_Options.LStored(LineCount).Yrel(j)
                SortedIndex += 1
            End If
        Next

        'Catch case where point should go at end of line
        If Found = False Then
            WorkingX(PermanentNum_Points) = PermanentX
            WorkingY(PermanentNum_Points) = G_Options.LStored(LineCount).Y(MovedIndex)
            WorkingFake(PermanentNum_Points) = G_Options.LStored(LineCount).FakePt(MovedIndex)
            WorkingYrel(PermanentNum_Points) = G_Options.LStored(LineCount).Yrel(MovedIndex)
        End If

        'Now put the sort list back where it belongs
        For j = 0 To PermanentNum_Points
            G_Options.LStored(LineCount).X(j) = WorkingX(j)
            G_Options.LStored(LineCount).Y(j) = WorkingY(j)
            G_Options.LStored(LineCount).FakePt(j) = WorkingFake(j)
            G_Options.LStored(LineCount).Yrel(j) = WorkingYrel(j)
        Next j

    End Sub

    ''' <summary>
    ''' Copies the active trace into Output; with Delete it then removes that trace, or closes the
    ''' window when it was the only trace.
    ''' </summary>
    Friend Sub TraceCutCopy(ByRef Output As SingleTrace, Optional ByVal Delete As Boolean = False)

        CopyClass(Output, G_Traces(G_Options.ActiveTraceNum))
        If Delete Then DelPrep()

    End Sub

    Friend Sub DelPrep()
        If G_Options.NumTraces = 0 Then
            Me.Close()
        Else
            TraceDelete()
        End If
    End Sub

    ''' <summary>
    ''' Removes the active trace by shifting later traces down one slot, shrinking the array and
    ''' decreasing NumTraces, then rebuilds the graph. The active index moves to the previous trace
    ''' unless it was 0. Example: three traces with trace 1 active: trace 2 is copied into slot 1,
    ''' two traces remain, and trace 0 becomes active.
    ''' </summary>
    Friend Sub TraceDelete()

        Dim i As Integer = 0

        For i = G_Options.ActiveTraceNum + 1 To G_Options.NumTraces
            CopyClass(G_Traces(i - 1), G_Traces(i))
        Next

        ReDim Preserve _Trace(G_Options.NumTraces - 1)
        G_Options.NumTraces -= 1
        If G_Options.ActiveTraceNum <> 0 Then
            G_Options.ActiveTraceNum -= 1 'AUSR117
        End If

        CreateGraph(_Trace, G_Options)
    End Sub

    ''' <summary>
    ''' Appends a copy of a trace and rebuilds. GraphPoints grows to the new trace's last index when
    ''' that is larger, because PopulateGraph sizes every subset from GraphPoints. The active trace
    ''' does not change.
    ''' </summary>
    Friend Sub TracePaste(ByVal Input As SingleTrace)

        ReDim Preserve _Trace(G_Options.NumTraces + 1)
        G_Traces(G_Options.NumTraces + 1) = New SingleTrace
        CopyClass(G_Traces(G_Options.NumTraces + 1), Input)
        G_Options.NumTraces += 1

        If Input.Points > G_Options.GraphPoints Then
            G_Options.GraphPoints = Input.Points
        End If

        CreateGraph(_Trace, G_Options)
    End Sub

#End Region

#Region "ChildForm Functions"

    ''' <summary>
    ''' Ends any special cursor mode, then asks whether to save before closing. Yes saves through
    ''' the main form and cancels the close if saving fails, No closes without saving, and any other
    ''' answer cancels. Cancelling works by throwing into the Catch, which sets e.Cancel. A
    ''' maximised window is restored to normal as it closes.
    ''' </summary>
    Private Sub GraphWind_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Dim Saved As Boolean = False

        Try
            If MainForm.CursorMode <> 0 Then MainForm.CancelCursors()
            Select Case MsgBox("Do you want to save the changes to " & G_Options.FileName & "?", MsgBoxStyle.Critical Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)
                Case MsgBoxResult.Yes
                    Saved = MainForm.SaveOne(G_Options.FileName, Me, GlobalConst.Const_LatestFormatRev)
                    If Not Saved Then Throw New Exception

                Case MsgBoxResult.No
                    'do nothing
                Case Else
                    Throw New Exception
            End Select
        Catch ex As Exception
            e.Cancel = True
            Exit Sub
        End Try

        If WindowState = FormWindowState.Maximized Then WindowState = FormWindowState.Normal

    End Sub

    ''' <summary>
    ''' Reports whether the graph differs from its file. The traces are copied and formatted into
    ''' text with the writer chosen by Local_Success, NumTraces and the file extension, then
    ''' compared with the file's current contents. Any error, such as a missing file, shows the
    ''' message and returns True, so an unreadable file counts as changed.
    ''' </summary>
    Private Function HasGraphChanged() As Boolean
        Dim i As Integer
        Dim Local_Compare As Boolean
        Dim Old_Name As String
        Dim Count As Integer
        Dim Local_TraceArray() As SingleTrace
        Dim Holder As New System.Text.StringBuilder("", GlobalConst.Const_TraceFileSize)
        Dim Local_Success As Boolean
        Dim Saved_String As String

        Dim HoldTrace() As SingleTrace = {New SingleTrace}

        Local_TraceArray = HoldTrace
        Count = G_Options.NumTraces
        Old_Name = G_Options.FileName
        Local_Success = True

        Try
            'Create a local copy of the traces
            ReDim Local_TraceArray(Count)
            For i = 0 To Count
                Local_TraceArray(i) = New SingleTrace
                CopyClass(Local_TraceArray(i), G_Traces(i))
            Next

            If Local_Success Then
                MainForm.Format100(G_Options, Local_TraceArray, Holder)
            ElseIf (G_Options.NumTraces = 0 AndAlso IO.Path.GetExtension(Old_Name) = ".shf") Then
                MainForm.Format50(G_Options, Local_TraceArray, Holder)
            Else
                MainForm.Format51(G_Options, Local_TraceArray, Holder)
            End If

            Saved_String = IO.File.ReadAllText(Old_Name)
            'Return False if Strings are equal, True if strings are different
            Local_Compare = (String.Equals(Saved_String, Holder.ToString) = False)

            Return Local_Compare
        Catch ex As Exception
            MsgBox(ex.Message)
            Return True
        End Try

    End Function

    ''' <summary>
    ''' Every time this window becomes active, it re-enables the main commands and sets the
    ''' measurement menus, because those menus are shared by all child windows.
    ''' </summary>
    Friend Sub GraphWind_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        MainForm.EnableCommands(True)
        EnableMeasureCommands()

        MainForm.ToolsToolStripMenuItem.Visible = True

    End Sub

    ''' <summary>
    ''' Hides the measurement menus and buttons. General commands are disabled only when MdiChildren
    ''' has at most one entry, which is taken to mean no other graph remains.
    ''' </summary>
    Private Sub GraphWind_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        MainForm.MeasurementsToolStripMenuItem.Visible = False
        MainForm.DTFSettingsToolStripMenuItem.Visible = False
        MainForm.MatchButton.Visible = False
        MainForm.DTFButton.Visible = False
        MainForm.CableButton.Visible = False
        MainForm.SmithButton.Visible = False
        MainForm.DTFWizButton.Visible = False
        MainForm.ToolStripSeparator9.Visible = False
        If MainForm.MdiChildren.Length <= 1 Then
            MainForm.EnableCommands(False)
        End If
    End Sub

#End Region

End Class
