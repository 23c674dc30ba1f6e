<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Each test starts with the main window shown, no graph open and the select tool.</summary>
Public MustInherit Class UiTest
    Protected Sub New()
        For Each Child As Form In Main.MdiChildren
            Answering("No", Sub() Child.Close())
        Next
        Main.CancelCursors()
        Application.DoEvents()
    End Sub
End Class

''' <summary>
''' The program's own main window, shown once, and ways to answer the message boxes and dialogs it opens.
''' </summary>
Module Helpers

    Friend Function Main() As MainForm
        Dim Form As MainForm = Global.SignalHawkPCTool.My.MyProject.Forms.MainForm
        If Not Form.Visible Then Form.Show()
        Return Form
    End Function

    ''' <summary>A spectrum trace of Points + 1 samples from 100 to 200 MHz: a -40 dBm peak at 150 MHz on -80 dBm.</summary>
    Friend Function Spectrum(Optional ByVal Points As Integer = 100, Optional ByVal Name As String = "Trace A") As SingleTrace
        Dim T As New SingleTrace With {.Points = Points, .StartFreq = 100, .StopFreq = 200, .TraceName = Name}
        For j As Integer = 0 To Points
            T.Yvalue(j) = If(j = Points \ 2, -40, -80 + (j Mod 5))
        Next
        Return T
    End Function

    Friend Function SpectrumOptions(Optional ByVal Points As Integer = 100) As GraphOptions
        Return New GraphOptions With {.GraphPoints = Points, .Xauto = True, .Yauto = True, .FileName = IO.Path.Combine(IO.Path.GetTempPath(), "spectrum.shm"), .Title = "Spectrum"}
    End Function

    ''' <summary>A graph window of the main window, made as File > Open makes it.</summary>
    Friend Function Graph(ByVal Traces() As SingleTrace, ByVal Options As GraphOptions) As GraphWind
        Dim G As New GraphWind
        G.MdiParent = Main()
        G.CreateGraph(Traces, Options)
        G.Activate()
        Application.DoEvents()
        Return G
    End Function

    ''' <summary>Runs Action; while it waits (in a dialog or message box), Handle sees each open form until it returns True for one.</summary>
    Friend Sub Watch(ByVal Handle As Func(Of Form, Boolean), ByVal Action As Action)
        Dim Timer As New Timer With {.Interval = 100}
        AddHandler Timer.Tick, Sub()
                                   For Each Open As Form In Application.OpenForms
                                       If Open.Visible AndAlso Handle(Open) Then Exit For
                                   Next
                               End Sub
        Timer.Start()
        Try
            Action()
        Finally
            Timer.Stop()
        End Try
    End Sub

    ''' <summary>Runs Action and hands the first form of type T that it shows to Answer (which closes it).</summary>
    Friend Sub WhenShown(Of T As Form)(ByVal Answer As Action(Of T), ByVal Action As Action)
        Dim Done As Boolean = False
        Watch(Function(Open)
                  If Done OrElse Not TypeOf Open Is T Then Return False
                  Done = True
                  Answer(CType(Open, T))
                  Return True
              End Function, Action)
    End Sub

    ''' <summary>Runs Action and closes the message boxes it shows; returns their texts.</summary>
    Friend Function MessagesOf(ByVal Action As Action) As List(Of String)
        Dim Texts As New List(Of String)
        Watch(Function(Open)
                  If Open.GetType.Name <> "MessageBoxForm" Then Return False
                  Texts.Add(Open.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Open) & " " & Open.Text)
                  Open.Close()
                  Return True
              End Function, Action)
        Return Texts
    End Function

    ''' <summary>Runs Action and answers each message box it shows by clicking the button named Button; returns how many.</summary>
    Friend Function Answering(ByVal Button As String, ByVal Action As Action) As Integer
        Dim Count As Integer = 0
        Watch(Function(Open)
                  If Open.GetType.Name <> "MessageBoxForm" Then Return False
                  Count += 1
                  Open.Controls.OfType(Of Button).First(Function(B) B.Text.Replace("&", "") = Button).PerformClick()
                  Return True
              End Function, Action)
        Return Count
    End Function

    ''' <summary>Runs Action and, in the file dialog Dialog that it opens, types Name and presses Open or Save.</summary>
    Friend Sub Choosing(ByVal Dialog As FileDialog, ByVal Name As String, ByVal Action As Action)
        Dim Flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
        Watch(Function(Open)
                  If Open.GetType.Name <> "DialogForm" Then Return False
                  For i As Integer = 1 To 10 ' the dialog lists the folder in the background
                      Threading.Thread.Sleep(50)
                      Application.DoEvents()
                  Next
                  CType(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(Dialog), ComboBox).Text = Name
                  CType(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(Dialog), Button).PerformClick()
                  Return True
              End Function, Action)
    End Sub

    Friend Function TempFolder() As String
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "shpc" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(Folder)
        Return Folder
    End Function
End Module


Module OptionsExtension
    <Runtime.CompilerServices.Extension>
    Friend Function [With](ByVal O As GraphOptions, ByVal Change As Action(Of GraphOptions)) As GraphOptions
        Change(O)
        Return O
    End Function
End Module

Module Mouse
    ''' <summary>Moves the pointer over the chart pixel that shows graph point (X, Y) and clicks there (press, then click).</summary>
    Friend Sub ClickAt(ByVal G As GraphWind, ByVal X As Double, ByVal Y As Double)
        Dim Px, Py As Integer
        G.Pesgo1.PeFunction.ConvPixelToGraph(0, Px, Py, X, Y, False, False, True)
        Cursor.Position = G.Pesgo1.PointToScreen(New Point(Px, Py))
        Application.DoEvents()
        Raise(G.Pesgo1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, Px, Py, 0))
        Raise(G.Pesgo1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, Px, Py, 0))
    End Sub

    Friend Sub Raise(ByVal Target As Control, ByVal Method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(Method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Target, {e})
    End Sub

    ''' <summary>Count one-port (VNA) match traces on RG-58 from 800 to 1000 MHz, with a reflection at one distance.</summary>
    Friend Function Match(Optional ByVal Count As Integer = 1) As GraphWind
        Dim Traces(Count - 1) As SingleTrace
        For k As Integer = 0 To Count - 1
            Dim T As New SingleTrace With {.Points = 100, .StartFreq = 800, .StopFreq = 1000, .TraceName = "Match", .Cable = "RG-58", .Vp = 0.66, .Loss = 0.1, .StopDist = 20}
            For j As Integer = 0 To 100
                T.Mag(j) = -20
                T.Phase(j) = -j * 0.5
                T.Yvalue(j) = T.Mag(j)
            Next
            Traces(k) = T
        Next
        Return Graph(Traces, New GraphOptions With {.MeasClass = 1, .MeasID = 1, .Units = 22, .RawDataUnits = 22, .GraphPoints = 100, .NumTraces = Count - 1, .Xauto = True, .Yauto = True, .FileName = "match.shf"})
    End Function
End Module
