''' <summary>
''' Converts between the radio's memory image in ReadData and Form1's controls. ReadToLoad decodes
''' each channel row into the grid (frequencies, tones and the flag bits of byte 16), then unpacks
''' the option bytes of row 21 into check boxes and combo boxes. LoadToRead packs the same controls
''' back with the same byte order and bit masks, using FreqToData and ToneToData. AgreementFlag must
''' be set the same way for both directions, because it selects how frequency digits are stored.
''' WRITEMIMA fills the password row from two text boxes and records in MIMACLEAR whether it blanked
''' the password.
''' </summary>
Module Module1_Read_Write
    ''' <summary>
    ''' Set by WRITEMIMA: True when TextBox2 is not empty and equals TextBox1, in which case
    ''' password bytes 4 to 11 become 255.
    ''' </summary>
    Public MIMACLEAR As Boolean = False
    ''' <summary>
    ''' The radio's memory image: row 5 + n is channel n, row 21 the general options, row 22 the
    ''' password.
    ''' </summary>
    Public ReadData(22, 16) As Byte
    ''' <summary>
    ''' False reads frequencies as binary, True as BCD digits.
    ''' </summary>
    Public AgreementFlag As Boolean
    ''' <summary>
    ''' A DCS code value to its three octal digits: 19 gives "023".
    ''' </summary>
    Public Function TenToEight(ByVal num As Integer) As String
        ' Right keeps only the low three octal digits, so values of 512 and above lose their
        ' higher digits.
        TenToEight = Right("000" & Oct(num), 3)
    End Function
    ''' <summary>
    ''' One password character to its byte, its character code.
    ''' </summary>
    Public Function MCodeWRITE(ByVal code As String) As Byte
        ' Asc returns the character's code in the system ANSI code page; a code above 255 cannot
        ' fit in a Byte and raises an overflow.
        MCodeWRITE = Asc(code)
    End Function
    ''' <summary>
    ''' Gives one byte as two uppercase hex digits: 5 becomes "05" and 171 becomes "AB". Values of
    ''' 256 and above give more than two digits.
    ''' </summary>
    Public Function NUMtoHEX(ByVal num As Integer) As String
        If num < 16 Then
            NUMtoHEX = Replace("0" & Hex(num), " ", "")
        Else
            NUMtoHEX = Replace(Hex(num), " ", "")
        End If
    End Function
    ''' <summary>
    ''' Rows are processed in grid order, and grid row n uses memory row n + 5. Bytes 7 down to 4
    ''' are joined into rxHex, and bytes 11 down to 8 into txHex, so the last byte becomes the
    ''' leading digits. Example: bytes 4 to 7 = F0 03 DE 00 give "00DE03F0".
    ''' </summary>
    Public Sub ReadToLoad()
        Dim loadv As Integer, rxHex As String, txHex As String, rxTone As String, txTone As String, twobit As Byte
        For loadv = 0 To Form1.DGV.Rows.Count - 1
            rxHex = NUMtoHEX(ReadData(loadv + 5, 7)) & NUMtoHEX(ReadData(loadv + 5, 6)) & NUMtoHEX(ReadData(loadv + 5, 5)) & NUMtoHEX(ReadData(loadv + 5, 4))
            txHex = NUMtoHEX(ReadData(loadv + 5, 11)) & NUMtoHEX(ReadData(loadv + 5, 10)) & NUMtoHEX(ReadData(loadv + 5, 9)) & NUMtoHEX(ReadData(loadv + 5, 8))
            ' Bit 1 of byte 16 says whether the channel stores tones; twobit is 0 or 1.
            twobit = (ReadData(loadv + 5, 16) And 2) \ 2
            If AgreementFlag = True Then

                ' In BCD mode, any "FF" pair marks the channel empty, even one that spans two
                ' bytes, since valid BCD digits never include F.
                If InStr(1, rxHex, "FF") <> 0 Then
                    Form1.DGV.Item(1, loadv).Value = Nothing
                    ' Unlike the binary branch, this skips the transmit frequency cell as well as
                    ' the tone and flag cells.
                    Continue For
                Else
                    ' Val reads the digits as decimal: "14550000" becomes 145.5.
                    Dim rxFreq As Single = Val(rxHex) / 100000
                    Dim band As Integer
                    ' rxFreq is not recomputed, so the exit test only changes if selecting an index
                    ' changes RXFQMin or RXFQMax. If none fits, index Com1Max - 1 stays selected.
                    If Not (rxFreq >= RXFQMin And rxFreq <= RXFQMax) Then
                        For band = 0 To Com1Max - 1
                            Form1.CB1index = band
                            Form1.ComboBox1.SelectedIndex = band
                            If rxFreq >= RXFQMin And rxFreq <= RXFQMax Then Exit For
                        Next
                    End If
                    Form1.DGV.Item(1, loadv).Value = Format(Val(rxHex) / 100000, "000.00000")
                    ' In BCD mode the transmit frequency is treated as empty only when all eight
                    ' digits are F.
                    If txHex = "FFFFFFFF" Then
                        Form1.DGV.Item(3, loadv).Value = Nothing
                    Else
                        Form1.DGV.Item(3, loadv).Value = Format(Val(txHex) / 100000, "000.00000")
                    End If
                End If
            Else
                If rxHex = "FFFFFFFF" Then
                    Form1.DGV.Item(1, loadv).Value = Nothing
                Else
                    ' The "&H" prefix makes CDbl read the digits as hex: "00DE03F0" is 14550000,
                    ' giving 145.5. The band search below works as in the BCD branch.
                    Dim rxFreq As Single = CDbl("&H" & rxHex) / 100000
                    Dim band As Integer
                    If Not (rxFreq >= RXFQMin And rxFreq <= RXFQMax) Then
                        For band = 0 To Com1Max - 1
                            Form1.CB1index = band
                            Form1.ComboBox1.SelectedIndex = band
                            If rxFreq >= RXFQMin And rxFreq <= RXFQMax Then Exit For
                        Next
                    End If
                    Form1.DGV.Item(1, loadv).Value = Format(CDbl("&H" & rxHex) / 100000, "000.00000")
                End If

                If txHex = "FFFFFFFF" Then
                    Form1.DGV.Item(3, loadv).Value = Nothing
                Else
                    Form1.DGV.Item(3, loadv).Value = Format(CDbl("&H" & txHex) / 100000, "000.00000")
                End If
            End If
            ' Tones, flags and cell locking are handled only for rows that now have a receive
            ' frequency.
            If Form1.DGV.Item(1, loadv).Value <> Nothing Then
                If twobit <> 0 Then
                    ' Each tone is two bytes with the higher byte first in the string. A leading 8
                    ' means a DCS code with suffix N and a leading C means suffix I; for both, the
                    ' last three hex digits are shown in octal, so "8013" becomes "D023N". Other
                    ' values are read as decimal tenths, so "0885" becomes "88.5".
                    rxTone = NUMtoHEX(ReadData(loadv + 5, 13)) & NUMtoHEX(ReadData(loadv + 5, 12))
                    txTone = NUMtoHEX(ReadData(loadv + 5, 15)) & NUMtoHEX(ReadData(loadv + 5, 14))
                    If rxTone = "FFFF" Then
                        Form1.DGV.Item(2, loadv).Value = "OFF"
                    Else
                        If Left(rxTone, 1) = "0" Then
                            rxTone = Format(Val(rxTone) / 10, "0.0")
                        ElseIf Left(rxTone, 1) = "8" Then
                            rxTone = Replace("D" & TenToEight(Val("&H" & Mid(rxTone, 2, 3))) & "N", " ", "")
                        ElseIf Left(rxTone, 1) = "C" Then
                            rxTone = Replace("D" & TenToEight(Val("&H" & Mid(rxTone, 2, 3))) & "I", " ", "")
                        Else
                            rxTone = Format(Val(rxTone) / 10, "0.0")
                        End If
                        Form1.DGV.Item(2, loadv).Value = rxTone
                    End If
                    If txTone = "FFFF" Then
                        Form1.DGV.Item(4, loadv).Value = "OFF"
                    Else
                        If Left(txTone, 1) = "0" Then
                            txTone = Format(Val(txTone) / 10, "0.0")
                        ElseIf Left(txTone, 1) = "8" Then
                            txTone = Replace("D" & TenToEight(Val("&H" & Mid(txTone, 2, 3))) & "N", " ", "")
                        ElseIf Left(txTone, 1) = "C" Then
                            txTone = Replace("D" & TenToEight(Val("&H" & Mid(txTone, 2, 3))) & "I", " ", "")
                        Else
                            txTone = Format(Val(txTone) / 10, "0.0")
                        End If
                        Form1.DGV.Item(4, loadv).Value = txTone
                    End If
                Else
                    ' With bit 1 clear, both tone cells show the text of entry 1423.
                    Form1.DGV.Item(2, loadv).Value = LangStr(1423)
                    Form1.DGV.Item(4, loadv).Value = LangStr(1423)
                End If
                ' Each flag column shows item 0 or 1 of its combo column, chosen by one bit of
                ' byte 16. Grid columns 5 to 11 use bits 4, 3, 2, 0, 5, 6 and 7; bit 1 is the tone
                ' flag. LoadToRead's Masks array follows the same order.
                Form1.DGV.Item(5, loadv).Value = Form1.Column6.Items.Item((ReadData(loadv + 5, 16) And &H10) \ &H10)
                Form1.DGV.Item(6, loadv).Value = Form1.Column7.Items.Item((ReadData(loadv + 5, 16) And &H8) \ &H8)
                Form1.DGV.Item(7, loadv).Value = Form1.Column8.Items.Item((ReadData(loadv + 5, 16) And &H4) \ &H4)
                Form1.DGV.Item(8, loadv).Value = Form1.Column9.Items.Item((ReadData(loadv + 5, 16) And &H1) \ &H1)

                Form1.DGV.Item(9, loadv).Value = Form1.Column10.Items.Item((ReadData(loadv + 5, 16) And &H20) \ &H20)
                Form1.DGV.Item(10, loadv).Value = Form1.Column11.Items.Item((ReadData(loadv + 5, 16) And &H40) \ &H40)
                Form1.DGV.Item(11, loadv).Value = Form1.Column12.Items.Item((ReadData(loadv + 5, 16) And &H80) \ &H80)

                ' For loaded channels, the receive frequency and grid columns 6 and 7 become
                ' read-only and are greyed out.
                Form1.DGV.Item(1, loadv).ReadOnly = True
                Form1.DGV.Rows(loadv).Cells(1).Style.BackColor = Color.Gray
                Form1.DGV.Item(6, loadv).ReadOnly = True
                Form1.DGV.Rows(loadv).Cells(6).Style.BackColor = Color.Gray
                Form1.DGV.Item(7, loadv).ReadOnly = True
                Form1.DGV.Rows(loadv).Cells(7).Style.BackColor = Color.Gray
            End If
        Next loadv
        With Form1
            ' Byte 4 of row 21 packs several options: bit 1 CheckBox1, bit 0 CheckBox2, bits 2-3
            ' ComboBox8, bit 4 ComboBox11 and bit 6 ComboBox7. Any nonzero masked value converts
            ' to True.
            .CheckBox1.Checked = ReadData(21, 4) And &H2
            .CheckBox2.Checked = ReadData(21, 4) And &H1
            Try
                ' A field value of 2 selects index 1; values 0, 1 and 3 select index 0. If setting
                ' the index throws, bits 2-3 are also cleared in ReadData.
                Select Case (ReadData(21, 4) And &HC) \ 4
                    Case 0
                        .ComboBox8.SelectedIndex = 0
                    Case 2
                        .ComboBox8.SelectedIndex = 1
                    Case Else
                        .ComboBox8.SelectedIndex = 0
                End Select
            Catch
                .ComboBox8.SelectedIndex = 0
                ReadData(21, 4) = ReadData(21, 4) And &HF3
            End Try
            Try
                .ComboBox7.SelectedIndex = (ReadData(21, 4) And &H40) \ &H40
            Catch
                .ComboBox7.SelectedIndex = 0
            End Try
            Try
                ' Each option byte is used directly as an index. A byte outside the list's range
                ' makes SelectedIndex throw, and the box falls back to index 0 while ReadData
                ' keeps the original byte.
                .ComboBox2.SelectedIndex = ReadData(21, 5)
            Catch
                .ComboBox2.SelectedIndex = 0
            End Try
            Try
                .ComboBox3.SelectedIndex = ReadData(21, 6)
            Catch
                .ComboBox3.SelectedIndex = 0
            End Try
            Try
                .ComboBox4.SelectedIndex = ReadData(21, 7)
            Catch
                .ComboBox4.SelectedIndex = 0
            End Try
            Try
                .ComboBox5.SelectedIndex = ReadData(21, 8)
            Catch
                .ComboBox5.SelectedIndex = 0
            End Try
            Try
                .ComboBox9.SelectedIndex = ReadData(21, 13)
            Catch ex As Exception
                .ComboBox9.SelectedIndex = 0
            End Try

            Try
                .ComboBox10.SelectedIndex = ReadData(21, 14)
            Catch ex As Exception
                .ComboBox10.SelectedIndex = 0
            End Try
            Try
                .ComboBox6.SelectedIndex = ReadData(21, 11)
            Catch ex As Exception
                .ComboBox6.SelectedIndex = 0
            End Try
            Try
                .ComboBox11.SelectedIndex = (ReadData(21, 4) And 16) \ 16
            Catch
                .ComboBox11.SelectedIndex = 0
            End Try
        End With
    End Sub
    ''' <summary>
    ''' The mirror of ReadToLoad: the grid rows and the general options back into ReadData.
    ''' </summary>
    Public Sub LoadToRead()
        ' Walks the same rows and columns as ReadToLoad.
        Dim loadv As Integer, N As Integer, flags As Integer
        Dim Masks() As Integer = {&H10, &H8, &H4, &H1, &H20, &H40, &H80}
        For loadv = 0 To Form1.DGV.Rows.Count - 1
            ' A row without a receive frequency is an unused channel.
            If CStr(Form1.DGV.Item(1, loadv).Value) = "" Then
                ' An empty channel sets every byte from 4 to 16 to 255, the flag byte included.
                For N = 4 To 16
                    ReadData(loadv + 5, N) = 255
                Next
                Continue For
            End If
            FreqToData(loadv + 5, 4, Form1.DGV.Item(1, loadv).Value)
            FreqToData(loadv + 5, 8, Form1.DGV.Item(3, loadv).Value)
            ToneToData(loadv + 5, 12, Form1.DGV.Item(2, loadv).Value)
            ToneToData(loadv + 5, 14, Form1.DGV.Item(4, loadv).Value)
            ' Bit 1 shows the tones; the flag columns take the bits that ReadToLoad reads, and an
            ' empty cell counts as item 0.
            flags = 2
            For N = 0 To 6
                ' IndexOf returns -1 for a value not in the list, and Math.Max turns that into 0.
                ' Example: Column6 on item 1 and all other flags on item 0 give 2 Or 16 = &H12.
                flags = flags Or Math.Max(0, CType(Form1.DGV.Columns(N + 5), DataGridViewComboBoxColumn).Items.IndexOf(Form1.DGV.Item(N + 5, loadv).Value)) * Masks(N)
            Next
            ReadData(loadv + 5, 16) = flags
        Next loadv
        With Form1
            ' Bits 5 and 7 of byte 4 are kept; ComboBox8's index 1 is the value 2 in bits 2-3.
            ReadData(21, 4) = (ReadData(21, 4) And &HA0) Or If(.CheckBox1.Checked, 2, 0) Or If(.CheckBox2.Checked, 1, 0) Or
                .ComboBox8.SelectedIndex * 8 Or .ComboBox7.SelectedIndex * &H40 Or .ComboBox11.SelectedIndex * &H10
            Dim Boxes() As ComboBox = {.ComboBox2, .ComboBox3, .ComboBox4, .ComboBox5, .ComboBox6, .ComboBox9, .ComboBox10}
            Dim Places() As Integer = {5, 6, 7, 8, 11, 13, 14}
            For N = 0 To 6
                ' Each byte receives the combo box's index unchanged, the reverse of ReadToLoad.
                ReadData(21, Places(N)) = Boxes(N).SelectedIndex
            Next
        End With
    End Sub
    ''' <summary>
    ''' A frequency times 100000 as eight digits, hex (binary form) or decimal (AgreementFlag), into
    ''' bytes First to First + 3, the most significant last. An empty value gives four 255.
    ''' </summary>
    Private Sub FreqToData(ByVal Row As Integer, ByVal First As Integer, ByVal Value As Object)
        ' Stays all F, so four 255 bytes are written, when the cell is empty.
        Dim Digits As String = "FFFFFFFF"
        If CStr(Value) <> "" Then
            ' Example 145.5: Number is 14550000. In binary mode Digits is "00DE03F0" and the loop
            ' stores F0, 03, DE, 00 in bytes First to First + 3. In BCD mode Digits is "14550000",
            ' giving 00, 00, 55, 14. Math.Round rounds halves to even.
            Dim Number As Long = Math.Round(Val(Value) * 100000)
            If AgreementFlag = True Then Digits = Format(Number, "00000000") Else Digits = Right("0000000" & Hex(Number), 8)
        End If
        For i = 0 To 3
            ' Pair i is taken from character 7 - 2i, so the last two digits go into byte First.
            ' This mirrors ReadToLoad's concatenation order.
            ReadData(Row, First + i) = CByte("&H" & Mid(Digits, 7 - 2 * i, 2))
        Next
    End Sub
    ''' <summary>
    ''' A tone cell into bytes First and First + 1, high byte last: "OFF" gives FFFF, "D023N"
    ''' &amp;H8013, "D023I" &amp;HC013 and "88.5" &amp;H0885.
    ''' </summary>
    Private Sub ToneToData(ByVal Row As Integer, ByVal First As Integer, ByVal Value As Object)
        Dim Tone As String = CStr(Value), Code As Integer
        If Tone = "" Or Tone = "OFF" Then
            Code = &HFFFF
        ElseIf Left(Tone, 1) = "D" Then
            Code = Val("&O" & Mid(Tone, 2, 3)) + If(Right(Tone, 1) = "I", &HC000, &H8000)
        Else
            ' The decimal tenths are written as hex digits: "88.5" gives 885, then "0885", then
            ' &H885.
            Code = Val("&H" & Format(Val(Tone) * 10, "0000"))
        End If
        ' The high byte goes after the low byte; for &H885 that is 08 in First + 1 and 85 in
        ' First.
        ReadData(Row, First + 1) = Code \ 256
        ReadData(Row, First) = Code And 255
    End Sub
    ''' <summary>
    ''' With TextBox2 empty, TextBox1's characters fill bytes 4 onward and the rest up to byte 16
    ''' become 255. If TextBox2 equals TextBox1, only bytes 4 to 11 are set to 255 and MIMACLEAR
    ''' becomes True. Otherwise TextBox2's characters are stored the same way. Row 22 has columns up
    ''' to 16, so at most 13 characters fit from byte 4.
    ''' </summary>
    Public Sub WRITEMIMA()
        Dim i As Integer
        If Form1.TextBox2.Text = "" Then
            For i = 1 To Len(Form1.TextBox1.Text)
                ReadData(22, 3 + i) = MCodeWRITE(Mid(Form1.TextBox1.Text, i, 1))
            Next i
            For i = Len(Form1.TextBox1.Text) + 1 To 13
                ReadData(22, 3 + i) = 255
            Next i
        Else
            If Form1.TextBox1.Text = Form1.TextBox2.Text Then
                For i = 1 To 8
                    ReadData(22, 3 + i) = 255
                Next i
                MIMACLEAR = True
            Else
                MIMACLEAR = False

                For i = 1 To Len(Form1.TextBox2.Text)
                    ReadData(22, 3 + i) = MCodeWRITE(Mid(Form1.TextBox2.Text, i, 1))
                Next i
                For i = Len(Form1.TextBox2.Text) + 1 To 13
                    ReadData(22, 3 + i) = 255
                Next i
            End If
        End If
    End Sub

End Module
