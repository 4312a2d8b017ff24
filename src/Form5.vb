''' <summary>
''' About box: its one centred label shows DatFirstName, copied in at load.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class Form5
    Inherits Form
    Friend WithEvents Label1 As New Label

    Private Sub InitializeComponent()
        Label1.SetBounds(20, 40, 240, 21)
        Label1.TextAlign = ContentAlignment.MiddleCenter
        ClientSize = New Size(280, 110)
        Controls.Add(Label1)
    End Sub

    Private Sub Form5_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = DatFirstName
    End Sub
End Class
