' Shows a small window, centred over the main form, holding the hint text of the active quest, or
' a prompt to find a quest when none is active. A click on the picture or the Escape key closes
' it.
Option Strict On
Public Class Cheat

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Cheat_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Strings.Cheat
        Me.Left = CInt(MainForm.myMainForm.Left + (MainForm.myMainForm.Width - Me.Width) / 2)
        Me.Top = CInt(MainForm.myMainForm.Top + (MainForm.myMainForm.Height - Me.Height) / 2)
        If MainForm.Con.HaveQuest Then
            ' NumActiveQuest indexes the Quests array that FillQuests builds.
            Me.Label1.Text = MainForm.Con.Quests(MainForm.Con.NumActiveQuest).Cheat
        Else
            Me.Label1.Text = Strings.FindQuest
        End If
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Me.Close()
    End Sub

    Private Sub Cheat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
End Class
