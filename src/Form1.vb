''' <summary>
''' Main window of the editor. At load it reads the settings and the last folder, builds the grid
''' and a blank image, and applies the language words last. New, Open and Save work on .dat images
''' through the module routines, and the other menu items open the port, language and about dialogs.
''' Choosing a band in ComboBox1 sets the shared limits RXFQMin and RXFQMax.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' The band selected in ComboBox1, whose limits are RXFQMin and RXFQMax.
    ''' </summary>
    Public CB1index As Integer

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Language_set1()
        LOADPATHL()
        Form1_Asetup()
        NewLoad()
        TrySelectIni()
    End Sub

    ''' <summary>
    ''' SelectIni, with a language file that can't be read shown in a message box; the words
    ''' stay as they were.
    ''' </summary>
    Public Sub TrySelectIni()
        Try
            SelectIni()
        Catch ex As Exception
            ' Only the exception's message is shown, with the critical style.
            ShowCenteredMessageBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' With the default settings, index 1 gives RXFQMin 400 and RXFQMax 480. ReadToLoad also
        ' ends up here when it moves the band to fit a loaded frequency.
        CB1index = ComboBox1.SelectedIndex
        RXFQMin = SetRXFQMin(CB1index)
        RXFQMax = SetRXFQMax(CB1index)
    End Sub

    Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click, NewToolStripButton.Click
        ' After this pair the cells are empty and editable again, even if an opened file made them
        ' read-only.
        NewLoad()
        NewLoad1()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click, OpenToolStripButton.Click
        ' Starts in PathLoad; cancelling leaves the image as it was.
        Dim Dialog As New OpenFileDialog With {.Filter = "*.dat|*.dat", .InitialDirectory = PathLoad}
        If Dialog.ShowDialog() = DialogResult.OK Then OpenFileLoad(Dialog.FileName)
    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click, SaveToolStripButton.Click
        Dim Dialog As New SaveFileDialog With {.Filter = "*.dat|*.dat", .InitialDirectory = PathLoad}
        If Dialog.ShowDialog() = DialogResult.OK Then SaveFileData(Dialog.FileName)
    End Sub

    Private Sub LanguageMenu_Click(sender As Object, e As EventArgs) Handles LanguageMenu.Click, ToolStripButton1.Click
        ' The list has English at 0 and the Chinese item at 1, matching LangFlag.
        Form4.ComboBox1.SelectedIndex = If(LangFlag, 1, 0)
        Form4.ShowDialog()
    End Sub

    Private Sub ComportMenu_Click(sender As Object, e As EventArgs) Handles ComportMenu.Click, ToolStripButton2.Click
        Form3.ComboBox1.Items.Clear()
        ' The list is refilled on each opening, and the saved port is put in as text even when it
        ' is not in the list.
        Form3.ComboBox1.Items.AddRange(IO.Ports.SerialPort.GetPortNames())
        Form3.ComboBox1.Text = SaveComport
        Form3.ShowDialog()
    End Sub

    Private Sub AboutMenu_Click(sender As Object, e As EventArgs) Handles AboutMenu.Click
        Form5.ShowDialog()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub
End Class
