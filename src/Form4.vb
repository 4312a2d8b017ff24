''' <summary>
''' Language chooser: OK turns the list choice into LangFlag, saves the settings and reloads Form1's
''' words; Cancel just closes.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class Form4
    Inherits Form

    Friend WithEvents Button1 As New Button
    Friend WithEvents Button2 As New Button
    Friend WithEvents Label1 As New Label
    Friend WithEvents ComboBox1 As New ComboBox

    Private Sub InitializeComponent()
        Label1.SetBounds(20, 27, 80, 21)
        ComboBox1.SetBounds(105, 24, 150, 21)
        ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBox1.Items.AddRange({"English", "中文"})
        Button1.SetBounds(40, 70, 90, 28)
        Button2.SetBounds(150, 70, 90, 28)
        Button2.DialogResult = DialogResult.Cancel
        ClientSize = New Size(280, 110)
        Controls.AddRange({Label1, ComboBox1, Button1, Button2})
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Any index but 1, even -1, gives English.
        LangFlag = ComboBox1.SelectedIndex = 1
        Language_set2()
        Form1.TrySelectIni()
        Close()
    End Sub
End Class
