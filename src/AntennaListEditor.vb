' Loads a comma-separated antenna table into a grid and lets the user edit it through nine text
' boxes, one per grid column. The load handler fills the grid from a fixed settings file. Each
' row-entry or cell event routes through GetSelectedAntenna, which copies the row's values into
' the public CurrentAntenna fields and the text boxes. Each text box then writes its edits back to
' its column of the current row. The shared Inhibit flag keeps those write-backs from firing while
' GetSelectedAntenna itself is filling the boxes.
Imports System.IO
Public Class AntennaListEditor
    Private _AntName() As String = {""}

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' DialogResult is set before closing, so the value returned to the code that showed the
        ' form tells OK from Cancel; the CurrentAntenna fields hold the last selected row either
        ' way.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The settings file sits under the program's data and tool folders taken from MainForm; the
    ''' load handler reads it line by line.
    ''' </summary>
    ReadOnly FileName As String = MainForm.ProgramDataDir & MainForm.MyPCToolDir & "\My Lists\AntennaTypeSettings.csv"
    Dim AntennaList As String = ""
    Dim dob As New DataObject
    ''' <summary>
    ''' These are filled from columns 0, 3, 4 and 5 of whichever row was last selected, and stay
    ''' Nothing if no row is ever selected.
    ''' </summary>
    Public CurrentAntennaName As String = Nothing
    Public CurrentAntennaStart As String = Nothing
    Public CurrentAntennaEnd As String = Nothing
    Public CurrentAntennaGain As String = Nothing
    Private Sub AntennaListEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sr As StreamReader
        Dim result As DialogResult = Nothing
        Dim Line As String = ""
        Try
            ' If the file can't be opened, the handler returns at once, leaving the grid empty and
            ' the CurrentAntenna fields unset.
            sr = New StreamReader(FileName)
        Catch ex As Exception
            Exit Sub
        End Try

        Dim fd As New OpenFileDialog
        Try
            With fd
                .CheckFileExists = True
                .CheckPathExists = True
                .DefaultExt = "csv"
                .DereferenceLinks = True
                .Filter = "Antenna files (*.csv)|*.csv| All files|*.*"
                .Title = "Select an antenna file to open"
                .Multiselect = False
                .RestoreDirectory = False
                .ShowHelp = False
                .ShowReadOnly = False
                .ReadOnlyChecked = False
                .ValidateNames = True



                ' Only an empty FileName leads to the file-picker branch; otherwise the already
                ' opened reader is parsed below.
                If FileName = "" Then
                    If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
                        Try
                            Line = My.Computer.FileSystem.ReadAllText(fd.FileName)
                        Catch e5 As Exception
                            Throw e5
                        End Try
                    End If
                Else 'load the selected file
                    Try
                        Dim i As Integer = 0
                        ' Peek returns -1 at end of stream, so an empty file adds no rows at all.
                        Do Until (sr.Peek = -1) ' EOF = -1, an empty file too
                            Line = sr.ReadLine
                            Dim Fields() As String
                            ' The split is a plain comma split with no quoting, so a comma inside
                            ' a value shifts every later field one column to the right.
                            Fields = Line.Split(","c)
                            Dim ii As Integer = 0
                            For Each s As String In Fields
                                If i > 0 Then
                                    DataGridView1.Item(ii, i - 1).Value = s
                                End If
                                ii += 1
                            Next
                            i += 1
                            DataGridView1.Rows.Add()
                        Loop

                    Catch e4 As Exception
                        ' Rethrowing hands the error, for example a line with more fields than the
                        ' grid has columns, to the outer Catch, which shows it in a message box
                        ' instead of failing the form load.
                        Throw e4
                    End Try
                End If


            End With
            ' This selects the row the grid starts on, so the text boxes and fields are filled
            ' before the user clicks anything.
            If Me.DataGridView1.CurrentRow IsNot Nothing Then GetSelectedAntenna(Me.DataGridView1.CurrentRow.Index) ' none from an empty file
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        End Try
        ' The reader is closed after the outer Try, so it is released even when parsing failed and
        ' a message was shown.
        sr.Close()
    End Sub
    Dim PreviousRow As Integer = 0
    ''' <summary>
    ''' Inhibit is True only while GetSelectedAntenna fills the text boxes. The TextChanged handlers
    ''' check it, so filling the boxes doesn't write the same values back into the grid.
    ''' </summary>
    Dim Inhibit As Boolean = False
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' This toggles the edit panel's visibility and keeps the button caption describing the
        ' next action.
        If Me.Panel1.Visible Then
            Me.Panel1.Visible = False
            Me.Button1.Text = "View Edit Panel"
        Else
            Me.Panel1.Visible = True
            Me.Button1.Text = "Hide Edit Panel"
        End If
    End Sub

    Private Sub DataGridView1_RowEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        GetSelectedAntenna(e.RowIndex)

    End Sub
    Private Sub GetSelectedAntenna(ByVal i As Integer)
        ' A row index of -1, which the grid reports for header clicks, is ignored, as is the case
        ' with no current row.
        If Not Me.DataGridView1.CurrentRow Is Nothing And i >= 0 Then
            ' Assigning cell Values to Strings relies on implicit conversion; an empty cell gives
            ' Nothing.
            CurrentAntennaName = Me.DataGridView1.Item(0, i).Value
            CurrentAntennaStart = Me.DataGridView1.Item(3, i).Value
            CurrentAntennaEnd = Me.DataGridView1.Item(4, i).Value
            CurrentAntennaGain = Me.DataGridView1.Item(5, i).Value
            DataGridView1.CurrentRow.Selected = True
            PreviousRow = i
            ' Inhibit is raised before the text boxes are assigned and lowered after, so the nine
            ' TextChanged handlers skip their write-back during this refresh.
            Inhibit = True
            Me.TextBox1.Text = CurrentAntennaName
            Me.TextBox2.Text = Me.DataGridView1.Item(1, i).Value
            Me.TextBox3.Text = Me.DataGridView1.Item(2, i).Value
            Me.TextBox4.Text = CurrentAntennaStart
            Me.TextBox5.Text = CurrentAntennaEnd
            Me.TextBox6.Text = Me.DataGridView1.Item(5, i).Value
            Me.TextBox7.Text = Me.DataGridView1.Item(6, i).Value
            Me.TextBox8.Text = Me.DataGridView1.Item(7, i).Value
            Me.TextBox9.Text = Me.DataGridView1.Item(8, i).Value
            Inhibit = False
        End If
    End Sub

    ''' <summary>
    ''' Clicks, content clicks, double clicks and context-menu changes on a cell all re-read the
    ''' row, so the text boxes follow whichever row the user touched.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick, DataGridView1.CellClick, DataGridView1.CellContentDoubleClick, DataGridView1.CellContextMenuStripChanged
        GetSelectedAntenna(e.RowIndex)

    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' Each box writes only to the current row. Box 1 maps to column 0, and so on up to box 9
        ' and column 8, matching the order GetSelectedAntenna uses to fill them.
        If Not Me.DataGridView1.CurrentRow Is Nothing And Not Inhibit Then
            Dim r As Integer = DataGridView1.CurrentRow.Index
            DataGridView1.Item(0, r).Value = TextBox1.Text
        End If
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If Not Me.DataGridView1.CurrentRow Is Nothing And Not Inhibit Then
            Dim r As Integer = DataGridView1.CurrentRow.Index
            DataGridView1.Item(1, r).Value = TextBox2.Text
        End If
    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        If Not Me.DataGridView1.CurrentRow Is Nothing And Not Inhibit Then
            Dim r As Integer = DataGridView1.CurrentRow.Index
            DataGridView1.Item(2, r).Value = TextBox3.Text
        End If
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        If Not Me.DataGridView1.CurrentRow Is Nothing And Not Inhibit Then
            Dim r As Integer = DataGridView1.CurrentRow.Index
            DataGridView1.Item(3, r).Value = TextBox4.Text
        End If
    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
        If Not Me.DataGridView1.CurrentRow Is Nothing And Not Inhibit Then
            Dim r As Integer = DataGridView1.CurrentRow.Index
            DataGridView1.Item(4, r).Value = TextBox5.Text
        End If
    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
        If Not Me.DataGridView1.CurrentRow Is Nothing And Not Inhibit Then

            Dim r As Integer = DataGridView1.CurrentRow.Index
            ' Editing the gain here changes only the grid cell. CurrentAntennaGain is refreshed
            ' only the next time GetSelectedAntenna reads this row.
            DataGridView1.Item(5, r).Value = TextBox6.Text
        End If
    End Sub

    Private Sub TextBox7_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.TextChanged
        If Not Me.DataGridView1.CurrentRow Is Nothing And Not Inhibit Then

            Dim r As Integer = DataGridView1.CurrentRow.Index
            DataGridView1.Item(6, r).Value = TextBox7.Text
        End If
    End Sub

    Private Sub TextBox8_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox8.TextChanged
        If Not Me.DataGridView1.CurrentRow Is Nothing And Not Inhibit Then

            Dim r As Integer = DataGridView1.CurrentRow.Index
            DataGridView1.Item(7, r).Value = TextBox8.Text
        End If
    End Sub

    Private Sub TextBox9_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged
        If Not Me.DataGridView1.CurrentRow Is Nothing And Not Inhibit Then

            Dim r As Integer = DataGridView1.CurrentRow.Index
            ' Column 8 is the last column the load loop fills from a line; this is the last of the
            ' write-back handlers.
            DataGridView1.Item(8, r).Value = TextBox9.Text
        End If
    End Sub
End Class
