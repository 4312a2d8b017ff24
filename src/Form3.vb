<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class Form3
    Inherits Form

    Friend WithEvents Button1 As New Button
    Friend WithEvents Button2 As New Button
    Friend WithEvents GroupBox1 As New GroupBox

    Private Sub InitializeComponent()
        GroupBox1.SetBounds(12, 12, 256, 64)
        Button1.SetBounds(40, 90, 90, 28)
        Button2.SetBounds(150, 90, 90, 28)
        ClientSize = New Size(280, 130)
        Controls.AddRange({GroupBox1, Button1, Button2})
    End Sub
End Class
