''' <summary>
''' Tests the device link against a device faked as a folder on disk. The folder holds a
''' registry.txt with the device type and the device's own folders, and is found through the
''' SIGNALHAWK_DEVICE environment variable, which each test sets before it acts. Each test drives
''' the main window's menus or methods, answers the transfer dialog through WhenShown, then checks
''' the files left on both sides, the windows opened and the messages shown. The variable is
''' process-wide, so the last Device call decides which folder every later connection sees.
''' </summary>
Public Class DeviceTests
    Inherits UiTest

    ''' <summary>
    ''' Prefix of the one registry line that Device writes; the device type is appended straight
    ''' after the equals sign.
    ''' </summary>
    Private Const DeviceKey As String = "CurrentUser\Bird Technologies Group\DeviceType="

    ''' <summary>A folder that plays a Signal Hawk whose registry says DeviceType; the stand-in finds it through SIGNALHAWK_DEVICE.</summary>
    Private Function Device(Optional ByVal DeviceType As String = "SignalHawk SH-36S") As String
        Dim Folder As String = TempFolder()
        ' The file holds a single line, the key followed by the type, ended by a line feed only.
        IO.File.WriteAllText(IO.Path.Combine(Folder, "registry.txt"), DeviceKey & DeviceType & vbLf)
        ' Each call points the device at a fresh empty folder, so earlier folders are no longer
        ' seen.
        Environment.SetEnvironmentVariable("SIGNALHAWK_DEVICE", Folder)
        Return Folder
    End Function

    ''' <summary>
    ''' Writes Text to Root joined with RelativePath, creating any missing folders first, and
    ''' returns the full path; RelativePath must already use this platform's separator.
    ''' </summary>
    Private Function Put(ByVal Root As String, ByVal RelativePath As String, Optional ByVal Text As String = "x") As String
        Dim Full As String = IO.Path.Combine(Root, RelativePath)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Full))
        IO.File.WriteAllText(Full, Text)
        Return Full
    End Function

    <Fact>
    Public Sub ConnectsOnlyToASignalHawk()
        ' The default device type is expected to connect.
        Device()
        Dim Link As New ActiveSyncDialog
        Assert.True(Link.OpenSH())
        Link.Close()
        ' Any other type in the registry must be refused.
        Device("PocketPC")
        Link = New ActiveSyncDialog
        ' Starts as True, so the later assertion proves that OpenSH returned False and not that it
        ' never ran.
        Dim Result As Boolean = True
        Dim Shown As List(Of String) = MessagesOf(Sub() Result = Link.OpenSH())
        Link.Close()
        Assert.False(Result)
        ' Single also proves that exactly one message was shown.
        Assert.Contains("Error 5010", Shown.Single())
    End Sub

    <Fact>
    Public Sub GetTracesCopiesToDateFoldersDeletesAndShowsThem()
        Dim Root As String = Device()
        Dim Traces As String = IO.Path.Combine(Root, "FlashFX Disk", "My Traces")
        IO.Directory.CreateDirectory(Traces)
        ' Each trace is saved in the latest format and given the same write time, which decides
        ' the folder name checked below.
        For Each N As String In {"one.shf", "two.shf"}
            Dim G As GraphWind = Graph({Spectrum(100, N)}, SpectrumOptions())
            Main.SaveOne(IO.Path.Combine(Traces, N), G, GlobalConst.Const_LatestFormatRev)
            G.Dispose()
            IO.File.SetLastWriteTime(IO.Path.Combine(Traces, N), New Date(2026, 3, 4))
        Next
        Dim PC As String = TempFolder()
        ' Target folder on the PC side; the last assertion checks that it is unchanged after the
        ' copy.
        Main.NowFileDir = PC
        ' WhenShown runs the first action on the SHtoPC dialog that the second action brings up:
        ' both listed traces are picked, and the date subfolder option and delete-after-copy are
        ' switched on.
        WhenShown(Of SHtoPC)(Sub(D)
                                 D.SHMemoryBox.SetSelected(0, True)
                                 D.SHMemoryBox.SetSelected(1, True)
                                 D.SubDirRadio2.Checked = True
                                 D.DeleteAfterMoveCheckBox.Checked = True
                                 D.OK_Button.PerformClick()
                             End Sub, Sub() Main.GetTracesToolStripMenuItem.PerformClick())
        ' The folder is named by the write date in the current culture's short date form with
        ' slashes turned into dashes, so the expected path follows the same culture as the code
        ' under test.
        Dim DateFolder As String = IO.Path.Combine(PC, Replace(Format(New Date(2026, 3, 4), "d"), "/", "-"))
        Assert.True(IO.File.Exists(IO.Path.Combine(DateFolder, "one.shf")) AndAlso IO.File.Exists(IO.Path.Combine(DateFolder, "two.shf")))
        ' Delete-after-copy must leave the device's traces folder empty.
        Assert.Empty(IO.Directory.GetFiles(Traces))
        ' Each copied trace also opens as an MDI window titled by its file name; sorting makes the
        ' order irrelevant.
        Assert.Equal({"one.shf", "two.shf"}, Main.MdiChildren.Select(Function(f) f.Text).OrderBy(Function(t) t).ToArray())
        ' The files go into the date subfolder, yet NowFileDir stays at the folder that was
        ' chosen.
        Assert.Equal(PC, Main.NowFileDir)
    End Sub

    <Fact>
    Public Sub GetPicturesShowsThemWithoutSaving()
        Dim Root As String = Device()
        ' A 20 by 10 picture in the device's pictures folder; its width identifies it in the
        ' viewer.
        Using Picture As New Bitmap(20, 10)
            IO.Directory.CreateDirectory(IO.Path.Combine(Root, "Hard Disk", "My Pictures"))
            Picture.Save(IO.Path.Combine(Root, "Hard Disk", "My Pictures", "screen.png"), Imaging.ImageFormat.Png)
        End Using
        WhenShown(Of SHtoPC)(Sub(D)
                                 D.SHExternalBox.SetSelected(0, True)
                                 ' With saving off, the picture is only shown, in a form owned by
                                 ' Main and titled by the file name.
                                 D.SaveToFileCheckBox.Checked = False
                                 D.OK_Button.PerformClick()
                             End Sub, Sub() Main.GetPicturesToolStripMenuItem.PerformClick())
        Dim Viewer As Form = Main.OwnedForms.Single(Function(f) f.Text = "screen.png")
        Assert.Equal(20, Viewer.Controls.OfType(Of PictureBox).Single.Image.Width)
        Viewer.Close()
        ' Unlike the traces above, the picture stays on the device.
        Assert.True(IO.File.Exists(IO.Path.Combine(Root, "Hard Disk", "My Pictures", "screen.png")))
    End Sub

    <Fact>
    Public Sub UpgradeCleansTheDeviceCopiesTheFolderAndStartsIt()
        Dim Root As String = Device()
        Dim Disk As String = IO.Path.Combine(Root, "FlashFX Disk")
        ' Device disk before the upgrade: program files, a user list folder and a stale Old
        ' folder; the paths are written with backslashes and turned into the platform separator.
        For Each N As String In {"Program\core.dll", "Program\SignalHawk.exe", "Program\custom.txt", "Program\Fonts\big.ttf", "Program\setup.bin", "My Lists\mine.csv", "Old\stale.txt"}
            Put(Disk, N.Replace("\", IO.Path.DirectorySeparatorChar))
        Next
        Dim NewSoftware As String = TempFolder()
        ' New software: the executable at its top and core.dll under Program, each holding the
        ' text new.
        Put(NewSoftware, "SignalHawk.exe", "new")
        Put(NewSoftware, IO.Path.Combine("Program", "core.dll"), "new")
        Main.UpgradeSH(NewSoftware)
        ' Every file left on the disk, taken relative to it, given backslashes and sorted so that
        ' it compares with the fixed list.
        Dim Left As String() = IO.Directory.GetFiles(Disk, "*", IO.SearchOption.AllDirectories).Select(Function(f) f.Substring(Disk.Length + 1).Replace(IO.Path.DirectorySeparatorChar, "\")).OrderBy(Function(f) f).ToArray()
        ' Expected result: Old holds only coreold.txt and SignalHawkold.txt, setup.bin and
        ' Program\SignalHawk.exe are gone, core.dll is overwritten, the other Program files and My
        ' Lists are kept, and the executable sits at the disk's top.
        Assert.Equal({"My Lists\mine.csv", "Old\coreold.txt", "Old\SignalHawkold.txt", "Program\core.dll", "Program\custom.txt", "Program\Fonts\big.ttf", "SignalHawk.exe"}, Left)
        Assert.Equal("new", IO.File.ReadAllText(IO.Path.Combine(Disk, "Program", "core.dll")))
        ' processes.txt records the device-side path of the program started after the copy.
        Assert.Equal("\FlashFX Disk\SignalHawk.exe", IO.File.ReadAllText(IO.Path.Combine(Root, "processes.txt")).Trim())
    End Sub

    <Fact>
    Public Sub WithNoDeviceTheUserIsToldAndNothingChanges()
        ' Points the device at a folder that does not exist, so no connection can be made.
        Environment.SetEnvironmentVariable("SIGNALHAWK_DEVICE", IO.Path.Combine(TempFolder(), "absent"))
        Dim Shown As List(Of String) = MessagesOf(Sub() Main.GetTracesToolStripMenuItem.PerformClick())
        Assert.Contains("Unable to connect to Signal Hawk!", Shown.Single())
        ' Neither a graph window nor the transfer dialog may be left open.
        Assert.Empty(Main.MdiChildren)
        Assert.Empty(Main.OwnedForms.OfType(Of SHtoPC))
    End Sub
End Class
