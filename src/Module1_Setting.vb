Module Module1_Setting
    ''' <summary>
    ''' Band labels from the fqvalueN lines of Setting.ini, indexed by the single digit N, so only
    ''' slots 0 to 9 are filled here.
    ''' </summary>
    Public FREQSELECT(100) As String
    ''' <summary>
    ''' Per-band upper limits read with Val from datamaxN lines; SetRXFQMin holds the dataminN
    ''' values, and both are indexed like FREQSELECT.
    ''' </summary>
    Public SetRXFQMax(100) As Integer
    Public SetRXFQMin(100) As Integer
    ''' <summary>
    ''' Every line of Setting.ini as read by Language_set1; Language_set2 writes them back, so their
    ''' order and count must survive between the two calls.
    ''' </summary>
    Dim SetLang(1000) As String
    Dim PathLines(100) As String        '文件路径
    ''' <summary>
    ''' Interface text keyed by the numbers 1000 to 2000 in the language file; SelectIni fills it
    ''' and LangChanged reads it.
    ''' </summary>
    Public LangStr(2000) As String
    Public ChannelCount As Integer
    Public RXFQMax As Integer
    Public RXFQMin As Integer
    ''' <summary>
    ''' Number of bands, taken as a third of the fqvalue, datamin and datamax lines found.
    ''' </summary>
    Public Com1Max As Integer
    ''' <summary>
    ''' Channel count from the CHANNEL line of Setting.ini; FormDataLoad adds this many grid rows.
    ''' </summary>
    Public CHMAX As Integer
    ''' <summary>
    ''' Lines read from Setting.ini plus one for the Nothing that ends the read, so a 12-line file
    ''' gives 13.
    ''' </summary>
    Public FileLong As Integer
    Public ReadOrWrite As String
    ''' <summary>
    ''' The six characters following "masterkey=" once spaces are removed.
    ''' </summary>
    Public AllKey As String
    ''' <summary>
    ''' Up to 21 characters following "communication=" once spaces are removed.
    ''' </summary>
    Public HANDSTR As String
    Public DatFirstName As String '收音机型号
    Public SaveComport As String
    ''' <summary>
    ''' Count of LRT.log lines plus one for the terminating Nothing, or the count reached before a
    ''' read failure.
    ''' </summary>
    Public PathLong As Short
    Public CB1Flag As Boolean = False  '信道数改变
    Public LangFlag As Boolean      '语言判断
    ''' <summary>
    ''' Lines read from the language file plus one for the terminating Nothing.
    ''' </summary>
    Public INILen As Integer
    ''' <summary>
    ''' Table built by CTCIndexLoad: 0 is OFF, 1-50 the tones, 51-155 the codes ending N and 156-260
    ''' the same codes ending I.
    ''' </summary>
    Public CTCIndex(260) As String

    ''' <summary>
    ''' "OFF", the 50 CTCSS tones, then the 105 DCS codes ending in N and again ending in I.
    ''' </summary>
    Sub CTCIndexLoad()
        ' Split with no delimiter splits on spaces, giving 50 entries at indexes 0-49.
        Dim Tone() As String = Split("67.0 69.3 71.9 74.4 77.0 79.7 82.5 85.4 88.5 91.5 94.8 97.4 100.0 103.5 107.2 110.9 114.8 118.8 123.0 127.3 131.8 136.5 141.3 146.2 151.4 156.7 159.8 162.2 165.5 167.9 171.3 173.8 177.3 179.9 183.5 186.2 189.9 192.8 196.6 199.5 203.5 206.5 210.7 218.1 225.7 229.1 233.6 241.8 250.3 254.1")
        Dim Code() As String = Split("023 025 026 031 032 036 043 047 051 053 054 065 071 072 073 074 114 115 116 122 125 131 132 134 143 145 152 155 156 162 165 172 174 205 212 223 225 226 243 244 245 246 251 252 255 261 263 265 266 271 274 306 311 315 325 331 332 343 346 351 356 364 365 371 411 412 413 423 431 432 445 446 452 454 455 462 464 465 466 503 506 516 523 526 532 546 565 606 612 624 627 631 632 645 654 662 664 703 712 723 731 732 734 743 754")
        CTCIndex(0) = "OFF"
        For i = 0 To 49
            CTCIndex(i + 1) = Tone(i)
        Next
        ' Each code fills two slots 105 apart; for example Code(0) gives "D023N" at 51 and "D023I"
        ' at 156.
        For i = 0 To 104
            CTCIndex(i + 51) = "D" & Code(i) & "N"
            CTCIndex(i + 156) = "D" & Code(i) & "I"
        Next
    End Sub

    ''' <summary>
    ''' A blank image, every byte 255, and CHMAX fresh grid rows numbered from 1.
    ''' </summary>
    Sub FormDataLoad()
        For R = 0 To 22
            For N = 0 To 16
                ReadData(R, N) = 255
            Next
        Next
        ' Rows are cleared first so the grid is rebuilt from CHMAX rather than added to.
        Form1.DGV.Rows.Clear()
        Form1.DGV.Rows.Add(CHMAX)
        For R = 0 To CHMAX - 1
            Form1.DGV.Item(0, R).Value = R + 1
        Next
    End Sub

    ''' <summary>
    ''' Sets Module1_ZFile.PathLoad from the first line of LRT.log whose text, with spaces removed,
    ''' starts with "path" in any case; without such a line PathLoad keeps its value.
    ''' </summary>
    Sub LOADPATHL()
        Dim Z, I As Integer
        Dim Path As String = Application.StartupPath + "\LRT.log"
        Dim mystreamreader As IO.StreamReader
        Try
            ' A missing or unreadable file lands in the Catch, leaving PathLong at the lines
            ' counted so far, or 0 if the open failed.
            mystreamreader = New IO.StreamReader(Path)
            Z = 0
            Do
                PathLines(Z) = mystreamreader.ReadLine
                Z = Z + 1
            Loop Until PathLines(Z - 1) Is Nothing
            mystreamreader.Close()
            PathLong = Z
        Catch
            PathLong = Z
        End Try
        For I = 0 To PathLong
            If Mid(Replace(PathLines(I), " ", ""), 1, 4).ToLower = "path" Then
                ' "path" and one separator character come before the value, whose inner spaces are
                ' kept. For example "Path = D:\a b" gives "D:\a b".
                Module1_ZFile.PathLoad = Trim(Mid(LTrim(Mid(LTrim(PathLines(I)), 5)), 2))
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Parses SetLang in three parts: general keys from the top through the first line after
    ''' [Frequency], band keys from there to the line before [Channel], and channel keys from there
    ''' to the end. Section headers must match exactly, with no spaces and this letter case; a
    ''' missing header leaves its bound at 0.
    ''' </summary>
    Sub Language_set1()
        Dim R, M, N As Integer
        Dim fullpath As String = Application.StartupPath + "\Setting.ini"
        Dim mystreamreader As IO.StreamReader ' 读语言种类
        Try
            mystreamreader = New IO.StreamReader(fullpath)
            R = 0
            Do
                SetLang(R) = mystreamreader.ReadLine
                R = R + 1
            Loop Until SetLang(R - 1) Is Nothing
            mystreamreader.Close()
            FileLong = R
        Catch
            FileLong = R
        End Try
        If Replace(SetLang(0), " ", "").ToLower = "language=chinese" Then LangFlag = True Else LangFlag = False
        For R = 0 To FileLong
            If SetLang(R) = "[Frequency]" Then M = R + 1
            If SetLang(R) = "[Channel]" Then N = R - 1
        Next
        For R = 0 To M
            ' Values are cut at fixed positions after removing spaces: "masterkey=" and
            ' "radioname=" are 10 characters and "comport=" is 8. For example "Comport = COM3"
            ' becomes "Comport=COM3" and gives "COM3".
            If Mid(Replace(SetLang(R), " ", ""), 1, 9).ToLower = "masterkey" Then AllKey = Mid(Replace(SetLang(R), " ", ""), 11, 6)
            If Mid(Replace(SetLang(R), " ", ""), 1, 9).ToLower = "radioname" Then DatFirstName = Mid(Replace(SetLang(R), " ", ""), 11, Len(Replace(SetLang(R), " ", "")) - 10)
            If Mid(Replace(SetLang(R), " ", ""), 1, 7).ToLower = "comport" Then SaveComport = Mid(Replace(SetLang(R), " ", ""), 9, Len(Replace(SetLang(R), " ", "")) - 8)
        Next
        Dim bandLine, keyName As String
        Dim a As Integer
        Dim s As Integer = 0
        For R = M To N
            bandLine = Replace(SetLang(R), " ", "")
            ' Keys here end in a one-digit band number just before "=". For example "FQValue0 =
            ' 136-174" becomes "FQValue0=136-174", a is 9, the key is "fqvalue", the band is 0 and
            ' the value is "136-174".
            a = InStr(1, bandLine, "=", CompareMethod.Binary)
            If a Then
                keyName = Mid(bandLine, 1, a - 2).ToLower
                Select Case keyName
                    Case "fqvalue"
                        ' Val of a single character means only bands 0-9 are addressed; a
                        ' non-digit there gives band 0.
                        FREQSELECT(Val(Mid(bandLine, a - 1, 1))) = Mid(bandLine, a + 1, Len(bandLine) - a)
                        s = s + 1
                    Case "datamin"
                        SetRXFQMin(Val(Mid(bandLine, a - 1, 1))) = Val(Mid(bandLine, a + 1, Len(bandLine) - a))
                        s = s + 1
                    Case "datamax"
                        SetRXFQMax(Val(Mid(bandLine, a - 1, 1))) = Val(Mid(bandLine, a + 1, Len(bandLine) - a))
                        s = s + 1
                End Select
            End If
        Next
        ' Three keys per band give the band count: 9 matches give 3, 8 rounds up to 3 and 7 rounds
        ' down to 2.
        Com1Max = CInt(s / 3)
        For R = N To FileLong
            ' "CHANNEL=" is 8 characters, so "Channel = 200" gives CHMAX 200; ToUpper makes the
            ' key match in any case.
            If Mid(Replace(SetLang(R), " ", ""), 1, 7).ToUpper = "CHANNEL" Then CHMAX = Val(Mid(Replace(SetLang(R), " ", ""), 9, Len(Replace(SetLang(R), " ", "")) - 8))
            ' "communication=" is 14 characters, so the value starts at 15 and is cut to at most
            ' 21 characters.
            If Mid(Replace(SetLang(R), " ", ""), 1, 13).ToLower = "communication" Then HANDSTR = Mid(Replace(SetLang(R), " ", ""), 15, 21)
        Next
    End Sub

    Sub Language_set2()
        Dim fullpath As String = Application.StartupPath + "\Setting.ini"
        Dim mystreamwriter As IO.StreamWriter
        mystreamwriter = New IO.StreamWriter(fullpath)
        If LangFlag Then
            SetLang(0) = "Language = Chinese"
        Else
            SetLang(0) = "Language = English"
        End If
        SetLang(1) = "Comport = " + SaveComport
        ' FileLong - 2 is the last real line: a 12-line file gave FileLong 13, so indexes 0-11 are
        ' written.
        For i = 0 To FileLong - 2
            mystreamwriter.WriteLine(SetLang(i))
            mystreamwriter.Flush()
        Next
        mystreamwriter.Close()
    End Sub


    ''' <summary>
    ''' Loads numbered text from the language file LangFlag selects, then relabels the forms and
    ''' sets Form4's language choice; LangStr must be filled before LangChanged runs, which is why
    ''' those calls come last.
    ''' </summary>
    Sub SelectIni()
        Dim Path As String
        Dim find, X, N As Integer
        Dim Key As String
        Dim Value As String
        Dim A(1000) As String
        Dim i As Integer = 0
        If LangFlag Then
            Path = Application.StartupPath + "\Chinese.dat"
        Else
            Path = Application.StartupPath + "\English.dat"
        End If
        Dim mystreamreader As IO.StreamReader
        mystreamreader = New IO.StreamReader(Path)
        Do
            A(i) = mystreamreader.ReadLine
            i = i + 1
        Loop Until A(i - 1) Is Nothing
        INILen = i
        mystreamreader.Close()
        For N = 0 To INILen
            ' InStr returns 0 for Nothing or for lines without "=", so those are skipped.
            find = InStr(1, A(N), "=") '改为运用InStr方法
            If find <> 0 Then
                ' Key and value are split at the first "=" and trimmed; for example "1101 = File"
                ' stores "File" in LangStr(1101).
                Key = Trim(Mid(A(N), 1, InStr(1, A(N), "=") - 1))
                Value = Trim(Right(A(N), Len(A(N)) - InStr(1, A(N), "=")))
                ' Only keys whose Val falls in 1000-2000 are stored; others, including non-numeric
                ' keys whose Val is 0, are dropped, and a later duplicate key overwrites an
                ' earlier one.
                For X = 1000 To 2000
                    If X = Val(Key) Then
                        LangStr(X) = Value
                        Exit For
                    End If
                Next
            End If
        Next
        LangChanged()
        ' Index 1 marks Chinese and 0 English, matching LangFlag.
        If LangFlag Then Form4.ComboBox1.SelectedIndex = 1 Else Form4.ComboBox1.SelectedIndex = 0
        ReadToLoad()
    End Sub

    ''' <summary>
    ''' Applies LangStr to Form1 through Form5 and rebuilds every list whose items are text,
    ''' clearing each first so repeated calls do not duplicate items. Selections are restored from
    ''' bytes in row 21 of ReadData.
    ''' </summary>
    Sub LangChanged()
        With Form1
            .DGV.Columns(0).HeaderText = LangStr(1008)
            .DGV.Columns(1).HeaderText = LangStr(1009)
            .DGV.Columns(2).HeaderText = LangStr(1010)
            .DGV.Columns(3).HeaderText = LangStr(1011)
            .DGV.Columns(4).HeaderText = LangStr(1012)
            .DGV.Columns(5).HeaderText = LangStr(1013)
            .DGV.Columns(6).HeaderText = LangStr(1014)
            .DGV.Columns(7).HeaderText = LangStr(1015)
            .DGV.Columns(8).HeaderText = LangStr(1016)
            .DGV.Columns(9).HeaderText = LangStr(1017)
            .DGV.Columns(10).HeaderText = LangStr(1018)
            .DGV.Columns(11).HeaderText = LangStr(1019)
            '文件(&F)
            .FileMenu.Text = LangStr(1101)
            '新建(&N)... Ctrl+N
            .NewToolStripMenuItem.Text = LangStr(1102)
            '打开(&O)... Ctrl+O
            .OpenToolStripMenuItem.Text = LangStr(1103)
            '保存(&S) Ctrl+S
            .SaveToolStripMenuItem.Text = LangStr(1104)
            '打印(&P)... Ctrl+P
            .PrintToolStripMenuItem.Text = LangStr(1105)
            '打印预览(&V)
            .PrintPreviewToolStripMenuItem.Text = LangStr(1106)
            '打印设置(&R)...
            .PrintSetupToolStripMenuItem.Text = LangStr(1107)
            '退出(&X)
            .ExitToolStripMenuItem.Text = LangStr(1108)
            '编辑(&E)
            .EditMenu.Text = LangStr(1109)
            '读机(&R)
            .ReadMenu.Text = LangStr(1110)
            '写机(&W)
            .WriteMenu.Text = LangStr(1111)
            '设置(&S)
            .SetMenu.Text = LangStr(1112)
            '串口设置(&C)
            .ComportMenu.Text = LangStr(1113)
            '语言选择(&L)
            .LanguageMenu.Text = LangStr(1114)
            '关于(&A)
            .AboutMenu.Text = LangStr(1115)

            '新建(&N)...
            .NewToolStripButton.Text = LangStr(1201)
            '打开(&O)...
            .OpenToolStripButton.Text = LangStr(1202)
            '保存(&S)
            .SaveToolStripButton.Text = LangStr(1203)
            'COMPORT
            .ToolStripButton2.Text = LangStr(1204)
            '语言选择(&L)
            .ToolStripButton1.Text = LangStr(1205)
            '打印(&P)...
            .PrintToolStripButton.Text = LangStr(1206)
            '打印预览(&V)
            .PrintPreviewToolStripButton.Text = LangStr(1207)
            '快速帮助(H)
            .HelpToolStripButton.Text = LangStr(1208)

            Form3.Text = LangStr(1211)
            Form4.Text = LangStr(1212)
            Form5.Text = LangStr(1213)

            .GroupBox1.Text = LangStr(1301)
            .Label1.Text = LangStr(1302)
            .Label2.Text = LangStr(1303)
            .Label3.Text = LangStr(1304)
            .Label4.Text = LangStr(1305)
            .Label5.Text = LangStr(1306)
            .Label6.Text = LangStr(1307)
            .Label7.Text = LangStr(1308)
            .Label8.Text = LangStr(1309)
            .Label9.Text = LangStr(1310)
            .Label10.Text = LangStr(1311)
            .CheckBox1.Text = LangStr(1312)
            .CheckBox2.Text = LangStr(1313)
            .CheckBox3.Text = LangStr(1314)

            .ComboBox8.Items.Clear()
            .ComboBox8.Items.Add(LangStr(1401))
            .ComboBox8.Items.Add(LangStr(1403))
            ' As in ReadToLoad, only the value 2 in bits 2-3 selects item 1.
            .ComboBox8.SelectedIndex = If((ReadData(21, 4) And &HC) = 8, 1, 0)

            .ComboBox7.Items.Clear()
            .ComboBox7.Items.Add(LangStr(1404))
            .ComboBox7.Items.Add(LangStr(1405))
            Try
                ' Bit 6 of the byte picks item 0 or 1; the blank byte 255 from FormDataLoad gives
                ' 1.
                .ComboBox7.SelectedIndex = (ReadData(21, 4) And &H40) \ &H40
            Catch
                .ComboBox7.SelectedIndex = 0
            End Try

            .Label11.Text = LangStr(1317)
            .ComboBox9.Items.Clear()
            .ComboBox9.Items.Add(LangStr(1414))
            .ComboBox9.Items.Add(LangStr(1003))
            .ComboBox9.Items.Add(LangStr(1004))
            .ComboBox9.Items.Add(LangStr(1006))
            .ComboBox9.Items.Add(LangStr(1022))
            .ComboBox9.Items.Add(LangStr(1023))
            .ComboBox9.Items.Add(LangStr(1005))
            Try
                ' The byte is used as the index directly; only 0-6 fit the seven items, and any
                ' other value, such as 255 from a blank image, raises and falls back to 0.
                .ComboBox9.SelectedIndex = ReadData(21, 13)
            Catch
                .ComboBox9.SelectedIndex = 0
            End Try

            .Label12.Text = LangStr(1318)
            .ComboBox10.Items.Clear()
            .ComboBox10.Items.Add(LangStr(1414))
            .ComboBox10.Items.Add(LangStr(1003))
            .ComboBox10.Items.Add(LangStr(1004))
            .ComboBox10.Items.Add(LangStr(1006))
            .ComboBox10.Items.Add(LangStr(1022))
            .ComboBox10.Items.Add(LangStr(1023))
            .ComboBox10.Items.Add(LangStr(1005))
            Try
                ' Same rule as ComboBox9, using byte 14.
                .ComboBox10.SelectedIndex = ReadData(21, 14)
            Catch
                .ComboBox10.SelectedIndex = 0
            End Try

            .Label8.Text = LangStr(1309)
            .ComboBox6.Items.Clear()
            .ComboBox6.Items.Add(LangStr(1408))
            .ComboBox6.Items.Add(LangStr(1407))
            .ComboBox6.Items.Add(LangStr(1406))
            Try
                ' Only 0-2 fit the three items; other values fall back to 0.
                .ComboBox6.SelectedIndex = ReadData(21, 11)
            Catch
                .ComboBox6.SelectedIndex = 0
            End Try
            .Label13.Text = LangStr(1019)
            .ComboBox11.Items.Clear()
            .ComboBox11.Items.Add(LangStr(1020))
            .ComboBox11.Items.Add(LangStr(1021))
            Try
                ' Bit 4 picks item 0 or 1.
                .ComboBox11.SelectedIndex = (ReadData(21, 4) And &H10) \ &H10
            Catch
                .ComboBox11.SelectedIndex = 0
            End Try

            .Column6.Items.Clear()
            .Column6.Items.Add(LangStr(1409))
            .Column6.Items.Add(LangStr(1410))

            .Column7.Items.Clear()
            .Column7.Items.Add(LangStr(1415))
            .Column7.Items.Add(LangStr(1416))

            .Column8.Items.Clear()
            .Column8.Items.Add(LangStr(1411))
            .Column8.Items.Add(LangStr(1412))
            .Column9.Items.Clear()
            .Column9.Items.Add(LangStr(1413))
            .Column9.Items.Add(LangStr(1414))

            .Column10.Items.Clear()
            .Column10.Items.Add(LangStr(1409))
            .Column10.Items.Add(LangStr(1410))

            .Column11.Items.Clear()
            .Column11.Items.Add(LangStr(1413))
            .Column11.Items.Add(LangStr(1414))
            .Column12.Items.Clear()
            .Column12.Items.Add(LangStr(1413))
            .Column12.Items.Add(LangStr(1414))

            .CTCDCS.Items.Clear()
            ' The table is rebuilt before listing so all 261 entries exist; item index then equals
            ' table index, so item 51 is the first code ending N.
            CTCIndexLoad()
            For i = 0 To 260
                .CTCDCS.Items.Add(CTCIndex(i))
            Next
        End With
        Form2.Button1.Text = LangStr(1001)
        Form2.Button2.Text = LangStr(1002)
        Form3.Button1.Text = LangStr(1001)
        Form3.Button2.Text = LangStr(1002)
        Form3.GroupBox1.Text = LangStr(1216)
        Form4.Button1.Text = LangStr(1001)
        Form4.Button2.Text = LangStr(1002)
        Form4.Label1.Text = LangStr(1212)

    End Sub

    ''' <summary>
    ''' Fills Form1's band and option lists from Com1Max and FREQSELECT, so it needs Language_set1
    ''' to have run; the empty Catch blocks let an empty band list pass without a selection.
    ''' </summary>
    Sub Form1_Asetup()
        With Form1
            .ComboBox1.Items.Clear()
            Try
                For I = 0 To Com1Max - 1
                    .ComboBox1.Items.Add(FREQSELECT(I))
                Next
            Catch
            End Try
            Try
                ' Items(0) raises when no band was read, and the Catch absorbs it.
                .ComboBox1.Text = .ComboBox1.Items(0)
            Catch
            End Try
            .ComboBox3.Items.Clear()
            .ComboBox3.Items.Add("OFF")
            ' Index i holds i × 30, so index 6 is 180 and the last, index 10, is 300.
            For i = 1 To 10
                .ComboBox3.Items.Add(i * 30)
            Next
            .ComboBox4.Items.Clear()
            .ComboBox4.Items.Add("OFF")
            For i = 1 To 9
                .ComboBox4.Items.Add(i)
            Next
            .ComboBox5.Items.Clear()
            ' Items run 0.5 to 3.0 in steps of 0.5, formatted with one decimal.
            For i = 1 To 6
                .ComboBox5.Items.Add(Format(i * 0.5, "0.0"))
            Next
        End With
    End Sub
    ''' <summary>
    ''' Only resets the image and the grid rows through FormDataLoad.
    ''' </summary>
    Sub NewLoad()
        With Form1
            FormDataLoad()
        End With
    End Sub

    ''' <summary>
    ''' Empties every grid cell except column 0, keeping the channel numbers, then sets default
    ''' selections; ComboBox8 needs the two items LangChanged adds for index 1 to be valid.
    ''' </summary>
    Sub NewLoad1()
        With Form1
            For I = 0 To .DGV.Rows.Count - 1
                For N = 1 To .DGV.Columns.Count - 1
                    .DGV.Item(N, I).Value = Nothing
                Next
            Next

            .ComboBox2.SelectedIndex = 5
            ' In the lists built by Form1_Asetup, index 6 here is 180, and index 0 of ComboBox4
            ' and ComboBox5 are "OFF" and 0.5.
            .ComboBox3.SelectedIndex = 6
            .ComboBox4.SelectedIndex = 0
            .ComboBox5.SelectedIndex = 0
            .CheckBox1.Checked = True
            .CheckBox2.Checked = True
            .ComboBox7.SelectedIndex = 0
            .ComboBox8.SelectedIndex = 1

        End With
    End Sub
End Module
