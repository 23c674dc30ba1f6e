''' <summary>
''' Checks that the application's startup hook builds the same main window the tests use, shows only
''' the File, Edit and Help menus, and that the About box reports the version.
''' </summary>
Public Class StartTests
    Inherits UiTest

    <Fact>
    Public Sub StartCreatesMainFormWithItsMenuAndAboutShowsTheVersion()
        Dim App As New Global.SignalHawkPCTool.My.MyApplication
        ' OnCreateMainForm is protected, so it is called by reflection; it fills the base class's
        ' nonpublic MainForm, read back next.
        App.GetType.GetMethod("OnCreateMainForm", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(App, Nothing)
        Dim Created As Object = GetType(Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase).GetProperty("MainForm", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(App)
        Dim Form As MainForm = Main()
        Assert.Same(Form, Created)
        Assert.Equal({"&File", "&Edit", "&Help"}, Form.MenuStrip1.Items.Cast(Of ToolStripItem).Where(Function(i) i.Visible).Select(Function(i) i.Text).ToArray())

        Dim Text As String = ""
        ' Watch's timer reads and closes the box while the menu click runs.
        WhenShown(Of AboutBox)(Sub(About)
                                   Text = About.ContactInfoTextBox.Text
                                   About.Close()
                               End Sub, Sub() Form.AboutToolStripMenuItem.PerformClick())
        Assert.StartsWith("SignalHawk PCTool, Version 1.00.00", Text)
    End Sub
End Class
