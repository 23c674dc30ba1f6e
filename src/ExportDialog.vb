''' <summary>
''' Collects the export settings for a graphic and leaves them in the Friend fields Format, Where
''' and Filename. Load resets the dialog to WMF and clipboard. Each radio click then updates Format
''' or Where. A format click also makes CheckExt rewrite the extension of Filename and shows the
''' result in PCDirBox. Text in PCDirBox reaches Filename only through Validating, which puts back
''' the last accepted name when the input is rejected, and then Validated. OK applies CheckExt once
''' more before closing.
''' </summary>
Friend Class ExportDialog
    'Format: 0=wmf, 1=bmp, 2=jpg, 3=png
    'Where:  0=Clipboard, 1=File
    'Filename: the filename and path (if applicable)
    Friend Format As Integer = 0
    Friend Where As Integer = 0
    Friend Filename As String = ""

    Private Sub ExportDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Format = 0
        Format_WMF.Checked = True
        Where = 0
        To_Clip.Checked = True
        ' Clipboard is the default, so this disables the path box and the browse button at
        ' startup.
        WhereToChanged(sender, e) ' setting Checked raises no Click
    End Sub

    Private Sub FormatChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Format_WMF.Click, Format_BMP.Click, Format_JPG.Click, Format_PNG.Click
        If Format_WMF.Checked = True Then
            Format = 0
        ElseIf Format_BMP.Checked = True Then
            Format = 1
        ElseIf Format_JPG.Checked = True Then
            Format = 2
        ElseIf Format_PNG.Checked = True Then
            Format = 3
        Else
            Format = 0
        End If
        ' CheckExt changes only the Filename field, so the next line copies the corrected name
        ' into the box for display.
        CheckExt(Format)
        PCDirBox.Text = Filename
    End Sub

    Private Sub WhereToChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles To_File.Click, To_Clip.Click
        If To_Clip.Checked = True Then
            PCDirBox.Enabled = False
            PCBrowseButton.Enabled = False
            Where = 0
        Else
            PCDirBox.Enabled = True
            PCBrowseButton.Enabled = True
            Where = 1
        End If
    End Sub

    Private Sub PathAndName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PCDirBox.Validating
        ' Input is kept only if it is non-empty, passes IsValidFileNameOrPath, has an existing
        ' directory part and has a name before the extension. Any failure puts back Filename
        ' instead. For example, "out.png" has no directory part, so GetDirectoryName returns ""
        ' and Exists fails. Validating never sets e.Cancel, so focus always leaves the box.
        If PCDirBox.Text <> "" AndAlso IsValidFileNameOrPath(PCDirBox.Text) Then
            If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(PCDirBox.Text)) Then
                If System.IO.Path.GetFileNameWithoutExtension(PCDirBox.Text) = "" Then
                    PCDirBox.Text = Filename
                End If
            Else
                PCDirBox.Text = Filename
            End If
        Else
            PCDirBox.Text = Filename
        End If
    End Sub

    Private Sub PathAndName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles PCDirBox.Validated
        ' Runs after Validating, so the text copied here has already been accepted or reverted.
        Filename = PCDirBox.Text
    End Sub


    Private Sub PCBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PCBrowseButton.Click
        'Opens a dialog box for PC directory
        Dim SaveAsGraphicDialogResult As DialogResult = Nothing
        ' The dialog starts in the folder from the box if that folder exists. Otherwise it uses
        ' StartTraceDir, and if that is missing too, MyDocumentsDir joined with MyPCToolDir.
        If PCDirBox.Text = "" OrElse Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(PCDirBox.Text)) Then
            If System.IO.Directory.Exists(MainForm.StartTraceDir) Then
                SaveAsGraphicDialog.InitialDirectory = MainForm.StartTraceDir
            Else
                SaveAsGraphicDialog.InitialDirectory = MainForm.MyDocumentsDir & MainForm.MyPCToolDir
            End If
        Else
            SaveAsGraphicDialog.InitialDirectory = System.IO.Path.GetDirectoryName(PCDirBox.Text)
        End If
        ' The file name is prefilled only when the name part of the box text passes
        ' IsValidFileNameOrPath.
        If Not IsValidFileNameOrPath(System.IO.Path.GetFileName(PCDirBox.Text)) Then
            SaveAsGraphicDialog.FileName = ""
        Else
            SaveAsGraphicDialog.FileName = System.IO.Path.GetFileName(PCDirBox.Text)
        End If
        SaveAsGraphicDialogResult = SaveAsGraphicDialog.ShowDialog()

        If SaveAsGraphicDialogResult = DialogResult.OK Then
            PCDirBox.Text() = SaveAsGraphicDialog.FileName
            ' Focusing the box means the chosen path goes through Validating and Validated when
            ' focus next leaves it, before it reaches Filename.
            PCDirBox.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The last four characters are compared case-sensitively. One of the other three known
    ''' extensions is replaced; anything else gets the new extension appended. For example, with
    ''' format 3, "plot.jpg" becomes "plot.png", but "plot.JPG" becomes "plot.JPG.png". An empty
    ''' Filename becomes ".wmf".
    ''' </summary>
    Private Sub CheckExt(ByVal L_Format As Integer)
        'Default format is .wmf
        Dim Ext As String = Microsoft.VisualBasic.Right(Filename, 4)
        Select Case L_Format
            Case 0
                If Not Ext = ".wmf" Then
                    If Ext = ".bmp" OrElse _
                    Ext = ".jpg" OrElse _
                    Ext = ".png" Then
                        Filename = Microsoft.VisualBasic.Left(Filename, Filename.Length - 4) & ".wmf"
                    Else
                        Filename &= ".wmf"
                    End If
                End If
            Case 1
                If Not Ext = ".bmp" Then
                    If Ext = ".wmf" OrElse _
                    Ext = ".jpg" OrElse _
                    Ext = ".png" Then
                        Filename = Microsoft.VisualBasic.Left(Filename, Filename.Length - 4) & ".bmp"
                    Else
                        Filename &= ".bmp"
                    End If
                End If
            Case 2
                If Not Ext = ".jpg" Then
                    If Ext = ".wmf" OrElse _
                    Ext = ".bmp" OrElse _
                    Ext = ".png" Then
                        Filename = Microsoft.VisualBasic.Left(Filename, Filename.Length - 4) & ".jpg"
                    Else
                        Filename &= ".jpg"
                    End If
                End If
            Case 3
                If Not Ext = ".png" Then
                    If Ext = ".wmf" OrElse _
                    Ext = ".bmp" OrElse _
                    Ext = ".jpg" Then
                        Filename = Microsoft.VisualBasic.Left(Filename, Filename.Length - 4) & ".png"
                    Else
                        Filename &= ".png"
                    End If
                End If
            ' Any format value outside 0 to 3 is treated as WMF.
            Case Else
                If Not Ext = ".wmf" Then
                    If Ext = ".bmp" OrElse _
                    Ext = ".jpg" OrElse _
                    Ext = ".png" Then
                        Filename = Microsoft.VisualBasic.Left(Filename, Filename.Length - 4) & ".wmf"
                    Else
                        Filename &= ".wmf"
                    End If
                End If
        End Select
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' File export with no accepted name closes as Cancel rather than OK. A format click may
        ' already have made an empty name a bare extension such as ".wmf".
        If (To_File.Checked = True) AndAlso (System.IO.Path.GetFileNameWithoutExtension(Filename) = "") Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If
        'Try to correct for file extensions if they are wrong
        CheckExt(Format)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Filename and the other fields keep whatever values they had; only DialogResult tells
        ' them apart from an OK close.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
