' Settings dialog that centres itself over the main form and loads Con's unit size, map, sound and
' button flags into its controls. Button2 writes the controls back to Con and closes, and Button3
' only resets the size box to Con.TileSize. Any way of closing clears the hero's attack flag.
Partial Public Class Preferences
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub Preferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Strings.PreferencesFormName
        ' For example, a main form with Left 100 and Width 800 and a dialog 300 wide gives Left
        ' 100 + 250 = 350.
        Me.Left = MainForm.myMainForm.Left + (MainForm.myMainForm.Width - Me.Width) / 2
        Me.Top = MainForm.myMainForm.Top + (MainForm.myMainForm.Height - Me.Height) / 2
        NumericUpDown2.Value = MainForm.Con.UnitSize
        If MainForm.Con.ShowMap Then CheckBox1.Checked = True Else CheckBox1.Checked = False
        If MainForm.Con.SoundOn = True Then CheckBox2.Checked = True
        If MainForm.Con.SoundOn = False Then CheckBox2.Checked = False
        If MainForm.Con.ButtonsOn = True Then CheckBox3.Checked = True
        If MainForm.Con.ButtonsOn = False Then CheckBox3.Checked = False
    End Sub


    Private Sub Preferences_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        MainForm.Con.myHero.IsAttack = False
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        MainForm.Con.UnitSize = CType(NumericUpDown2.Value, Integer)
        If CheckBox1.Checked = True Then MainForm.Con.ShowMap = True Else MainForm.Con.ShowMap = False
        If CheckBox2.Checked = True Then MainForm.Con.SoundOn = True Else MainForm.Con.SoundOn = False
        If CheckBox3.Checked = True Then MainForm.Con.ButtonsOn = True Else MainForm.Con.ButtonsOn = False
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Nothing changes in Con until Button2 is pressed.
        NumericUpDown2.Value = MainForm.Con.TileSize
    End Sub
End Class
