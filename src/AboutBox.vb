''' <summary>
''' Shows the application's about dialog: on load it sets the window title and fills a text box with
''' the version and contact details. The OK button closes the form, and clicking the web link marks
''' it visited and opens the link's text through the shell.
''' </summary>
Public NotInheritable Class AboutBox

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set the title of the form.
        Dim applicationTitle As String
        ' An empty title falls back to the assembly name without its extension.
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", applicationTitle)
        ' Initialize all of the text displayed on the "About Box" form.
        ' Display the application version info on the About Dialog
        Dim version As String = String.Format("Version {0}.{1:00}.{2:00}", My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)

        ' The version shown pads minor and build to two digits, so 1.2.5 reads "Version 1.02.05".
        ' Paired CrLf breaks leave blank lines between blocks.
        Me.ContactInfoTextBox.Text = "SignalHawk PCTool, " & version & _
                                      ControlChars.CrLf & "Copyright Northwind Devices, Inc. Copyright 2013" & ControlChars.CrLf & _
                                      ControlChars.CrLf + "Northwind Devices" & ControlChars.CrLf + "100 Example Way" & ControlChars.CrLf + "Springfield, ST 00000" & _
                                      ControlChars.CrLf + _
                                      ControlChars.CrLf + "Phone: (555) 010 – 0100" & ControlChars.CrLf + "Email: support@northwind-devices.example" & ControlChars.CrLf + "Website: www.northwind-devices.example"

    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub LinkLabelWeb_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelWeb.LinkClicked
        LinkLabelWeb.LinkVisited = True
        ' The label's text is passed straight to the shell, so it must be an address or path the
        ' shell can open.
        System.Diagnostics.Process.Start(Me.LinkLabelWeb.Text)
    End Sub

End Class
