''' <summary>
''' Round-trip tests of the .dat image through the shared Form1. Saving and reopening gives back the
''' grid and options in both frequency encodings, the password lands in the last 13 bytes, and New
''' after Open frees loaded rows. All tests write one temp file and rely on tests running one at a
''' time.
''' </summary>
Public Class FileTests
    Private Shared ReadOnly Dat As String = Path.Combine(Path.GetTempPath(), "Analog1Test.dat")

    <Fact>
    Public Sub SaveThenOpenGivesBackTheGridAndOptions()
        Dim F = StartTests.Shown()
        Dim Rows = {
            New Object() {"145.50000", "OFF", "146.10000", "88.5", "No", "Low", "Wide", "Off", "Yes", "On", "Off"},
            New Object() {"433.02500", "D023N", Nothing, "D754I", "Yes", "High", "Narrow", "On", "No", "Off", "On"},
            New Object() {"136.00000", "254.1", "174.00000", "OFF", "Yes", "High", "Wide", "On", "Yes", "On", "On"}}
        ' AgreementFlag picks the encoding, so both the binary and the BCD path are saved and read
        ' back. Finally resets it so later tests see the binary default.
        For Each Flag In {False, True}
            AgreementFlag = Flag
            Try
                F.NewToolStripMenuItem.PerformClick()
                For R = 0 To 2
                    For C = 1 To 11
                        ' The third data row goes to grid row 3, leaving row 2 empty to check that
                        ' an unused channel stays empty.
                        F.DGV.Item(C, If(R = 2, 3, R)).Value = Rows(R)(C - 1)
                    Next
                Next
                F.CheckBox1.Checked = False
                F.ComboBox2.SelectedIndex = 8
                F.ComboBox8.SelectedIndex = 1
                F.ComboBox6.SelectedIndex = 2
                F.ComboBox10.SelectedIndex = 6
                F.ComboBox11.SelectedIndex = 1
                SaveFileData(Dat)
                ' Clearing before reopening proves the values come from the file.
                F.NewToolStripMenuItem.PerformClick()
                OpenFileLoad(Dat)
            Finally
                AgreementFlag = False
            End Try
            Assert.Equal(Rows(0), Enumerable.Range(1, 11).Select(Function(C) F.DGV.Item(C, 0).Value))
            Assert.Equal(Rows(1), Enumerable.Range(1, 11).Select(Function(C) F.DGV.Item(C, 1).Value))
            Assert.Null(F.DGV.Item(1, 2).Value)
            Assert.Equal(Rows(2), Enumerable.Range(1, 11).Select(Function(C) F.DGV.Item(C, 3).Value))
            Assert.Equal({False, True}, {F.CheckBox1.Checked, F.CheckBox2.Checked})
            ' Controls left alone come back as New set them, such as 6 for ComboBox3 and True for
            ' CheckBox2.
            Assert.Equal({8, 6, 0, 0, 2, 0, 0, 6, 1, 1}, {F.ComboBox2, F.ComboBox3, F.ComboBox4, F.ComboBox5, F.ComboBox6, F.ComboBox7,
                F.ComboBox9, F.ComboBox10, F.ComboBox11, F.ComboBox8}.Select(Function(B) B.SelectedIndex))
        Next
    End Sub

    <Fact>
    Public Sub SaveWritesThePassword()
        Dim F = StartTests.Shown()
        F.NewToolStripMenuItem.PerformClick()
        F.TextBox1.Text = "1234"
        F.TextBox2.Text = ""
        SaveFileData(Dat)
        ' Skipping 22*17+4 = 378 bytes, the first byte checked is ReadData(22, 4). Each digit is
        ' saved as its character code and each unused place as 255.
        Assert.Equal({49, 50, 51, 52, 255, 255, 255, 255, 255, 255, 255, 255, 255}, PasswordBytes())
        F.TextBox2.Text = "98"
        SaveFileData(Dat)
        Assert.Equal({57, 56, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255}, PasswordBytes())
        Assert.False(MIMACLEAR)
        ' The same text twice clears bytes 4 to 11 only.
        ReadData(22, 12) = 7
        F.TextBox2.Text = "1234"
        SaveFileData(Dat)
        Assert.Equal({255, 255, 255, 255, 255, 255, 255, 255, 7, 255, 255, 255, 255}, PasswordBytes())
        Assert.True(MIMACLEAR)
        ' Blanked so later tests on the same form save no password.
        F.TextBox1.Text = ""
        F.TextBox2.Text = ""
    End Sub

    <Fact>
    Public Sub NewAfterOpenFreesTheRows()
        Dim F = StartTests.Shown()
        F.NewToolStripMenuItem.PerformClick()
        F.DGV.Item(1, 0).Value = "145.50000"
        F.ComboBox3.SelectedIndex = 2
        SaveFileData(Dat)
        OpenFileLoad(Dat)
        ' Reopening makes a saved channel's frequency cell read-only.
        Assert.True(F.DGV.Item(1, 0).ReadOnly)
        Assert.Equal(2, F.ComboBox3.SelectedIndex)
        F.NewToolStripMenuItem.PerformClick()
        Assert.All(Enumerable.Range(1, 11), Sub(C) Assert.Null(F.DGV.Item(C, 0).Value))
        Assert.False(F.DGV.Item(1, 0).ReadOnly)
        Assert.False(F.DGV.Item(7, 0).ReadOnly)
        Assert.Equal("180", F.ComboBox3.Text)
    End Sub

    Private Shared Function PasswordBytes() As Integer()
        PasswordBytes = File.ReadAllBytes(Dat).Skip(22 * 17 + 4).Select(Function(B) CInt(B)).ToArray()
    End Function
End Class
