<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuStrip1 As New MenuStrip
    Friend WithEvents FileMenu As New ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents PrintSetupToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents EditMenu As New ToolStripMenuItem
    Friend WithEvents ReadMenu As New ToolStripMenuItem
    Friend WithEvents WriteMenu As New ToolStripMenuItem
    Friend WithEvents SetMenu As New ToolStripMenuItem
    Friend WithEvents ComportMenu As New ToolStripMenuItem
    Friend WithEvents LanguageMenu As New ToolStripMenuItem
    Friend WithEvents AboutMenu As New ToolStripMenuItem
    Friend WithEvents ToolStrip1 As New ToolStrip
    Friend WithEvents NewToolStripButton As New ToolStripButton
    Friend WithEvents OpenToolStripButton As New ToolStripButton
    Friend WithEvents SaveToolStripButton As New ToolStripButton
    Friend WithEvents ToolStripButton2 As New ToolStripButton
    Friend WithEvents ToolStripButton1 As New ToolStripButton
    Friend WithEvents PrintToolStripButton As New ToolStripButton
    Friend WithEvents PrintPreviewToolStripButton As New ToolStripButton
    Friend WithEvents HelpToolStripButton As New ToolStripButton
    Friend WithEvents DGV As New DataGridView
    Friend WithEvents Column1 As New DataGridViewTextBoxColumn
    Friend WithEvents Column2 As New DataGridViewTextBoxColumn
    Friend WithEvents CTCDCS As New DataGridViewComboBoxColumn
    Friend WithEvents Column4 As New DataGridViewTextBoxColumn
    Friend WithEvents Column5 As New DataGridViewTextBoxColumn
    Friend WithEvents Column6 As New DataGridViewComboBoxColumn
    Friend WithEvents Column7 As New DataGridViewComboBoxColumn
    Friend WithEvents Column8 As New DataGridViewComboBoxColumn
    Friend WithEvents Column9 As New DataGridViewComboBoxColumn
    Friend WithEvents Column10 As New DataGridViewComboBoxColumn
    Friend WithEvents Column11 As New DataGridViewComboBoxColumn
    Friend WithEvents Column12 As New DataGridViewComboBoxColumn
    Friend WithEvents GroupBox1 As New GroupBox
    Friend WithEvents Label1 As New Label
    Friend WithEvents Label2 As New Label
    Friend WithEvents Label3 As New Label
    Friend WithEvents Label4 As New Label
    Friend WithEvents Label5 As New Label
    Friend WithEvents Label6 As New Label
    Friend WithEvents Label7 As New Label
    Friend WithEvents Label8 As New Label
    Friend WithEvents Label9 As New Label
    Friend WithEvents Label10 As New Label
    Friend WithEvents Label11 As New Label
    Friend WithEvents Label12 As New Label
    Friend WithEvents Label13 As New Label
    Friend WithEvents ComboBox1 As New ComboBox
    Friend WithEvents ComboBox2 As New ComboBox
    Friend WithEvents ComboBox3 As New ComboBox
    Friend WithEvents ComboBox4 As New ComboBox
    Friend WithEvents ComboBox5 As New ComboBox
    Friend WithEvents ComboBox6 As New ComboBox
    Friend WithEvents ComboBox7 As New ComboBox
    Friend WithEvents ComboBox8 As New ComboBox
    Friend WithEvents ComboBox9 As New ComboBox
    Friend WithEvents ComboBox10 As New ComboBox
    Friend WithEvents ComboBox11 As New ComboBox
    Friend WithEvents CheckBox1 As New CheckBox
    Friend WithEvents CheckBox2 As New CheckBox
    Friend WithEvents CheckBox3 As New CheckBox
    Friend WithEvents TextBox1 As New TextBox
    Friend WithEvents TextBox2 As New TextBox

    Private Sub InitializeComponent()
        FileMenu.DropDownItems.AddRange({NewToolStripMenuItem, OpenToolStripMenuItem, SaveToolStripMenuItem, PrintToolStripMenuItem, PrintPreviewToolStripMenuItem, PrintSetupToolStripMenuItem, ExitToolStripMenuItem})
        SetMenu.DropDownItems.AddRange({ComportMenu, LanguageMenu})
        MenuStrip1.Items.AddRange({FileMenu, EditMenu, ReadMenu, WriteMenu, SetMenu, AboutMenu})
        ToolStrip1.Items.AddRange({NewToolStripButton, OpenToolStripButton, SaveToolStripButton, ToolStripButton2, ToolStripButton1, PrintToolStripButton, PrintPreviewToolStripButton, HelpToolStripButton})

        DGV.AllowUserToAddRows = False
        DGV.RowHeadersVisible = False
        DGV.Columns.AddRange({Column1, Column2, CTCDCS, Column4, Column5, Column6, Column7, Column8, Column9, Column10, Column11, Column12})
        DGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Column1.ReadOnly = True
        DGV.SetBounds(8, 56, 860, 600)
        DGV.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

        ' Each label stands beside the control it names.
        Dim Labels() As Label = {Label1, Label2, Label3, Label4, Label5, Label6, Label7, Label8, Label9, Label10, Label11, Label12, Label13}
        Dim Boxes() As Control = {ComboBox1, ComboBox2, ComboBox3, ComboBox4, ComboBox5, ComboBox7, ComboBox8, ComboBox6, TextBox1, TextBox2, ComboBox9, ComboBox10, ComboBox11}
        For i = 0 To 12
            Labels(i).SetBounds(10, 27 + i * 32, 115, 21)
            Boxes(i).SetBounds(128, 24 + i * 32, 150, 21)
            If TypeOf Boxes(i) Is ComboBox Then CType(Boxes(i), ComboBox).DropDownStyle = ComboBoxStyle.DropDownList
            GroupBox1.Controls.AddRange({Labels(i), Boxes(i)})
        Next
        For i = 0 To 9
            ComboBox2.Items.Add(i)
        Next
        CheckBox1.SetBounds(10, 446, 260, 24)
        CheckBox2.SetBounds(10, 474, 260, 24)
        CheckBox3.SetBounds(10, 502, 260, 24)
        GroupBox1.Controls.AddRange({CheckBox1, CheckBox2, CheckBox3})
        GroupBox1.SetBounds(876, 56, 290, 540)
        GroupBox1.Anchor = AnchorStyles.Top Or AnchorStyles.Right

        ClientSize = New Size(1174, 664)
        Controls.AddRange({DGV, GroupBox1, ToolStrip1, MenuStrip1})
        MainMenuStrip = MenuStrip1
        Text = "Analog1"
    End Sub
End Class
