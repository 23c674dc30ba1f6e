''' <summary>
''' Runs a dialog for choosing files listed from a Signal Hawk's memory and external storage and for
''' setting how they are brought to the PC. SetFilesType adapts every caption to one file type and
''' sets the folder browser's start path. Each control's change handler writes straight into a
''' shared SHtoPCClass instance. On Load, that instance is reset from the checkbox states and a
''' starting directory. OK_Button copies the selections into the instance's arrays and closes with
''' DialogResult.OK, after which the caller reads the results through SHtoPC_Settings.
''' </summary>
Class SHtoPC

    Friend m_FileType As String = ""
    Private LocalSettings As New SHtoPCClass
    Public Sub SetFilesType(ByVal FileType As String)
        m_FileType = FileType
        FolderBrowserDialog1.SelectedPath = MainForm.MyDocumentsDir + MainForm.MyPCToolDir + "\My " + FileType + "s"
        SaveToFileCheckBox.Text = "Save " + FileType + "s to file"
        DeleteAfterMoveCheckBox.Text = "Delete " + FileType + "s from Signal Hawk after moving"
        ' Only the control's Name changes; the Handles clause is bound to the field, so its
        ' CheckedChanged handler keeps working.
        DisplayTracesCheckBox.Name = "Display" + FileType + "sCheckBox"
        DisplayTracesCheckBox.Text = "Display " + FileType + "s in PCTool"
        SubDirRadio3.Text = "Subfolders by " + FileType + " Name"
        StatusLabel.Text = "0 " + FileType + " Selected"
        Me.Text = "Get " + FileType + "s From Signal Hawk"
    End Sub
    ''' <summary>
    ''' The setter lets a caller supply its own settings object, so the handlers and OK_Button fill
    ''' in that caller's instance.
    ''' </summary>
    Friend Property SHtoPC_Settings() As SHtoPCClass
        Get
            Return Me.LocalSettings
        End Get
        Set(ByVal value As SHtoPCClass)
            Me.LocalSettings = value
        End Set
    End Property

    Private Sub DeleteAfterMoveCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteAfterMoveCheckBox.CheckedChanged
        SHtoPC_Settings.Delete = DeleteAfterMoveCheckBox.Checked
    End Sub
    Private Sub DisplayTracesCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayTracesCheckBox.CheckedChanged
        SHtoPC_Settings.DisplayInPCTool = DisplayTracesCheckBox.Checked
    End Sub
    Private Sub PCBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PCBrowseButton.Click
        Dim result As New DialogResult
        ' ShowDialog does not return until the user closes the folder browser.
        result = FolderBrowserDialog1.ShowDialog()
        'FolderBrowserDialog dialog command is BLOCKED until the user responds     
        If result = DialogResult.Cancel Then Exit Sub
        PCDirectoryTextBox.Text = FolderBrowserDialog1.SelectedPath
        PCDirectoryTextBox.Focus()
    End Sub

    Private Sub PCDirectoryTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PCDirectoryTextBox.Validating
        ' An invalid path is not rejected by cancelling. It is replaced by the last stored
        ' directory, so the Validated handler then stores that restored value again.
        If Not Convert.IsValidFileNameOrPath(PCDirectoryTextBox.Text) Then PCDirectoryTextBox.Text = SHtoPC_Settings.PCDirectory
    End Sub

    Private Sub PCDirectoryTextBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PCDirectoryTextBox.Validated
        SHtoPC_Settings.PCDirectory = PCDirectoryTextBox.Text
    End Sub

    Private Sub SaveToFileCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToFileCheckBox.CheckedChanged
        If SaveToFileCheckBox.Checked Then SaveToFileGroup.Enabled = True Else SaveToFileGroup.Enabled = False
        SHtoPC_Settings.SaveToFile = SaveToFileCheckBox.Checked
    End Sub

    Private Sub SelectedFilesChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SHMemoryBox.SelectedIndexChanged, SHExternalBox.SelectedIndexChanged
        ' Selections from both lists are counted together. For example, two memory items and one
        ' external item give "3 …s Selected", and a total of exactly one uses the singular form.
        Dim TotalFiles As Integer = SHMemoryBox.SelectedIndices.Count + SHExternalBox.SelectedIndices.Count
        If TotalFiles = 1 Then StatusLabel.Text = TotalFiles & " " + m_FileType + " Selected" Else StatusLabel.Text = TotalFiles & " " + m_FileType + "s Selected"
    End Sub

    ''' <summary>
    ''' One handler serves all three radios, and switching fires it for both the unchecked and the
    ''' checked radio. Because it reads all three states, either call leaves the style matching the
    ''' checked radio, and None when no radio is checked.
    ''' </summary>
    Private Sub SubDir_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SubDirRadio1.CheckedChanged, SubDirRadio2.CheckedChanged, SubDirRadio3.CheckedChanged
        If SubDirRadio1.Checked = True Then
            SHtoPC_Settings.SubDirStyle = SubDirEnum.None
        ElseIf SubDirRadio2.Checked = True Then
            SHtoPC_Settings.SubDirStyle = SubDirEnum.ByDate
        ElseIf SubDirRadio3.Checked = True Then
            SHtoPC_Settings.SubDirStyle = SubDirEnum.ByName
        Else
            SHtoPC_Settings.SubDirStyle = SubDirEnum.None
        End If
    End Sub

    Private Sub SHtoPC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Counts start at zero so no earlier selection carries over. The other flags are taken
        ' from the checkboxes' current states rather than from stored values.
        SHtoPC_Settings.MemoryCount = 0
        SHtoPC_Settings.ExternalCount = 0
        SHtoPC_Settings.DisplayInPCTool = DisplayTracesCheckBox.Checked
        SHtoPC_Settings.SaveToFile = SaveToFileCheckBox.Checked
        SHtoPC_Settings.Delete = DeleteAfterMoveCheckBox.Checked
        SHtoPC_Settings.SubDirStyle = SubDirEnum.None
        ' The current file directory is used when it is a valid path; otherwise the default PC
        ' tool directory is used.
        If Convert.IsValidFileNameOrPath(MainForm.NowFileDir) Then PCDirectoryTextBox.Text = MainForm.NowFileDir Else PCDirectoryTextBox.Text = MainForm.MyDocumentsDir + MainForm.MyPCToolDir
        SHtoPC_Settings.PCDirectory = PCDirectoryTextBox.Text
        ' The browser starts in the chosen directory only if it exists on disk; otherwise it falls
        ' back to the type-specific folder.
        If My.Computer.FileSystem.DirectoryExists(PCDirectoryTextBox.Text) Then
            FolderBrowserDialog1.SelectedPath = PCDirectoryTextBox.Text
        Else
            FolderBrowserDialog1.SelectedPath = MainForm.MyDocumentsDir + MainForm.MyPCToolDir + "\My " + m_FileType + "s"
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim item As String
        Dim i As Integer = 0
        SHtoPC_Settings.MemoryCount = SHMemoryBox.SelectedIndices.Count
        If SHtoPC_Settings.MemoryCount > 0 Then
            ' Each array is sized to exactly the selection count. For example, three selected
            ' items give indices 0 to 2.
            ReDim SHtoPC_Settings.MemoryFileNames(SHtoPC_Settings.MemoryCount - 1)
            For Each item In SHMemoryBox.SelectedItems
                SHtoPC_Settings.MemoryFileNames(i) = item
                i += 1
            Next
            ' The index is reset here so the external array also fills from index 0.
            i = 0
        End If
        SHtoPC_Settings.ExternalCount = SHExternalBox.SelectedIndices.Count
        If SHtoPC_Settings.ExternalCount > 0 Then
            ReDim SHtoPC_Settings.ExternalFileNames(SHtoPC_Settings.ExternalCount - 1)
            Dim str As String
            For Each str In SHExternalBox.SelectedItems
                SHtoPC_Settings.ExternalFileNames(i) = str
                i += 1
            Next
            i = 0
        End If
        ' Setting DialogResult tells the caller of ShowDialog to read the filled settings, while
        ' Cancel leaves the counts at zero from Load.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
