''' <summary>
''' Port chooser whose OK stores the combo text and saves the settings; Cancel closes through its
''' DialogResult.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class Form3
    Inherits Form

    Friend WithEvents Button1 As New Button
    Friend WithEvents Button2 As New Button
    Friend WithEvents GroupBox1 As New GroupBox
    Friend WithEvents ComboBox1 As New ComboBox

    Private Sub InitializeComponent()
        GroupBox1.SetBounds(12, 12, 256, 64)
        ComboBox1.SetBounds(16, 26, 224, 21)
        GroupBox1.Controls.Add(ComboBox1)
        Button2.DialogResult = DialogResult.Cancel
        Button1.SetBounds(40, 90, 90, 28)
        Button2.SetBounds(150, 90, 90, 28)
        ClientSize = New Size(280, 130)
        Controls.AddRange({GroupBox1, Button1, Button2})
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Typed text is kept even if it is not listed.
        SaveComport = ComboBox1.Text
        Language_set2()
        Close()
    End Sub
End Class
