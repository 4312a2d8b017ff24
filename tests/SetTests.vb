''' <summary>
''' Tests that the OK buttons of the language and port dialogs rewrite Setting.ini beside the
''' executable, and for the language also Form1's words. Each test puts the file back.
''' </summary>
Public Class SetTests
    Private Shared ReadOnly Ini As String = Path.Combine(Application.StartupPath, "Setting.ini")

    <Fact>
    Public Sub LanguageOkRewritesTheSettingAndTheWords()
        Dim F = StartTests.Shown()
        Dim Kept = File.ReadAllLines(Ini)
        Try
            ChooseLanguage(1)
            ' Only the first line changes; the rest is kept as read.
            Assert.Equal({"Language = Chinese"}.Concat(Kept.Skip(1)), File.ReadAllLines(Ini))
            Assert.Equal("接收频率", F.DGV.Columns(1).HeaderText)
            Assert.Equal("文件(&F)", F.FileMenu.Text)
        Finally
            ' Switching back in Finally leaves English for later tests.
            ChooseLanguage(0)
        End Try
        Assert.Equal(Kept, File.ReadAllLines(Ini))
        Assert.Equal("RX Freq", F.DGV.Columns(1).HeaderText)
        Assert.Equal("&File", F.FileMenu.Text)
    End Sub

    Private Shared Sub ChooseLanguage(Index As Integer)
        Dim Dialog = Global.Analog1.My.MyProject.Forms.Form4
        ' Show is used instead of ShowDialog, so the click runs without blocking.
        Dialog.Show()
        Dialog.ComboBox1.SelectedIndex = Index
        Dialog.Button1.PerformClick()
    End Sub

    <Fact>
    Public Sub ComPortOkRewritesTheSetting()
        StartTests.Shown()
        Dim Kept = File.ReadAllBytes(Ini)
        Dim Dialog = Global.Analog1.My.MyProject.Forms.Form3
        Try
            Dialog.Show()
            Dialog.ComboBox1.Text = "/dev/ttyUSB3"
            Dialog.Button1.PerformClick()
            Assert.Equal("Comport = /dev/ttyUSB3", File.ReadAllLines(Ini)(1))
            ' Blanking then rereading proves the value came from the file.
            SaveComport = ""
            Language_set1()
            Assert.Equal("/dev/ttyUSB3", SaveComport)
        Finally
            File.WriteAllBytes(Ini, Kept)
            Language_set1()
        End Try
    End Sub
End Class
