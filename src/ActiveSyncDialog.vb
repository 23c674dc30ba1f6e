' Manages an ActiveSync (RAPI) link from the desktop to a handheld device and moves files between
' the two machines. OpenSH must succeed first: it connects the shared RAPI object and checks
' device registry values, and the other methods then issue their calls through that same
' connection. Files reach the PC through TransferManyFromSH and TransferOneFromSH. Files reach the
' device through DirToSH, which recurses over PC folders and hands each file to TransferOneToSH.
' CleanupSH prepares the device flash disk for an upgrade by recreating an Old folder, then uses
' the recursive CleanupOne to move, delete or keep each file. The form itself serves as a progress
' window, shown while work runs and hidden afterwards.
Imports OpenNETCF.Desktop.Communication
Class ActiveSyncDialog
    ''' <summary>
    ''' The single RAPI connection used by every method. VB names are case-insensitive, so MyRapi
    ''' elsewhere refers to this same field. It is connected in OpenSH and disconnected when the
    ''' form closes.
    ''' </summary>
    Dim myrapi As New RAPI

    ''' <summary>
    ''' Win32 FormatMessage, used only by TransferOneToSH to turn Err.LastDllError into text written
    ''' into a fixed-length String buffer.
    ''' </summary>
    Private Declare Function FormatMessage Lib "kernel32" Alias "FormatMessageA" (ByVal dwFlags As Integer, ByVal lpSource As IntPtr, ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, ByVal lpBuffer As String, ByVal nSize As Integer, ByVal Arguments As IntPtr) As Integer

    ''' <summary>
    ''' Returns True only when a connection opens and IsSigHawk accepts the device. Every failure
    ''' path shows a message box and hides the form before returning False.
    ''' </summary>
    Friend Function OpenSH() As Boolean
        Dim OpenCount As Integer = 0
        Me.Text = "Attempting to connect to Signal Hawk..."
        Me.MessageLabel.Text = "Attempting to " & ControlChars.NewLine & "connect to Signal Hawk..."
        Me.Visible = True
        Me.Refresh()
        Me.BringToFront()
        Me.Show()

        Try
            ' Exceptions from connecting are swallowed, so the Connected test below decides the
            ' outcome. The poll waits 1 s, then 3 s per pass while OpenCount is under 20. Passes
            ' start at counts 0, 3, 6, up to 18, which gives at most seven passes and about 22 s
            ' of waiting in all.
            myrapi.Connect(False, 100)
            Threading.Thread.Sleep(1000)
            While Not myrapi.Connected And OpenCount < 20
                Threading.Thread.Sleep(3000)
                OpenCount += 3
            End While
        Catch exc As Exception
        End Try

        If Not myrapi.Connected Then
            ' Releases the RAPI object before reporting the failure to the user.
            myrapi.Dispose()
            Me.BringToFront()
            MsgBox("Unable to connect to Signal Hawk!" & ControlChars.NewLine & "Check connection to USB port and try again.", MsgBoxStyle.Critical, "Connection Failed")
            Me.Hide()
            OpenSH = False
            Exit Function
        End If

        'Has Signal Hawk in the DeviceType key! Good sign...
        If IsSigHawk() Then
            Me.Hide()
            OpenSH = True
            Exit Function
        End If

        'shouldn;t get this far unless an error condition
        MsgBox("Error 5010. Connection failure, or connected device is not a Signal Hawk!", MsgBoxStyle.Critical, "Connection Failed")
        Me.Hide()
        OpenSH = False
        Exit Function
    End Function

    ''' <summary>
    ''' Checks three current-user subkey names in turn for a DeviceType value matching the Like
    ''' pattern. Each failed check throws to fall into the next nested Try, so a missing key, a null
    ''' value or a non-matching value all move on to the next name. Only when all three fail is the
    ''' Ident Name value under LocalMachine consulted.
    ''' </summary>
    Private Function IsSigHawk() As Boolean
        Dim DevTypeString As String = ""

        Try
            ' Any exception here, such as one caused by a missing subkey, lands in the Catch and
            ' tries the next key name.
            DevTypeString = OpenNETCF.Desktop.Communication.CERegistry.CurrentUser.OpenSubKey("Bird Technologies Group").GetValue("DeviceType")
            If DevTypeString Is Nothing Then
                Throw New Exception("Empty or nonexistent key")
            ElseIf DevTypeString Like "*SignalHawk*" Then
                Return True
            Else
                Throw New Exception("Empty or nonexistent key")
            End If
        Catch exc As Exception
            Try
                DevTypeString = OpenNETCF.Desktop.Communication.CERegistry.CurrentUser.OpenSubKey("Bird Electronic").GetValue("DeviceType")
                If DevTypeString Is Nothing Then
                    Throw New Exception("Empty or nonexistent key")
                ElseIf DevTypeString Like "*SignalHawk*" Then
                    Return True
                Else
                    Throw New Exception("Empty or nonexistent key")
                End If
            Catch exc2 As Exception
                Try
                    DevTypeString = OpenNETCF.Desktop.Communication.CERegistry.CurrentUser.OpenSubKey("Bird Electronics").GetValue("DeviceType")
                    If DevTypeString Is Nothing Then
                        Throw New Exception("Empty or nonexistent key")
                    ElseIf DevTypeString Like "*SignalHawk*" Then
                        Return True
                    Else
                        Throw New Exception("Empty or nonexistent key")
                    End If
                Catch exc3 As Exception
                    'return false if can;t find any device types
                    Try
                        ' Last fallback: only an exact match on the Ident Name value passes, and
                        ' then only if the user clicks OK on the firmware warning.
                        DevTypeString = OpenNETCF.Desktop.Communication.CERegistry.LocalMachine.OpenSubKey("Ident").GetValue("Name")
                        If DevTypeString Is Nothing Then
                            Throw New Exception("Empty or nonexistent key")
                        ElseIf DevTypeString = "BITSYX" Then
                            Dim MB As New MsgBoxResult
                            MB = MsgBox("Error 5020. SignalHawk firmware is out of date. Update firmware as soon as possible. Continue?", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel, "Firmware warning")
                            If MB = MsgBoxResult.Ok Then Return True
                            Return False
                        Else
                            Throw New Exception("Empty or nonexistent key")
                        End If
                    Catch exc4 As Exception
                        ' All four lookups failed, so the device is rejected.
                        Return False
                    End Try
                End Try
            End Try
        End Try
    End Function


    ''' <summary>
    ''' Drops the ActiveSync link whenever the form closes, so the connection does not outlive the
    ''' dialog.
    ''' </summary>
    Private Sub CloseWindowAndActiveSync(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If myrapi.Connected Then
            myrapi.Disconnect()
        End If
    End Sub

    ''' <summary>
    ''' Copies each named file from one device folder to the PC and can delete each device copy
    ''' after it is copied. NumFiles must equal File_Names.Length on entry; on return it holds the
    ''' count actually copied, and Full_Path lists those copies in order. Failures throw numbered
    ''' exceptions, and files handled before the failure stay copied or deleted.
    ''' </summary>
    Friend Sub TransferManyFromSH(ByVal SH_Path As String, ByVal PC_Path As String, ByVal File_Names() As String, ByVal SubDirStyle As Integer, ByVal Delete_Flag As Boolean, ByRef Full_Path() As String, ByRef NumFiles As Integer, Optional ByVal Auto_Over As Boolean = False)
        Dim File_Count As Integer = 0
        Dim File_Date As Date
        Dim Temp_Date As String
        Dim FullSubPath As String
        Dim Transfer_Status As Integer = 0
        Dim Temp_Date2 As String = ""
        Dim FullSubPath2 As String = ""
        Dim Delete_Status As Boolean = False

        If File_Names.Length <> NumFiles Then Throw New System.Exception("Error 5030. Can't locate file!")
        ' Sized for every file, and declined ones are trimmed at the end. Example: with three
        ' files and the second declined, slots 0 and 1 are filled, NumFiles drops to 2, and the
        ' final ReDim Preserve cuts the array to two entries.
        ReDim Full_Path(NumFiles - 1)
        Me.Text = "Transferring files..."
        Me.MessageLabel.Text = "Transferring files..."
        Me.Visible = True
        Me.Refresh()
        Me.BringToFront()
        Me.Show()
        Select Case SubDirStyle
            Case SubDirEnum.None 'All files go to the same place
                For Each FN As String In File_Names
                    ' Auto_Over is forced True here, so existing PC files are overwritten without
                    ' asking and this call can only return 0 or 1.
                    Transfer_Status = TransferOneFromSH(SH_Path, PC_Path, FN, True)
                    Select Case Transfer_Status
                        Case 0
                            Throw New System.Exception("Error 5040. File transfer failure!")
                        Case 1
                            If Delete_Flag Then
                                ' The device file is removed only after status 1, so a failed copy
                                ' never triggers a delete.
                                Delete_Status = DeleteOneFromSH(SH_Path, FN)
                                If Not Delete_Status Then
                                    Throw New System.Exception("Error 5050. File transfer failure!")
                                End If
                            End If
                            Full_Path(File_Count) = PC_Path & "\" & FN
                            File_Count = File_Count + 1
                        Case 2 ''Aborted transfer. Remove path and name from list
                            ' File_Count is not advanced, so the next copied file takes this slot
                            ' in Full_Path.
                            NumFiles -= 1
                        Case Else
                            Throw New System.Exception("Error 5060. File transfer failure!")
                    End Select
                Next
            Case SubDirEnum.ByDate 'sub divide by date file modified
                For Each FN As String In File_Names
                    ''Find modification date and make it a sub dir string
                    File_Date = MyRapi.GetDeviceFileTime(SH_Path & "\" & FN, RAPI.RAPIFileTime.LastModifiedTime)
                    Temp_Date = Replace(Format(File_Date, "d"), "/", "-")

                    ''Make full path on PC with date sub dir
                    FullSubPath = PC_Path & "\" & Temp_Date

                    ' Unlike the flat case, the caller's Auto_Over applies here, so the user may
                    ' be asked and may decline (status 2).
                    Transfer_Status = TransferOneFromSH(SH_Path, FullSubPath, FN, Auto_Over)
                    Select Case Transfer_Status
                        Case 0
                            Throw New System.Exception("Error 5070. File transfer failure!")
                        Case 1
                            If Delete_Flag Then
                                Delete_Status = DeleteOneFromSH(SH_Path, FN)
                                If Not Delete_Status Then
                                    Throw New System.Exception("Error 5080. File transfer failure!")
                                End If
                            End If
                            Full_Path(File_Count) = FullSubPath & "\" & FN
                            File_Count = File_Count + 1
                        Case 2
                            NumFiles -= 1
                        Case Else
                            Throw New System.Exception("Error 5090. File transfer failure!")
                    End Select

                Next
            Case SubDirEnum.ByName 'Sub divide by file extension
                MsgBox("Error 5100. No code to do this yet!")
        End Select
        ' Trims Full_Path to the copied count, since NumFiles was lowered once for each declined
        ' file.
        ReDim Preserve Full_Path(NumFiles - 1)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Copies one device file to PC_Path, creating that folder first if needed. It returns 1 when
    ''' the file is copied, 2 when the PC file exists and the user declines to overwrite it, and 0
    ''' when any exception occurs. With Auto_Over True, an existing file is overwritten with no
    ''' prompt.
    ''' </summary>
    Friend Function TransferOneFromSH(ByVal SH_Path As String, ByVal PC_Path As String, ByVal Filename As String, Optional ByVal Auto_Over As Boolean = False) As Integer
        Dim FullPath_SH As String = SH_Path & "\" & Filename
        Dim FullPath_PC As String = PC_Path & "\" & Filename
        Dim Answer As MsgBoxResult = MsgBoxResult.No

        Try
            If Not My.Computer.FileSystem.DirectoryExists(PC_Path) Then
                My.Computer.FileSystem.CreateDirectory(PC_Path)
            End If
            If My.Computer.FileSystem.FileExists(FullPath_PC) Then
                If Not Auto_Over Then
                    Answer = MsgBox("File " & Filename & " already exists." & ControlChars.NewLine & "Overwrite existing file?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
                End If
                If Auto_Over Or Answer = MsgBoxResult.Yes Then
                    MyRapi.CopyFileFromDevice(FullPath_PC, FullPath_SH, True)
                    TransferOneFromSH = 1
                Else
                    TransferOneFromSH = 2
                End If ' 2 = aborted transfer
            Else
                MyRapi.CopyFileFromDevice(FullPath_PC, FullPath_SH)
                TransferOneFromSH = 1
            End If
        Catch exc As Exception
            TransferOneFromSH = 0
        End Try

    End Function
    ''' <summary>
    ''' Copies one PC file into SH_Path on the device under the same file name. AutoOver sets what
    ''' happens when the device file already exists: 0 asks, 1 overwrites, and -1 or any other value
    ''' skips silently. Errors are shown in a message box rather than thrown, so callers get no
    ''' failure signal.
    ''' </summary>
    Friend Sub TransferOneToSH(ByVal SH_Path As String, ByVal PCfullPath As String, Optional ByVal AutoOver As Integer = 0)
        Dim Filename As String = System.IO.Path.GetFileName(PCfullPath)
        Dim FullPath_SH As String = System.IO.Path.Combine(SH_Path, Filename)
        Dim Answer As MsgBoxResult = MsgBoxResult.No

        Try
            If PathExists(FullPath_SH) = True Then
                Select Case AutoOver
                    Case 0
                        Answer = MsgBox("File " & Filename & " already exists." & ControlChars.NewLine & "Overwrite existing file?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
                        If Answer = MsgBoxResult.Yes Then
                            MyRapi.CopyFileToDevice(PCfullPath, FullPath_SH, True)
                        End If
                    Case 1 ''Force overwrite without asking
                        MyRapi.CopyFileToDevice(PCfullPath, FullPath_SH, True)
                    Case -1

                End Select
            Else
                MyRapi.CopyFileToDevice(PCfullPath, FullPath_SH)
            End If

            ''Copying filed because already exists
        Catch exc As Exception
            ' An exception with an empty message is ignored without showing any message box.
            If exc.Message = "" Then
                ''Do nothing
            Else
                Dim Err_Num As Long
                Dim Err_String As String
                ' LastDllError returns the last Win32 error code recorded from an unmanaged call.
                ' FormatMessage flag &H1000 (from system) writes its text into a buffer of 200
                ' spaces, so the text shown keeps any unused trailing padding.
                Err_Num = Err.LastDllError
                Err_String = Space(200)
                FormatMessage(&H1000, IntPtr.Zero, Err_Num, 0, Err_String, 200, IntPtr.Zero)

                MsgBox("System Error = " & Err_String & ControlChars.NewLine & _
                       "Program Exception: " & exc.Message)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors a PC folder tree onto the device. It makes sure SH_Path exists, recurses into each
    ''' PC subfolder with a matching device subfolder, and then copies this folder's files. Files go
    ''' through TransferOneToSH with AutoOver 0, so each clash with an existing device file prompts
    ''' the user.
    ''' </summary>
    Friend Sub DirToSH(ByVal SH_Path As String, ByVal PC_Path As String)
        Dim PC_Dirs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim PC_Files As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim FullPath_SH As String = ""
        Dim Filename As String = ""

        ''See if entire desired SH directory path already exists
        If Not PathExists(SH_Path) Then
            ''Create entire directory path from root here
            MyRapi.CreateDeviceDirectory(SH_Path)
        End If

        ''if PC_Path =  C:\External\PCFILES ... C:\External\PCFILES\*.*
        PC_Dirs = My.Computer.FileSystem.GetDirectories(PC_Path)
        ''PC_Dirs = C:\External\PCFILES\folder1 ... C:\External\PCFILES\folder2 ... etc.
        For Each foldStr As String In PC_Dirs
            FullPath_SH = SH_Path & "\" & My.Computer.FileSystem.GetName(foldStr)
            If Not PathExists(FullPath_SH) Then
                MyRapi.CreateDeviceDirectory(FullPath_SH)
            End If
            ' Subfolders are finished before the current folder's own files are copied.
            DirToSH(FullPath_SH, foldStr) 'Recursive call
        Next

        FullPath_SH = ""
        PC_Files = My.Computer.FileSystem.GetFiles(PC_Path)
        For Each fileStr As String In PC_Files
            Filename = My.Computer.FileSystem.GetName(fileStr)
            MessageLabel.Text = "Copying file " & Filename
            Me.Refresh()
            Me.BringToFront()
            Me.Show()
            If SH_Path <> "\" Then
                FullPath_SH = SH_Path
            Else
                FullPath_SH = ""
            End If
            TransferOneToSH(FullPath_SH, fileStr, 0)
        Next

    End Sub


    ''' <summary>
    ''' Path goes straight to EnumFiles, so callers append a wildcard such as \* themselves. Several
    ''' callers here check the result for Nothing before iterating.
    ''' </summary>
    Friend Function GetSHFileList(ByVal Path As String) As FileList
        Return MyRapi.EnumFiles(Path)
    End Function

    ''' <summary>
    ''' Used to test both device files and device directories.
    ''' </summary>
    Friend Function PathExists(ByVal Path As String) As Boolean
        Return MyRapi.DeviceFileExists(Path)
    End Function
    ''' <summary>
    ''' Returns False instead of throwing when the device delete fails; TransferManyFromSH turns
    ''' that False into an exception.
    ''' </summary>
    Friend Function DeleteOneFromSH(ByVal SH_Path As String, ByVal Filename As String) As Boolean

        Dim FullPath_SH As String = SH_Path & "\" & Filename

        Try
            MyRapi.DeleteDeviceFile(FullPath_SH)
            DeleteOneFromSH = True
        Catch exc As Exception
            DeleteOneFromSH = False
        End Try

    End Function
    ''' <summary>
    ''' One of two overloads. This one joins SH_Path and DirName with a backslash, while the other
    ''' takes the full path. SubDirs is passed on to RemoveDeviceDirectory, and both overloads
    ''' return False on any exception.
    ''' </summary>
    Friend Function DeleteSHDirectory(ByVal SH_Path As String, ByVal DirName As String, ByVal SubDirs As Boolean) As Boolean
        Dim FullPath_SH As String = SH_Path & "\" & DirName

        Try
            MyRapi.RemoveDeviceDirectory(FullPath_SH, SubDirs)
            DeleteSHDirectory = True
        Catch exc As Exception
            DeleteSHDirectory = False
        End Try
    End Function

    Friend Function DeleteSHDirectory(ByVal CompletePath As String, ByVal SubDirs As Boolean) As Boolean
        Try
            MyRapi.RemoveDeviceDirectory(CompletePath, SubDirs)
            DeleteSHDirectory = True
        Catch exc As Exception
            DeleteSHDirectory = False
        End Try
    End Function

    ''' <summary>
    ''' Moves any device path, file or folder. CleanupOne uses it to move single files into the Old
    ''' folder.
    ''' </summary>
    Friend Function RenameDir(ByVal OldName As String, ByVal NewName As String) As Boolean
        Try
            MyRapi.MoveDeviceFile(OldName, NewName)
            RenameDir = True
        Catch exc As Exception
            RenameDir = False
        End Try
    End Function
    ''' <summary>
    ''' Copies every entry listed in OldDir into NewDir on the device, and the source files stay
    ''' where they are. When Overwrite is False, an exception whose message is exactly "Cannot copy
    ''' file " (trailing space included) is taken as an existing target and skipped. Any other
    ''' failure is rethrown as a plain Exception with the same message, which ends the loop.
    ''' </summary>
    Friend Sub MassMoveOnSH(ByVal OldDir As String, ByVal NewDir As String, ByVal Overwrite As Boolean)
        Dim TempList As FileList = MyRapi.EnumFiles(OldDir & "\*")
        Dim TempName As String = ""

        If TempList IsNot Nothing Then
            For Each InfoOnFile As FileInformation In TempList
                Try
                    MyRapi.CopyFileOnDevice(OldDir & "\" & InfoOnFile.FileName, NewDir & "\" & InfoOnFile.FileName, Overwrite)
                Catch exc As Exception
                    If Not Overwrite And exc.Message = "Cannot copy file " Then
                        ''this is fine
                    Else
                        Throw New Exception(exc.Message.ToString)
                    End If
                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' Starts the given device executable through RAPI with no arguments.
    ''' </summary>
    Friend Sub RunExeOnSH(ByVal Full_SH_Path As String)
        MyRapi.CreateProcess(Full_SH_Path)
    End Sub

    ''' <summary>
    ''' Prepares the device flash disk for an upgrade. The Old folder is deleted with its contents
    ''' and recreated empty, then CleanupOne walks every top-level folder except three named ones.
    ''' Files sitting directly in the disk root are not visited, because only directory entries are
    ''' processed. If the old folder cannot be removed, an exception asking for a power cycle stops
    ''' the upgrade.
    ''' </summary>
    Friend Sub CleanupSH()
        Dim TempList2 As FileList
        Dim RemoveSuccess As Boolean = False

        If PathExists("\FlashFX Disk\Old") Then
            RemoveSuccess = DeleteSHDirectory("\FlashFX Disk\Old", True)
            If Not RemoveSuccess Then
                Throw New System.Exception("Turn the Hawk off and back on before upgrading!")
            End If
        End If

        ''Create new old dir
        MyRapi.CreateDeviceDirectory("\FlashFX Disk\Old")

        Dim TempList As FileList = GetSHFileList("\FlashFX Disk\*")
        For Each InfoOnFile As FileInformation In TempList
            If (InfoOnFile.FileAttributes And GlobalConst._Dir) = GlobalConst._Dir Then ''It's a dir
                ' Old is excluded because CleanupOne moves files into it while this loop runs.
                If InfoOnFile.FileName <> "Documents and Settings" AndAlso InfoOnFile.FileName <> "My Lists" AndAlso InfoOnFile.FileName <> "Old" Then
                    TempList2 = GetSHFileList("\FlashFX Disk\" & InfoOnFile.FileName & "\*")
                    If TempList2 IsNot Nothing Then
                        ''Loop through all files in dir
                        For Each InfoOnFile2 As FileInformation In TempList2
                            CleanupOne(InfoOnFile2.FileName, "\FlashFX Disk\" & InfoOnFile.FileName & "\" & InfoOnFile2.FileName, InfoOnFile2.FileAttributes)
                        Next
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Handles one device entry by its kind. Folders are recursed into, .dll files and the main
    ''' executable are moved into Old under a new name, .ttf files and custom.txt are kept, and
    ''' anything else is deleted. A failed move or delete raises a warning box instead of stopping
    ''' the walk, and folders themselves are left in place.
    ''' </summary>
    Friend Sub CleanupOne(ByVal TempName As String, ByVal TempFullPath As String, ByVal TempAttr As Integer)
        Dim SubList As FileList
        If (TempAttr And GlobalConst._Dir) = GlobalConst._Dir Then ''It's another dir!
            ''Must recurse for each subfolder
            SubList = GetSHFileList(TempFullPath & "\*")
            If SubList IsNot Nothing Then
                ''Loop through all files and folders recursively
                For Each SubInfo As FileInformation In SubList
                    CleanupOne(SubInfo.FileName, TempFullPath & "\" & SubInfo.FileName, SubInfo.FileAttributes)
                Next
            End If

        ElseIf TempName.EndsWith(".dll") OrElse TempName = "SignalHawk.exe" Then
            ' Drops the last four characters (the dot and extension) and appends old.txt. For
            ' example, a.dll becomes aold.txt, so every moved file ends in .txt.
            TempName = TempName.Remove(TempName.Length - 4) & "old.txt"
            If Not RenameDir(TempFullPath, "\FlashFX Disk\Old\" & TempName) Then MsgBox("Warning on: " & TempName)
        ElseIf TempName.EndsWith(".ttf") OrElse TempName = "custom.txt" Then
            ''do nothing
        Else
            Try 'Move file from Full_Path to \FlashFX DIsk\Old
                ' Subtracting the flag clears only that bit, because the check has just proven it
                ' is set; the read-only bit must be cleared before the file can be deleted.
                If (TempAttr And GlobalConst._ReadOnly) = GlobalConst._ReadOnly Then MyRapi.SetDeviceFileAttributes(TempFullPath, TempAttr - GlobalConst._ReadOnly)
                MyRapi.DeleteDeviceFile(TempFullPath)
            Catch exc As Exception
                MsgBox("Warning on: " & TempName)
            End Try
        End If
    End Sub
End Class
