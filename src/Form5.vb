<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class Form5
    Inherits Form

    Private Sub InitializeComponent()
        ClientSize = New Size(280, 110)
    End Sub
End Class
