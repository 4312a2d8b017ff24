''' <summary>
''' Tests that Language_set1 parses Setting.ini and LOADPATHL takes the folder from LRT.log,
''' restoring or deleting the files afterward.
''' </summary>
Public Class SettingTests
    <Fact>
    Public Sub LanguageSet1ReadsTheSettings()
        Dim Ini = Path.Combine(Application.StartupPath, "Setting.ini")
        Dim Kept = File.ReadAllBytes(Ini)
        Try
            ' Band keys 0 and 3 are given, so Com1Max is 2 and both indexes are read. RadioName
            ' loses its space, giving Test9.
            File.WriteAllLines(Ini, {"Language = Chinese", "Comport = COM7", "RadioName = Test 9", "[Frequency]",
                "FQValue0 = 350-390MHz", "DataMin0 = 350", "DataMax0 = 390",
                "FQValue3 = 66-88MHz", "DataMin3 = 66", "DataMax3 = 88", "[Channel]", "Channel = 12"})
            Language_set1()
            Assert.True(LangFlag)
            Assert.Equal("COM7", SaveComport)
            Assert.Equal("Test9", DatFirstName)
            Assert.Equal("66-88MHz", FREQSELECT(3))
            Assert.Equal(350, SetRXFQMin(0))
            Assert.Equal(88, SetRXFQMax(3))
            Assert.Equal(2, Com1Max)
            Assert.Equal(12, CHMAX)
        Finally
            File.WriteAllBytes(Ini, Kept)
            Language_set1()
        End Try
        ' The restored file brings back English and 16 channels.
        Assert.False(LangFlag)
        Assert.Equal(16, CHMAX)
    End Sub

    <Fact>
    Public Sub LoadPathLReadsThePathFromTheLog()
        Dim Log = Path.Combine(Application.StartupPath, "LRT.log")
        Try
            ' The Path line comes second and its space is kept, unlike RadioName's.
            File.WriteAllLines(Log, {"Last = x", "Path = /tmp/radio files"})
            LOADPATHL()
            Assert.Equal("/tmp/radio files", PathLoad)
        Finally
            File.Delete(Log)
        End Try
    End Sub
End Class
