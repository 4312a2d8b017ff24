''' <summary>
''' Bare dialog holding two side-by-side buttons, laid out in code.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class Form2
    Inherits Form

    Friend WithEvents Button1 As New Button
    Friend WithEvents Button2 As New Button

    Private Sub InitializeComponent()
        Button1.SetBounds(40, 60, 90, 28)
        Button2.SetBounds(150, 60, 90, 28)
        ClientSize = New Size(280, 110)
        Controls.AddRange({Button1, Button2})
    End Sub
End Class
