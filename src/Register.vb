''' <summary>
''' Asks for a registration code. It shows RegCode in a label and compares the typed text with
''' MainForm.Con.RegCode. On a match it sets Registred and closes, and on a mismatch it clears the
''' box and stays open.
''' </summary>
Public Class Register

    Private Sub Register_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = RegisterFormName
        Me.Left = MainForm.myMainForm.Left + (MainForm.myMainForm.Width - Me.Width) / 2
        Me.Top = MainForm.myMainForm.Top + (MainForm.myMainForm.Height - Me.Height) / 2
        Label1.Text = RegCode
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Registration()
    End Sub

    Private Sub PictureBox2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseUp
        Me.Close()
    End Sub

    Public Sub Registration()
        ' A wrong entry is cleared so the user can retype.
        If TextBox1.Text <> MainForm.Con.RegCode Then
            TextBox1.Text = ""
        Else
            MainForm.Con.Registred = True
            Me.Close()
        End If
    End Sub
End Class
