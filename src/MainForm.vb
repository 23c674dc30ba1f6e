''' <summary>
''' The main window: an MDI parent holding one GraphWind per opened trace file, with the menus and
''' tool buttons that drive them, and the reader and writers of the trace files.
''' </summary>
Partial Class MainForm

    ''' <summary>0 select, 1 zoom in, 2 zoom out, 3 add marker, 4 add upper limit, 5 add lower limit, 6 delete.</summary>
    Friend CursorMode As Integer = 0
    ''' <summary>What a drag between graph windows carries: 0 upper limit, 1 lower limit, 2 marker, 3 trace; DragNum is its annotation slot.</summary>
    Friend DragType As Integer = 0
    Friend DragNum As Integer = 0
    Friend G_GridLines As Integer = 0
    ''' <summary>
    ''' FieldValue parses every non-frequency double in a trace file with this culture. It is taken
    ''' from the current culture when the form is created.
    ''' </summary>
    Friend PCCulture As Globalization.CultureInfo = Globalization.CultureInfo.CurrentCulture
    ''' <summary>
    ''' The leading backslash lets this be appended straight onto a folder path with &amp;, as in
    ''' NowFileDir and the antenna list path.
    ''' </summary>
    Friend MyPCToolDir As String = "\SignalHawk PCTool"
    Friend MyDocumentsDir As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    ''' <summary>The "My Lists" folder ships beside the program, under MyPCToolDir.</summary>
    Friend ProgramDataDir As String = My.Application.Info.DirectoryPath
    ''' <summary>
    ''' Empty until a file is opened or saved. It is used as the starting folder of the open, save
    ''' and export dialogs, so they start wherever the dialog chooses until then.
    ''' </summary>
    Friend StartTraceDir As String = ""
    ''' <summary>
    ''' Updated with StartTraceDir on every successful open or save, and after a download that was
    ''' saved to a PC folder.
    ''' </summary>
    Friend NowFileDir As String = MyDocumentsDir & MyPCToolDir
    ''' <summary>
    ''' Holds the last cut or copied trace. While it is Nothing, Paste does nothing. Each cut or
    ''' copy replaces it with a new SingleTrace.
    ''' </summary>
    Private TraceClip As SingleTrace = Nothing
    ''' <summary>
    ''' The MDI child FollowActiveGraph saw last. Comparing against it lets that handler act only
    ''' when the active child really changes.
    ''' </summary>
    Private LastActive As Form = Nothing

    ''' <summary>
    ''' ReadTraceFile compares the first line of a file with this text exactly, so any change here
    ''' makes older files unreadable.
    ''' </summary>
    Private Const FileHeader As String = "SignalHawk PCTool trace file"
    ''' <summary>Fields written as frequencies through FreqStr (a whole number of Hz); other doubles go through _ToStr.</summary>
    Private Shared ReadOnly FreqFields() As String = {"StartFreq", "StopFreq", "BandStart", "BandStop", "BandSpan", "BandCenter", "Xmin", "Xmax", "MFreq", "X", "RefX"}

    ''' <summary>
    ''' Nothing when no child is active or the active child is not a GraphWind. Every command checks
    ''' for Nothing before using the result.
    ''' </summary>
    Private Function ActiveGraph() As GraphWind
        Return TryCast(ActiveMdiChild, GraphWind)
    End Function

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Commands start disabled. The Idle handler is attached before the start files open, so
        ' the first idle after a graph appears turns them on.
        EnableCommands(False)
        AddHandler Application.Idle, AddressOf FollowActiveGraph
        OpenStartFiles()
    End Sub

    ''' <summary>
    ''' Opens the files of StartFile, whose arguments are joined by spaces: the pieces are joined
    ''' again until they name a file, so that paths holding spaces open too.
    ''' </summary>
    Friend Sub OpenStartFiles()
        ' Example: "C:\My Traces\a.shf b.shf" splits into "C:\My", "Traces\a.shf" and "b.shf".
        ' "C:\My" is not a file, so it becomes "C:\My ", and the next piece completes "C:\My
        ' Traces\a.shf", which opens. Then "b.shf" is tried alone.
        Dim Name As String = ""
        For Each Part As String In My.Application.StartFile.Split(" "c)
            Name &= Part
            If IO.File.Exists(Name) Then
                OpenOne(Name)
                Name = ""
            ElseIf Name <> "" Then
                Name &= " "
            End If
        Next
        ' A leftover that never matched a file is still passed to OpenOne, which reports why it
        ' cannot be opened. An empty start string leaves nothing to open.
        If Name.Trim <> "" Then OpenOne(Name.Trim)
    End Sub

    ''' <summary>
    ''' Under Mono a graph's Activated, and MdiChildActivate, come only when it is first shown: when
    ''' the active graph changes or closes, the commands are set here as GraphWind_Activated and
    ''' GraphWind_FormClosed set them, once the events of the change are done.
    ''' </summary>
    Private Sub FollowActiveGraph(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Runs at every idle moment, so the cheap reference test comes first and everything else
        ' is skipped while nothing has changed.
        If ActiveMdiChild Is LastActive Then Exit Sub
        LastActive = ActiveMdiChild
        ' With no graph active, every command is turned off. Otherwise the graph's own Activated
        ' handler sets them, with this form as sender.
        If ActiveGraph() Is Nothing Then EnableCommands(False) Else ActiveGraph().GraphWind_Activated(Me, e)
    End Sub

#Region " Commands "

    Friend Sub EnableCommands(ByVal Enable As Boolean)
        For Each Item As ToolStripItem In New ToolStripItem() {SaveToolStripMenuItem, SaveAsToolStripMenuItem, CloseToolStripMenuItem, ExportTextToolStripMenuItem, ExportGraphicToolStripMenuItem, CutToolStripMenuItem, CopyToolStripMenuItem, PasteToolStripMenuItem}
            Item.Enabled = Enable
        Next
        ' The Tools menu is hidden rather than greyed out while no graph is active.
        ToolsToolStripMenuItem.Visible = Enable
        ' Only disabling hides the Measurements menu and the VNA buttons and clears the coordinate
        ' readout. Enabling leaves those to EnableVnaCommands and EnableSaCommands.
        If Not Enable Then
            MeasurementsToolStripMenuItem.Visible = False
            EnableVnaCommands(False)
            CoordLabel.Text = ""
        End If
    End Sub

    Friend Sub EnableVnaCommands(ByVal Enable As Boolean)
        ' The separator is in the list so it shows and hides together with the buttons it sets
        ' apart.
        For Each Item As ToolStripItem In New ToolStripItem() {MatchButton, DTFButton, CableButton, SmithButton, ToolStripSeparator9, DTFWizButton}
            Item.Visible = Enable
        Next
    End Sub

    Friend Sub EnableSaCommands(ByVal Enable As Boolean)
        ' There are no spectrum-analyser items of its own. Turning SA commands on simply hides the
        ' VNA buttons, and turning them off shows them.
        EnableVnaCommands(Not Enable)
    End Sub

    ''' <summary>
    ''' The order must match the CursorMode numbers 0 to 6, because ModeItem_Click uses an item's
    ''' index as the mode.
    ''' </summary>
    Private Function ModeItems() As ToolStripMenuItem()
        Return New ToolStripMenuItem() {SelectToolStripMenuItem, ZoomInToolStripMenuItem, ZoomOutToolStripMenuItem, AddMarkerToolStripMenuItem, AddUpperToolStripMenuItem, AddLowerToolStripMenuItem, HideMarkerToolStripMenuItem}
    End Function

    Private Sub SetMode(ByVal Mode As Integer)
        CursorMode = Mode
        ' Exactly the item at index Mode is checked. A Mode outside 0 to 6 leaves every item
        ' unchecked.
        For i As Integer = 0 To ModeItems.Length - 1
            ModeItems(i).Checked = (i = Mode)
        Next
        ' Every graph window is told, not just the active one, so all graphs share the one cursor
        ' mode.
        For Each Child As Form In MdiChildren
            If TypeOf Child Is GraphWind Then CType(Child, GraphWind).SetCursorMode()
        Next
    End Sub

    Friend Sub CancelCursors()
        SetMode(0)
    End Sub

    Private Sub ModeItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectToolStripMenuItem.Click, ZoomInToolStripMenuItem.Click, ZoomOutToolStripMenuItem.Click, AddMarkerToolStripMenuItem.Click, AddUpperToolStripMenuItem.Click, AddLowerToolStripMenuItem.Click, HideMarkerToolStripMenuItem.Click
        ' IndexOf finds the clicked item's position in a freshly built ModeItems array, and that
        ' position becomes the mode.
        SetMode(Array.IndexOf(ModeItems, sender))
    End Sub

    Private Sub AutoscaleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoscaleToolStripMenuItem.Click
        If ActiveGraph() IsNot Nothing Then ActiveGraph().Autoscale_Sub()
    End Sub

    Private Sub OptionItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem.Click, ScaleSettingsToolStripMenuItem.Click, PlotSettingsToolStripMenuItem.Click, MarkerSettingsToolStripMenuItem.Click
        If ActiveGraph() Is Nothing Then Exit Sub
        ' Any cursor mode other than select is dropped back to select before a settings dialog
        ' opens.
        If CursorMode <> 0 Then CancelCursors()
        ' Each settings item opens its own page key. The general Options item falls through to
        ' "options".
        If sender Is ScaleSettingsToolStripMenuItem Then
            ActiveGraph().OpenOption_Sub("rscale")
        ElseIf sender Is PlotSettingsToolStripMenuItem Then
            ActiveGraph().OpenOption_Sub("rplot")
        ElseIf sender Is MarkerSettingsToolStripMenuItem Then
            ActiveGraph().OpenOption_Sub("rmarker")
        Else
            ActiveGraph().OpenOption_Sub("options")
        End If
    End Sub

    Private Sub CutCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click, CutToolStripMenuItem.Click
        If ActiveGraph() Is Nothing Then Exit Sub
        ' A fresh object is filled on each cut or copy, so the previous clip is discarded rather
        ' than overwritten.
        TraceClip = New SingleTrace
        ' The second argument is True only for Cut.
        ActiveGraph().TraceCutCopy(TraceClip, sender Is CutToolStripMenuItem)
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        ' The same TraceClip object is handed over on every paste.
        If ActiveGraph() IsNot Nothing AndAlso TraceClip IsNot Nothing Then ActiveGraph().TracePaste(TraceClip)
    End Sub

    ''' <summary>Match (1), DTF (2) or cable loss (3) through SetUnitsAndScale's MeasID branches; the X axis is rebuilt for the new measurement.</summary>
    Private Sub Measurement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MatchButton.Click, DTFButton.Click, CableButton.Click, MatchToolStripMenuItem.Click, DTFToolStripMenuItem.Click, CableLossToolStripMenuItem.Click
        Dim Graph As GraphWind = ActiveGraph()
        If Graph Is Nothing Then Exit Sub
        ' The Smith chart is closed first, so the new measurement is shown on the ordinary chart.
        Graph.EndSmith()
        Dim NewOptions As New GraphOptions
        ' The change is made on a copy of the graph's options and applied through UserSettings,
        ' which then rebuilds the graph from the copy.
        CopyClass(NewOptions, Graph.G_Options)
        If sender Is MatchButton OrElse sender Is MatchToolStripMenuItem Then
            NewOptions.MeasID = GlobalConst.ID_Match
        ElseIf sender Is DTFButton OrElse sender Is DTFToolStripMenuItem Then
            NewOptions.MeasID = GlobalConst.ID_DTF
        Else
            NewOptions.MeasID = GlobalConst.ID_Cable
        End If
        ' Xauto is forced on so the X axis is rescaled for the new measurement instead of keeping
        ' the old range.
        NewOptions.Xauto = True
        Graph.UserSettings(NewOptions)
        Graph.Redraw()
    End Sub

    Private Sub Smith_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SmithButton.Click, SmithToolStripMenuItem.Click
        Dim Graph As GraphWind = ActiveGraph()
        If Graph Is Nothing Then Exit Sub
        ' Toggles: a graph already in Smith mode leaves it, and any other graph enters it.
        If Graph.G_Options.SmithMode Then Graph.EndSmith() Else Graph.DoSmith()
    End Sub

    Private Sub DTF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTFWizButton.Click, DTFSettingsToolStripMenuItem.Click
        If ActiveGraph() IsNot Nothing Then ActiveGraph().OpenDTF_Sub()
    End Sub

    ''' <summary>
    ''' On OK the edited list is written back under its header line, blank rows left out; with a
    ''' field-strength graph active, the chosen antenna goes to its trace and the graph is redrawn with the new gain.
    ''' </summary>
    Private Sub AntennaListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AntennaListToolStripMenuItem.Click
        ' The graph is captured before the modal dialog opens, so the antenna goes to the graph
        ' that was active when the menu was chosen.
        Dim Graph As GraphWind = ActiveGraph()
        Dim Editor As New AntennaListEditor
        ' Cancelling the editor writes nothing and changes no graph.
        If Editor.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        ' The first line rebuilds the header from the grid's column header texts.
        Dim Lines As New List(Of String) From {String.Join(",", Editor.DataGridView1.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))}
        For Each Row As DataGridViewRow In Editor.DataGridView1.Rows
            ' Cells are joined with commas as they stand. An empty cell gives an empty field, so
            ' the grid's blank new row becomes ",,,".
            Dim Line As String = String.Join(",", Row.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)))
            ' Rows that are only commas and spaces, such as ", ,", trim to "" and are left out.
            If Line.Trim(","c, " "c) <> "" Then Lines.Add(Line)
        Next
        ' The whole list file is overwritten in the "My Lists" folder beside the program.
        IO.File.WriteAllLines(ProgramDataDir & MyPCToolDir & "\My Lists\AntennaTypeSettings.csv", Lines)
        If Graph Is Nothing OrElse Editor.CurrentAntennaName Is Nothing Then Exit Sub
        ' Only field-strength graphs take an antenna. Other measurements only get the list saved.
        If Graph.G_Options.MeasID <> GlobalConst.ID_FieldStr Then Exit Sub
        Dim Chosen() As SingleTrace = {New SingleTrace}
        ' Graph(0) is copied so that only the antenna fields of the new trace differ from trace 0.
        CopyClass(Chosen(0), Graph(0))
        Chosen(0).MeasString1 = Editor.CurrentAntennaName
        ' Val reads the leading number and ignores the rest: "12.5 dBi" gives 12.5, and text with
        ' no leading number gives 0.
        Chosen(0).MeasDoub1 = Val(Editor.CurrentAntennaStart)
        Chosen(0).MeasDoub2 = Val(Editor.CurrentAntennaEnd)
        Chosen(0).MeasDoub3 = Val(Editor.CurrentAntennaGain)
        Graph.CopyFSTrace(Chosen, Graph.G_Options)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        My.Forms.AboutBox.ShowDialog(Me)
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

