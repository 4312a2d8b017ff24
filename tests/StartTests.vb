<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    ''' <summary>
    ''' Returns the default instance after showing it, so its start-up runs once and every test
    ''' shares one form and its state.
    ''' </summary>
    Friend Shared Function Shown() As Form1
        Shown = Global.Analog1.My.MyProject.Forms.Form1
        Shown.Show()
    End Function

    <Fact>
    Public Sub StartShowsChannelsBandsAndWords()
        Dim F = Shown()
        ' With the default settings CHMAX is 16, giving one row per channel numbered from 1.
        Assert.Equal(16, F.DGV.Rows.Count)
        Assert.Equal(16, F.DGV.Item(0, 15).Value)
        Assert.Equal({"136-174MHz", "400-480MHz"}, F.ComboBox1.Items.Cast(Of String))
        Assert.Equal("RX Freq", F.DGV.Columns(1).HeaderText)
        Assert.Equal(261, F.CTCDCS.Items.Count)
    End Sub

    <Fact>
    Public Sub ReadToLoadShowsChannelsAndOptions()
        Dim F = Shown()
        ' Rows 5, 6 and 7 of ReadData are channels 1 to 3, shown as grid rows 0 to 2.
        NewLoad()
        ' Channel 1: 145.5 MHz in binary, RX tone off, TX 88.5, bits 4 and 1 of byte 16.
        Dim Row1() As Byte = {0, 0, 0, 0, &HF0, &H3, &HDE, 0, &HF0, &H3, &HDE, 0, &HFF, &HFF, &H85, &H8, &H12}
        ' Channel 2: DCS 023 normal and inverted, all flags but bit 1 (tones shown) set.
        Dim Row2() As Byte = {0, 0, 0, 0, &HF0, &H3, &HDE, 0, 255, 255, 255, 255, &H13, &H80, &H13, &HC0, &HFF}
        ' Channel 3: bit 1 of byte 16 clear, so both tones show OFF.
        Dim Row3() As Byte = {0, 0, 0, 0, &HF0, &H3, &HDE, 0, 255, 255, 255, 255, 0, 0, 0, 0, 0}
        ' Bytes 4 to 7 read little-endian give 0x00DE03F0 = 14550000, shown as 145.50000. The TX
        ' tone 0x0885 reads 88.5 from its hex digits. In row 2 the low byte 0x13 is 19, octal 023,
        ' with high byte 0x80 for N and 0xC0 for I.
        For N = 0 To 16
            ReadData(5, N) = Row1(N)
            ReadData(6, N) = Row2(N)
            ReadData(7, N) = Row3(N)
        Next
        ReadData(21, 4) = &H48
        ReadData(21, 5) = 3
        ReadData(21, 6) = 40
        ReadToLoad()
        Assert.Equal({"145.50000", "OFF", "145.50000", "88.5", "No", "High", "Wide", "On", "Yes", "On", "On"}, RowText(F, 0))
        Assert.Equal({"145.50000", "D023N", Nothing, "D023I", "No", "Low", "Narrow", "Off", "No", "Off", "Off"}, RowText(F, 1))
        Assert.Equal("OFF", F.DGV.Item(2, 2).Value)
        Assert.Equal("OFF", F.DGV.Item(4, 2).Value)
        ' Grid row 3 was not loaded, so it stays empty and editable, while loaded frequency cells
        ' are read-only.
        Assert.Null(F.DGV.Item(1, 3).Value)
        Assert.Null(F.DGV.Item(5, 3).Value)
        Assert.True(F.DGV.Item(1, 0).ReadOnly)
        Assert.False(F.DGV.Item(1, 3).ReadOnly)
        Assert.False(F.CheckBox1.Checked)
        Assert.False(F.CheckBox2.Checked)
        Assert.Equal(1, F.ComboBox8.SelectedIndex)
        Assert.Equal(1, F.ComboBox7.SelectedIndex)
        Assert.Equal(3, F.ComboBox2.SelectedIndex)
        ' 40 is beyond ComboBox3's list, which falls back to its first item.
        Assert.Equal(0, F.ComboBox3.SelectedIndex)
    End Sub

    <Fact>
    Public Sub ReadToLoadReadsBcdAndFindsTheBand()
        Dim F = Shown()
        NewLoad()
        ' Band 0 is 136-174 MHz, so a 406.25 MHz channel makes ReadToLoad move to band 1. Through
        ' the change handler, this sets CB1index and the 400-480 limits.
        F.ComboBox1.SelectedIndex = 0
        ' 406.25 MHz as the BCD digits 40 62 50 00.
        ReadData(5, 4) = 0 : ReadData(5, 5) = &H50 : ReadData(5, 6) = &H62 : ReadData(5, 7) = &H40
        ' True selects the BCD reading; Finally resets it to the binary default.
        AgreementFlag = True
        Try
            ReadToLoad()
            Assert.Equal("406.25000", F.DGV.Item(1, 0).Value)
            Assert.Null(F.DGV.Item(3, 0).Value)
            Assert.Equal(1, F.CB1index)
            Assert.Equal(1, F.ComboBox1.SelectedIndex)
            Assert.Equal(400, RXFQMin)
            Assert.Equal(480, RXFQMax)
            ' Loaded again with an FF pair, channel 1 is unused and loses its frequency.
            ReadData(5, 7) = &HFF
            ReadToLoad()
            Assert.Null(F.DGV.Item(1, 0).Value)
        Finally
            AgreementFlag = False
        End Try
    End Sub

    Private Shared Function RowText(F As Form1, R As Integer) As String()
        ' CStr keeps an empty cell as Nothing, so it compares with Nothing in the expected arrays.
        RowText = Enumerable.Range(1, 11).Select(Function(C) CStr(F.DGV.Item(C, R).Value)).ToArray()
    End Function
End Class
