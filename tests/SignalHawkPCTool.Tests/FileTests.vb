''' <summary>
''' Tests saving, opening, exporting and closing graph windows through the main form's menu items
''' and its SaveOne, OpenOne, ExportText and ExportGraphic methods. Most tests build their graph
''' with MarkedSpectrum, so that a round trip has to keep more than the trace itself. File dialogs
''' are answered with Choosing, save prompts with Answering and export dialogs with WhenShown. Each
''' test then checks the files written, the window titles and the folder kept in NowFileDir.
''' </summary>
Public Class FileTests
    Inherits UiTest

    ''' <summary>
    ''' Builds a one-trace graph titled FileName that also carries a raw NMEA GGA sentence, marker 0
    ''' on at 150, and limit 0 on with its first point at (100, -50).
    ''' </summary>
    Private Function MarkedSpectrum(ByVal FileName As String) As GraphWind
        Dim T As SingleTrace = Spectrum()
        T.GPS.Raw = "$GPGGA,123519,4807.038,N,01131.000,E,1,08,0.9,545.4,M,46.9,M,,*47"
        Dim O As GraphOptions = SpectrumOptions()
        O.FileName = FileName
        O.MState(0) = True
        O.MFreq(0) = 150
        O.LState(0) = True
        O.LStored(0).Y(0) = -50
        O.LStored(0).X(0) = 100
        Return Graph({T}, O)
    End Function

    <Fact>
    Public Sub SavedAsGraphOpensAgainUnchanged()
        Dim Folder As String = TempFolder()
        Dim Name As String = IO.Path.Combine(Folder, "a.shm")
        Dim G As GraphWind = MarkedSpectrum("new.shm")
        ' Choosing makes the save dialog return Name; Save As then retitles the window and moves
        ' NowFileDir to the file's folder.
        Choosing(Main.SaveFileDialog1, Name, Sub() Main.SaveAsToolStripMenuItem.PerformClick())
        Assert.Equal("a.shm", G.Text)
        Assert.Equal(Folder, Main.NowFileDir)
        Dim First As String = IO.File.ReadAllText(Name)
        Dim Again As GraphWind = Main.OpenOne(Name)
        ' The first 101 values, the whole trace, must come back unchanged.
        Assert.Equal(G(0).Yvalue.Take(101), Again(0).Yvalue.Take(101))
        Assert.Equal("Trace A", Again(0).TraceName)
        Assert.Equal(200.0, Again(0).StopFreq)
        Assert.True(Again.G_Options.MState(0))
        Assert.Equal(-50.0, Again.G_Options.LStored(0).Y(0))
        ' Table 2 holds the limit result, which must survive the round trip.
        Assert.Equal("LIMIT TEST FAILED", Again.Pesgo1.PeAnnotation.Tables(2).Text(0, 0))
        Dim Settings As Gigasoft.ProEssentials.TableData = Again.Pesgo1.PeAnnotation.Tables(3)
        ' The GPS line is the second-to-last row of the settings table, so adding a row after it
        ' breaks this check.
        Assert.StartsWith("Lat: 48", Settings.Text(Settings.Rows - 2, 0))
        Main.SaveToolStripMenuItem.PerformClick()
        ' Saving again with Save must write identical text, so a read followed by a write loses
        ' nothing.
        Assert.Equal(First, IO.File.ReadAllText(Name))
    End Sub

    <Fact>
    Public Sub DamagedUnknownOrShortFilesAreRefused()
        Dim Name As String = IO.Path.Combine(TempFolder(), "a.shf")
        ' The graph is built and saved under the same name, and its text is the base for the three
        ' damaged copies.
        Main.SaveOne(Name, MarkedSpectrum(Name), GlobalConst.Const_LatestFormatRev)
        Dim Good As String = IO.File.ReadAllText(Name)
        Dim Windows As Integer = Main.MdiChildren.Length
        ' Three damages: a trace name changed with the length kept, a revision above the known
        ' ones, and the last 2000 characters cut off; the revision case relies on the saved text
        ' holding Rev=0005.
        Dim Cases() As String = {Good.Replace("Trace A", "Trace B"), Good.Replace("Rev=0005", "Rev=0009"), Good.Substring(0, Good.Length - 2000)}
        For Each Bad As String In Cases
            IO.File.WriteAllText(Name, Bad)
            Dim Opened As GraphWind = Nothing
            ' Each bad file must give Nothing and exactly one message, and must open no window.
            Dim Shown As List(Of String) = MessagesOf(Sub() Opened = Main.OpenOne(Name))
            Assert.Null(Opened)
            Assert.Single(Shown)
        Next
        Assert.Equal(Windows, Main.MdiChildren.Length)
    End Sub

    <Fact>
    Public Sub FilesNamedAtStartOrChosenTogetherOpenAsGraphs()
        ' The folder name holds a space, so the start line can't be split into paths simply at
        ' spaces.
        Dim Folder As String = IO.Path.Combine(TempFolder(), "my traces")
        IO.Directory.CreateDirectory(Folder)
        For Each N As String In {"x.shm", "y.shm"}
            Dim Saved As GraphWind = MarkedSpectrum(N)
            Main.SaveOne(IO.Path.Combine(Folder, N), Saved, GlobalConst.Const_LatestFormatRev)
            Saved.Dispose()
        Next
        Dim Form As MainForm = Main()
        ' Both full paths, separated by spaces and followed by a trailing space.
        Global.SignalHawkPCTool.My.MyProject.Application.StartFile = IO.Path.Combine(Folder, "x.shm") & " " & IO.Path.Combine(Folder, "y.shm") & " "
        ' MainForm_Load is private, so it is called through reflection with the form as sender.
        Form.GetType.GetMethod("MainForm_Load", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Form, {Form, EventArgs.Empty})
        ' Cleared so that no later load opens these files again.
        Global.SignalHawkPCTool.My.MyProject.Application.StartFile = ""
        Assert.Equal({"x.shm", "y.shm"}, Form.MdiChildren.Select(Function(f) f.Text).OrderBy(Function(t) t).ToArray())
        Form.StartTraceDir = Folder
        ' With StartTraceDir set, the quoted bare names are found in that folder; opening the same
        ' two files again adds two more windows, so duplicates are not refused.
        Choosing(Form.OpenFileDialog1, """x.shm"" ""y.shm""", Sub() Form.OpenToolStripMenuItem.PerformClick())
        Assert.Equal(4, Form.MdiChildren.Length)
        Dim App As Object = Global.SignalHawkPCTool.My.MyProject.Application
        ' A second start of the program hands over x.shm; True asks for the running instance to be
        ' brought forward.
        Dim Second As New ApplicationServices.StartupNextInstanceEventArgs(New ObjectModel.ReadOnlyCollection(Of String)({IO.Path.Combine(Folder, "x.shm")}), True)
        App.GetType.GetMethod("StartFromNextInstance", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(App, {App, Second})
        Global.SignalHawkPCTool.My.MyProject.Application.StartFile = ""
        ' The handed-over file opens as a fifth window.
        Assert.Equal(5, Form.MdiChildren.Length)
    End Sub

    <Fact>
    Public Sub ClosingAsksAndYesSavesNoClosesCancelKeeps()
        Dim Name As String = IO.Path.Combine(TempFolder(), "c.shm")
        Dim G As GraphWind = MarkedSpectrum(Name)
        ' Cancel at the save prompt keeps the window open and writes nothing.
        Answering("Cancel", Sub() G.Close())
        Assert.False(G.IsDisposed)
        Assert.False(IO.File.Exists(Name))
        ' Answering returns how many prompts were answered; Yes saves to the graph's file name and
        ' then closes it.
        Assert.Equal(1, Answering("Yes", Sub() G.Close()))
        Assert.True(IO.File.Exists(Name))
        Dim H As GraphWind = MarkedSpectrum(IO.Path.Combine(TempFolder(), "d.shm"))
        ' No closes the window without saving.
        Answering("No", Sub() H.Close())
        Assert.True(H.IsDisposed)
    End Sub

    <Fact>
    Public Sub ExportedTextHoldsEveryPoint()
        ' Two traces, with NumTraces set to 1 as the highest trace index, so that both are
        ' exported.
        Dim G As GraphWind = Graph({Spectrum(10, "First"), Spectrum(10, "Second")}, SpectrumOptions(10).With(Sub(o) o.NumTraces = 1))
        Dim Name As String = IO.Path.Combine(TempFolder(), "t.txt")
        Main.ExportText(G, Name)
        Dim Lines() As String = IO.File.ReadAllLines(Name)
        ' Each trace gives two header lines, the first being its name, then 11 point lines: 2 × (2
        ' + 11) = 26.
        Assert.Equal(2 * (2 + 11), Lines.Length)
        Assert.Equal("Second", Lines(13))
        Assert.Equal("150" & vbTab & "-40", Lines(2 + 5))
    End Sub

    <Fact>
    Public Sub GraphPictureGoesToPngFileOrClipboardAndCancelDoesNothing()
        Dim G As GraphWind = Graph({Spectrum()}, SpectrumOptions())
        Clipboard.Clear()
        ' Cancel must leave the clipboard without an image.
        WhenShown(Of ExportDialog)(Sub(D) D.Cancel_Button.PerformClick(), Sub() Main.ExportGraphicToolStripMenuItem.PerformClick())
        Assert.False(Clipboard.ContainsImage())
        ' OK with the dialog's defaults copies the picture to the clipboard.
        WhenShown(Of ExportDialog)(Sub(D) D.OK_Button.PerformClick(), Sub() Main.ExportGraphicToolStripMenuItem.PerformClick())
        Assert.True(Clipboard.ContainsImage())
        Assert.Null(Record.Exception(Sub() Clipboard.GetImage())) ' Mono reads the picture given only now
        Dim Result As DialogResult
        WhenShown(Of ExportDialog)(Sub(D)
                                       D.Format_PNG.PerformClick()
                                       D.To_File.PerformClick()
                                       D.OK_Button.PerformClick()
                                       Result = D.DialogResult
                                   End Sub, Sub() Main.ExportGraphicToolStripMenuItem.PerformClick())
        Assert.Equal(DialogResult.Cancel, Result) ' a file with no name: the format gave it only ".png"
        Dim Name As String = IO.Path.Combine(TempFolder(), "g.png")
        ' Writing to a named file; the PNG must be exactly as wide as the chart control.
        Main.ExportGraphic(G, 1, 3, Name)
        Using Picture As New Bitmap(Name)
            Assert.Equal(G.Pesgo1.Width, Picture.Width)
        End Using
    End Sub
End Class