#End Region

#Region " Files "

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        ' On first use StartTraceDir is empty and the dialog picks its own folder.
        OpenFileDialog1.InitialDirectory = StartTraceDir
        If OpenFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        ' Each selected file is opened on its own, so one bad file is reported and the others
        ' still open.
        For Each Name As String In OpenFileDialog1.FileNames
            OpenOne(Name)
        Next
    End Sub

    ''' <summary>Opens a trace file as a graph window, or says why it can't and opens none.</summary>
    Friend Function OpenOne(ByVal FileName As String) As GraphWind
        Dim Options As GraphOptions = Nothing
        Dim Traces() As SingleTrace = Nothing
        Try
            ' The file is read completely before any window exists, so a failed read leaves no
            ' empty graph behind.
            ReadTraceFile(FileName, Options, Traces)
        Catch ex As Exception
            MsgBox("Unable to open " & FileName & ControlChars.NewLine & ex.Message, MsgBoxStyle.Exclamation)
            Return Nothing
        End Try
        ' The folder is remembered only after a successful read, for the next open or save dialog.
        StartTraceDir = IO.Path.GetDirectoryName(IO.Path.GetFullPath(FileName))
        NowFileDir = StartTraceDir
        Dim Graph As New GraphWind
        ' MdiParent is set before CreateGraph, so the graph is built as a child of this window.
        Graph.MdiParent = Me
        Graph.CreateGraph(Traces, Options)
        Return Graph
    End Function

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        ' Save reuses the name the graph was opened or last saved under and always writes the
        ' latest revision.
        If ActiveGraph() IsNot Nothing Then SaveOne(ActiveGraph().G_Options.FileName, ActiveGraph(), GlobalConst.Const_LatestFormatRev)
    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim Graph As GraphWind = ActiveGraph()
        If Graph Is Nothing Then Exit Sub
        SaveFileDialog1.InitialDirectory = StartTraceDir
        ' Only the file name is suggested. The folder comes from StartTraceDir.
        SaveFileDialog1.FileName = IO.Path.GetFileName(Graph.G_Options.FileName)
        ' The window title changes only when SaveOne reports success.
        If SaveFileDialog1.ShowDialog(Me) = DialogResult.OK AndAlso SaveOne(SaveFileDialog1.FileName, Graph, GlobalConst.Const_LatestFormatRev) Then
            Graph.Text = IO.Path.GetFileName(SaveFileDialog1.FileName)
        End If
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        ' Closes whatever child is active, graph or not.
        If ActiveMdiChild IsNot Nothing Then ActiveMdiChild.Close()
    End Sub

    ''' <summary>Writes the graph to FileName in file revision Rev. False when the write fails.</summary>
    Friend Function SaveOne(ByVal FileName As String, ByVal Graph As GraphWind, ByVal Rev As Integer) As Boolean
        ' The capacity is only a starting size; the builder grows if the file is larger.
        Dim Holder As New System.Text.StringBuilder("", GlobalConst.Const_TraceFileSize)
        Dim OldName As String = Graph.G_Options.FileName
        ' NumTraces is the last trace index, so the array holds NumTraces + 1 traces: NumTraces 2
        ' gives Traces(0) to Traces(2).
        Dim Traces(Graph.G_Options.NumTraces) As SingleTrace
        For i As Integer = 0 To Graph.G_Options.NumTraces
            Traces(i) = Graph(i)
        Next
        Try
            ' The new name is set before formatting and put back in the Catch, so a failed format
            ' or write leaves the graph with its old name.
            Graph.G_Options.FileName = FileName
            FormatFile(Rev, Graph.G_Options, Traces, Graph.G_Options.NumTraces, Holder)
            IO.File.WriteAllText(FileName, Holder.ToString)
            ' The folder is remembered only once the write has succeeded.
            StartTraceDir = IO.Path.GetDirectoryName(IO.Path.GetFullPath(FileName))
            NowFileDir = StartTraceDir
            Return True
        Catch ex As Exception
            Graph.G_Options.FileName = OldName
            MsgBox("Unable to save " & FileName & ControlChars.NewLine & ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>The current layout with every trace.</summary>
    Friend Sub Format100(ByVal Options As GraphOptions, ByVal Traces() As SingleTrace, ByVal Holder As System.Text.StringBuilder)
        ' Rev only reaches the "Rev=" line. The body layout is the same whatever revision number
        ' is written.
        FormatFile(GlobalConst.Const_LatestFormatRev, Options, Traces, Options.NumTraces, Holder)
    End Sub

    ''' <summary>The single-trace .shf file: trace 0 only.</summary>
    Friend Sub Format50(ByVal Options As GraphOptions, ByVal Traces() As SingleTrace, ByVal Holder As System.Text.StringBuilder)
        ' LastTrace 0 writes only trace 0 and "Traces=1", whatever NumTraces holds.
        FormatFile(GlobalConst.Const_LatestFormatRev, Options, Traces, 0, Holder)
    End Sub

    ''' <summary>The multi-trace file.</summary>
    Friend Sub Format51(ByVal Options As GraphOptions, ByVal Traces() As SingleTrace, ByVal Holder As System.Text.StringBuilder)
        FormatFile(GlobalConst.Const_LatestFormatRev, Options, Traces, Options.NumTraces, Holder)
    End Sub

    ''' <summary>
    ''' Header line, revision, checksum of the body, then the body: one "Name=Value" line for every field
    ''' of the options and of traces 0 to LastTrace (prefixed "TraceN."), arrays tab-separated, and "End".
    ''' </summary>
    Private Sub FormatFile(ByVal Rev As Integer, ByVal Options As GraphOptions, ByVal Traces() As SingleTrace, ByVal LastTrace As Integer, ByVal Holder As System.Text.StringBuilder)
        Dim Body As New System.Text.StringBuilder
        ' The count written is LastTrace + 1. ReadTraceFile subtracts 1 to get NumTraces back.
        Body.Append("Traces=" & _ToStr(LastTrace + 1) & vbCrLf)
        WriteFields("", Options, Body)
        For i As Integer = 0 To LastTrace
            WriteFields("Trace" & i & ".", Traces(i), Body)
        Next
        Body.Append("End" & vbCrLf)
        ' The checksum covers the body only, from "Traces=" through "End" and its line break. That
        ' is exactly the text ReadTraceFile checks: everything after the third line break.
        Dim Csum As Long = Calculate_Csum(Body.ToString)
        ' Options.Csum is left holding the new checksum as a side effect. Csum itself is not among
        ' the written fields, so the body does not depend on its own checksum.
        Options.Csum = _ToStr(Csum)
        ' Holder is appended to, not cleared, so each call needs an empty builder.
        Holder.Append(FileHeader & vbCrLf & "Rev=" & _ToStr(Rev) & vbCrLf & "Csum=" & Options.Csum & vbCrLf).Append(Body.ToString)
    End Sub

    ''' <summary>The fields a file holds: all but the checksum, which stands in the header.</summary>
    Private Shared Function Fields(ByVal Item As Object) As IEnumerable(Of Reflection.FieldInfo)
        ' Public and private instance fields are both taken. Properties are not. The reader looks
        ' fields up by name in a dictionary, so the order GetFields returns does not matter.
        Return Item.GetType.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).Where(Function(f) f.Name <> "Csum")
    End Function

    Private Sub WriteFields(ByVal Prefix As String, ByVal Item As Object, ByVal Body As System.Text.StringBuilder)
        For Each Field As Reflection.FieldInfo In Fields(Item)
            Dim Value As Object = Field.GetValue(Item)
            ' A GPSClass field is written as its escaped Raw text. The empty name means it is
            ' never treated as a frequency.
            If TypeOf Value Is GPSClass Then
                Body.Append(Prefix & Field.Name & "=" & FieldText("", CType(Value, GPSClass).Raw) & vbCrLf)
            ElseIf TypeOf Value Is LimitDef() Then
                ' Each LimitDef gets its own prefix with its index: a field L holding two limits
                ' gives keys such as "L0.NumPoints" and "L1.NumPoints".
                For i As Integer = 0 To UBound(Value)
                    WriteFields(Prefix & Field.Name & i & ".", Value(i), Body)
                Next
            ElseIf TypeOf Value Is Array Then
                ' Trace data is written up to the trace's last point only.
                Dim Last As Integer = If(TypeOf Item Is SingleTrace, Math.Min(UBound(Value), CType(Item, SingleTrace).Points), UBound(Value))
                ' Example: a 1001-element array in a trace with Points 400 writes 401 values.
                ' Arrays in options or limits are written in full.
                Dim Parts(Last) As String
                For i As Integer = 0 To Last
                    Parts(i) = FieldText(Field.Name, Value(i))
                Next
                Body.Append(Prefix & Field.Name & "=" & String.Join(vbTab, Parts) & vbCrLf)
            Else
                ' A field holding Nothing reaches FieldText and is written as an empty value.
                Body.Append(Prefix & Field.Name & "=" & FieldText(Field.Name, Value) & vbCrLf)
            End If
        Next
    End Sub

    Private Function FieldText(ByVal Name As String, ByVal Value As Object) As String
        If TypeOf Value Is Double Then
            Dim D As Double = Value
            ' Frequencies go out as whole Hz. The reader parses that as a Long and divides by
            ' 1,000,000, so the text 915500000 reads back as 915.5.
            If Array.IndexOf(FreqFields, Name) >= 0 Then Return FreqStr(D)
            Return _ToStr(D)
        ElseIf TypeOf Value Is Integer Then
            Dim I As Integer = Value
            Return _ToStr(I)
        ElseIf TypeOf Value Is Boolean Then
            Dim B As Boolean = Value
            ' Booleans are read back with Integer.Parse, and any nonzero value counts as True.
            Return _ToStr(B)
        ElseIf TypeOf Value Is Date Then
            ' Dates are stored as their tick count, which New Date(ticks) restores exactly.
            Dim L As Long = CDate(Value).Ticks
            Return _ToStr(L)
        End If
        ' "%" is escaped first so the escapes added after it are not escaped again. "50% a<tab>b"
        ' becomes "50%25 a%09b", which Uri.UnescapeDataString turns back.
        Return If(CStr(Value), "").Replace("%", "%25").Replace(vbTab, "%09").Replace(vbCr, "%0D").Replace(vbLf, "%0A")
    End Function

    ''' <summary>Reads a trace file; throws when it is not one, its revision is unknown, its checksum fails or it is cut short.</summary>
    Friend Sub ReadTraceFile(ByVal FileName As String, ByRef Options As GraphOptions, ByRef Traces() As SingleTrace)
        Dim Text As String = IO.File.ReadAllText(FileName)
        ' A limit of 4 pieces keeps the header, revision and checksum lines separate and leaves
        ' the whole body, line breaks included, in Lines(3).
        Dim Lines() As String = Text.Split(New String() {vbCrLf}, 4, StringSplitOptions.None)
        If Lines.Length < 4 OrElse Lines(0) <> FileHeader OrElse Not Lines(1).StartsWith("Rev=") OrElse Not Lines(2).StartsWith("Csum=") Then Throw New Exception("This is not a trace file.")
        ' Val of a non-number gives 0, so unreadable revision text is rejected along with numbers
        ' outside 3 to the latest revision.
        Select Case Val(Lines(1).Substring(4))
            Case 3 To GlobalConst.Const_LatestFormatRev
            Case Else
                Throw New Exception("Unknown file revision " & Lines(1).Substring(4) & ".")
        End Select
        ' The checksum is tested before the "End" line, so a truncated body usually fails here
        ' first.
        If Val(Lines(2).Substring(5)) <> Calculate_Csum(Lines(3)) Then Throw New Exception("The file is damaged (checksum error).")
        If Not Lines(3).EndsWith(vbCrLf & "End" & vbCrLf) Then Throw New Exception("The file is cut short.")
        Dim Values As New Dictionary(Of String, String)
        For Each Line As String In Lines(3).Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            ' Each key ends at the first "=", so values may themselves contain "=". A repeated key
            ' keeps its last value, and lines without "=", such as "End", are skipped.
            If Line.Contains("=") Then Values(Line.Substring(0, Line.IndexOf("="))) = Line.Substring(Line.IndexOf("=") + 1)
        Next
        Try
            Options = New GraphOptions
            ReadFields("", Options, Values)
            ' Options are filled before "Traces" is read. NumTraces always comes from that count,
            ' not from any stored field.
            Options.NumTraces = CInt(Values("Traces")) - 1
            ' Clamped to the traces actually present: a stored active trace 3 in a file with
            ' Traces=2 becomes 1.
            Options.ActiveTraceNum = Math.Min(Options.ActiveTraceNum, Options.NumTraces)
            ' The path actually read replaces whatever name the file carried. Csum keeps the
            ' header's text.
            Options.FileName = FileName
            Options.Csum = Lines(2).Substring(5)
            ReDim Traces(Options.NumTraces)
            For i As Integer = 0 To Options.NumTraces
                Traces(i) = New SingleTrace
                ReadFields("Trace" & i & ".", Traces(i), Values)
            Next
        Catch ex As KeyNotFoundException
            ' Any missing key means the file is cut short. A value that fails to parse throws its
            ' own exception, which OpenOne shows as is.
            Throw New Exception("The file is cut short.")
        End Try
    End Sub

    Private Sub ReadFields(ByVal Prefix As String, ByVal Item As Object, ByVal Values As Dictionary(Of String, String))
        For Each Field As Reflection.FieldInfo In Fields(Item)
            Dim Value As Object = Field.GetValue(Item)
            ' Each LimitDef is replaced by a new one sized from its NumPoints key before its own
            ' fields are read. The number of limits comes from the freshly built object.
            If TypeOf Value Is LimitDef() Then
                For i As Integer = 0 To UBound(Value)
                    Value(i) = New LimitDef(CInt(Values(Prefix & Field.Name & i & ".NumPoints")))
                    ReadFields(Prefix & Field.Name & i & ".", Value(i), Values)
                Next
                Continue For
            End If
            Dim Text As String = Values(Prefix & Field.Name)
            If TypeOf Value Is GPSClass Then
                ' Raw is unescaped here because FieldText escaped it, then Validate is called on
                ' the restored value.
                CType(Value, GPSClass).Raw = Uri.UnescapeDataString(Text)
                CType(Value, GPSClass).Validate()
            ElseIf TypeOf Value Is Array Then
                Dim Parts() As String = Text.Split(CChar(vbTab))
                ' Arrays are filled in place up to the shorter length. Extra values in the file
                ' are ignored, and elements the file lacks keep their defaults.
                For i As Integer = 0 To Math.Min(Parts.Length, Value.Length) - 1
                    Value(i) = FieldValue(Field.Name, Parts(i), Value.GetType.GetElementType)
                Next
            Else
                Field.SetValue(Item, FieldValue(Field.Name, Text, Field.FieldType))
            End If
        Next
    End Sub

    Private Function FieldValue(ByVal Name As String, ByVal Text As String, ByVal Type As Type) As Object
        If Type Is GetType(Double) Then
            ' Frequency text must be a whole number: Long.Parse rejects fractions, and the
            ' division turns Hz into the MHz held in memory.
            If Array.IndexOf(FreqFields, Name) >= 0 Then Return Long.Parse(Text) / 1000000.0
            Return Double.Parse(Text, PCCulture)
        ElseIf Type Is GetType(Integer) Then
            Return Integer.Parse(Text)
        ElseIf Type Is GetType(Boolean) Then
            Return Integer.Parse(Text) <> 0
        ElseIf Type Is GetType(Date) Then
            Return New Date(Long.Parse(Text))
        End If
        ' Any other type is taken as escaped text, which mirrors FieldText's fallback.
        Return Uri.UnescapeDataString(Text)
    End Function

    Private Sub ExportTextToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportTextToolStripMenuItem.Click
        Dim Graph As GraphWind = ActiveGraph()
        If Graph Is Nothing Then Exit Sub
        ' The suggested name is the graph's file name with ".txt".
        Dim Dialog As New SaveFileDialog With {.Filter = "Text files (*.txt)|*.txt", .InitialDirectory = StartTraceDir, .FileName = IO.Path.GetFileNameWithoutExtension(Graph.G_Options.FileName) & ".txt"}
        If Dialog.ShowDialog(Me) = DialogResult.OK Then ExportText(Graph, Dialog.FileName)
    End Sub

    ''' <summary>Each trace's name, then one line per point: X and Y as plotted, in the graph's current units.</summary>
    Friend Sub ExportText(ByVal Graph As GraphWind, ByVal FileName As String)
        Dim Out As New System.Text.StringBuilder
        For i As Integer = 0 To Graph.G_Options.NumTraces
            ' The axis labels are repeated under every trace name, so each block stands alone.
            Out.Append(Graph(i).TraceName & vbCrLf & Graph.Pesgo1.PeString.XAxisLabel & vbTab & Graph.Pesgo1.PeString.YAxisLabel & vbCrLf)
            For j As Integer = 0 To Graph(i).Points
                ' Values come from the chart's own data, indexed by trace and point, so they are
                ' in the units plotted rather than the stored raw units. Points is the last index,
                ' giving Points + 1 lines per trace.
                Out.Append(Graph.Pesgo1.PeData.Xii(i, j) & vbTab & Graph.Pesgo1.PeData.Yii(i, j) & vbCrLf)
            Next
        Next
        IO.File.WriteAllText(FileName, Out.ToString)
    End Sub

    ''' <summary>The active chart's picture to the clipboard, or to a .wmf, .bmp, .jpg or .png file, as ExportDialog returns.</summary>
    Private Sub ExportGraphicToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportGraphicToolStripMenuItem.Click
        Dim Graph As GraphWind = ActiveGraph()
        Dim Dialog As New ExportDialog
        ' AndAlso keeps the dialog from opening at all while no graph is active.
        If Graph IsNot Nothing AndAlso Dialog.ShowDialog(Me) = DialogResult.OK Then ExportGraphic(Graph, Dialog.Where, Dialog.Format, Dialog.Filename)
    End Sub

    ''' <summary>Where 0: clipboard; 1: file, Format 0 wmf, 1 bmp, 2 jpg, 3 png.</summary>
    Friend Sub ExportGraphic(ByVal Graph As GraphWind, ByVal Where As Integer, ByVal Format As Integer, ByVal FileName As String)
        ' In Smith mode the Smith chart control is exported; otherwise the ordinary chart is. The
        ' CType gives If one type for both branches.
        Dim Chart As Control = If(Graph.G_Options.SmithMode, CType(Graph.Pepso1, Control), Graph.Pesgo1)
        Try
            Using Picture As New Bitmap(Chart.Width, Chart.Height)
                ' The control draws itself into a bitmap of its own size, so the picture matches
                ' what is on screen.
                Chart.DrawToBitmap(Picture, New Rectangle(0, 0, Chart.Width, Chart.Height))
                If Where = 0 Then
                    Clipboard.SetImage(New Bitmap(Picture)) ' a copy that outlives Picture: the clipboard reads it when something pastes
                ElseIf Format = 1 Then
                    Picture.Save(FileName, Imaging.ImageFormat.Bmp)
                ElseIf Format = 2 Then
                    Picture.Save(FileName, Imaging.ImageFormat.Jpeg)
                ElseIf Format = 3 Then
                    Picture.Save(FileName, Imaging.ImageFormat.Png)
                Else
                    Using Screen As Graphics = Chart.CreateGraphics()
                        ' The chart's screen device context is the metafile's reference. It is
                        ' released right after the metafile is created and before anything is
                        ' drawn.
                        Dim Hdc As IntPtr = Screen.GetHdc()
                        Using Meta As New Imaging.Metafile(FileName, Hdc), Drawing As Graphics = Graphics.FromImage(Meta)
                            Screen.ReleaseHdc(Hdc)
                            ' The metafile holds the bitmap drawn as a single image, not the
                            ' chart's separate shapes.
                            Drawing.DrawImage(Picture, 0, 0)
                        End Using
                    End Using
                End If
            End Using
        Catch ex As Exception
            ' Any failure, such as a file in use or a busy clipboard, is only shown; nothing is
            ' retried.
            MsgBox("Unable to export the graph" & ControlChars.NewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

#End Region

#Region " Signal Hawk "

    Private Sub GetFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GetTracesToolStripMenuItem.Click, GetPicturesToolStripMenuItem.Click
        ' The text "Trace" or "Picture" chooses both the device paths and how fetched files are
        ' shown.
        GetFromSH(If(sender Is GetTracesToolStripMenuItem, "Trace", "Picture"))
    End Sub

    ''' <summary>
    ''' Lists the device's traces or pictures in SHtoPC, copies the chosen ones to the PC (to a
    ''' temporary folder when they are only shown) and shows them when asked.
    ''' </summary>
    Friend Sub GetFromSH(ByVal FileType As String)
        WithSH(Sub(Link)
            ' Index 0 is device memory and index 1 external storage, in the same order as Boxes,
            ' Names and Counts below.
            Dim Paths() As String = If(FileType = "Trace", {GlobalConst.TracesPath, GlobalConst.ExternalTracesPath}, {GlobalConst.PicturesPath, GlobalConst.ExternalPicturesPath})
            Dim Chooser As New SHtoPC
            Dim Boxes() As ListBox = {Chooser.SHMemoryBox, Chooser.SHExternalBox}
            For i As Integer = 0 To 1
                For Each Info As OpenNETCF.Desktop.Communication.FileInformation In Link.GetSHFileList(Paths(i) & "\*")
                    ' Entries with the directory attribute bit are left out, so only files can be
                    ' chosen.
                    If (Info.FileAttributes And GlobalConst._Dir) = 0 Then Boxes(i).Items.Add(Info.FileName)
                Next
            Next
            Chooser.SetFilesType(FileType)
            ' Return leaves only this lambda; WithSH then closes the link.
            If Chooser.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim Settings As SHtoPCClass = Chooser.SHtoPC_Settings
            ' Files that are only being shown go to a "SignalHawk" folder in the temp directory.
            Dim Folder As String = If(Settings.SaveToFile, Settings.PCDirectory, IO.Path.Combine(IO.Path.GetTempPath(), "SignalHawk"))
            Dim Names()() As String = {Settings.MemoryFileNames, Settings.ExternalFileNames}
            Dim Counts() As Integer = {Settings.MemoryCount, Settings.ExternalCount}
            Dim Copied As New List(Of String)
            For i As Integer = 0 To 1
                If Counts(i) = 0 Then Continue For
                Dim FullPaths() As String = Nothing
                ' Files are deleted from the device only when they are being saved to the PC.
                ' FullPaths is filled by the call with the PC paths of the copied files.
                Link.TransferManyFromSH(Paths(i), Folder, Names(i), If(Settings.SaveToFile, Settings.SubDirStyle, 0), Settings.SaveToFile AndAlso Settings.Delete, FullPaths, Counts(i), Not Settings.SaveToFile)
                Copied.AddRange(FullPaths)
            Next
            For Each Name As String In Copied
                ' The empty branch skips showing when the user did not ask to see the files.
                If Not Settings.DisplayInPCTool Then
                ElseIf FileType = "Trace" Then
                    OpenOne(Name)
                Else
                    Dim Viewer As New Form With {.Text = IO.Path.GetFileName(Name), .Owner = Me, .ClientSize = New Size(480, 360)}
                    ' The bytes are read into memory first, so the bitmap does not keep the
                    ' picture file open.
                    Viewer.Controls.Add(New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .Image = New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(Name)))})
                    Viewer.Show()
                End If
            Next
            ' NowFileDir only moves to a folder the user chose, never to the temp folder.
            If Settings.SaveToFile Then NowFileDir = Folder
        End Sub)
    End Sub

    Private Sub SendFolderToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SendFolderToolStripMenuItem.Click
        Dim Chooser As New FolderBrowserDialog With {.Description = "Folder to send to the Signal Hawk"}
        If Chooser.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        ' The default device folder name is the name of the chosen PC folder.
        Dim Target As String = InputBox("Folder on the Signal Hawk, under " & GlobalConst.SystemPath & ":", "Send Folder to Signal Hawk", IO.Path.GetFileName(Chooser.SelectedPath))
        ' A cancelled or empty input sends nothing.
        If Target <> "" Then SendToSH(Chooser.SelectedPath, GlobalConst.SystemPath & "\" & Target)
    End Sub

    ''' <summary>Copies a PC folder, with its sub-folders, to a folder of the device.</summary>
    Friend Sub SendToSH(ByVal PCFolder As String, ByVal SHFolder As String)
        ' DirToSH takes the device folder first and the PC folder second.
        WithSH(Sub(Link) Link.DirToSH(SHFolder, PCFolder))
    End Sub

    Private Sub UpgradeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpgradeToolStripMenuItem.Click
        Dim Chooser As New FolderBrowserDialog With {.Description = "Folder holding the new Signal Hawk software"}
        If Chooser.ShowDialog(Me) = DialogResult.OK Then UpgradeSH(Chooser.SelectedPath)
    End Sub

    ''' <summary>Clears the device's old software, copies the new one to SystemPath and starts it.</summary>
    Friend Sub UpgradeSH(ByVal PCFolder As String)
        WithSH(Sub(Link)
                   ' The order matters: the device is cleared, the new software copied, then the
                   ' copied program started.
                   Link.CleanupSH()
                   Link.DirToSH(GlobalConst.SystemPath, PCFolder)
                   Link.RunExeOnSH(GlobalConst.SystemPath & "\SignalHawk.exe")
               End Sub)
    End Sub

    ''' <summary>Connects to the Signal Hawk, does Work, says what went wrong, and closes the link (the dialog's FormClosing disconnects).</summary>
    Private Sub WithSH(ByVal Work As Action(Of ActiveSyncDialog))
        Dim Link As New ActiveSyncDialog
        Try
            ' Work runs only when OpenSH reports a connection.
            If Link.OpenSH() Then Work(Link)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally
            ' The link is closed in Finally, so it closes after success, failure or an exception
            ' from Work.
            Link.Close()
        End Try
    End Sub

#End Region

End Class
