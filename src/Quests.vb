''' <summary>
''' Shows the active quest's title and paged journal text over the main form. Load fills the title
''' label and the TextViewer, Resize sizes the viewer, and every navigation path calls ShowLabel
''' afterwards. These paths are the picture buttons and the keyboard handlers, and the extra call
''' keeps the page counter in step with the viewer.
''' </summary>
Public Class Quests
    Public TextViewer1 As New TextViewer

    Private Sub Quests_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = QuestsFormName
        ' Centres the form over the main form, e.g. main Left 100, Width 800 and this Width 400
        ' give 100 + 200 = 300; the Double from "/" is converted on assignment.
        Me.Left = MainForm.myMainForm.Left + (MainForm.myMainForm.Width - Me.Width) / 2
        Me.Top = MainForm.myMainForm.Top + (MainForm.myMainForm.Height - Me.Height) / 2
        ' Both conditions must hold; a NumActiveQuest of -100 marks that no quest index is
        ' selected even if HaveQuest is set.
        If (MainForm.Con.HaveQuest = True) And (MainForm.Con.NumActiveQuest <> -100) Then
            Label1.Text = MainForm.Con.Quests(MainForm.Con.NumActiveQuest).Description
            TextViewer1.ShowText(MainForm.Con.Quests(MainForm.Con.NumActiveQuest).LongDescription, True)
        Else
            Label1.Text = NoQuests
        End If
        ' After the viewer is attached and filled, the counter is set right away instead of
        ' waiting for Activated.
        TextViewer1.Parent = Me
        ShowLabel()
    End Sub

    ''' <summary>
    ''' Closing the journal clears the hero's attack flag.
    ''' </summary>
    Private Sub Quests_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        MainForm.Con.myHero.IsAttack = False
    End Sub

    ''' <summary>
    ''' The viewer fills the client area below a 44-pixel header and above a 30-pixel bottom strip,
    ''' e.g. a 400x300 client area gives a 399x226 viewer.
    ''' </summary>
    Private Sub Quests_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        TextViewer1.Left = 1
        TextViewer1.Top = 44
        TextViewer1.Width = Me.ClientSize.Width - TextViewer1.Left
        TextViewer1.Height = Me.ClientSize.Height - TextViewer1.Top - 30
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Me.Close()
    End Sub

    Private Sub Quests_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Shows the page counter as current/total, e.g. "2/5".
    ''' </summary>
    Public Sub ShowLabel()
        Label2.Text = TextViewer1.CurrentPageNum & "/" & TextViewer1.Pages
    End Sub

    ''' <summary>
    ''' Refreshes the counter each time the form regains focus.
    ''' </summary>
    Private Sub Quests_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ShowLabel()
    End Sub

    Private Sub PictureBox2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseUp
        TextViewer1.GotoBegin()
        ShowLabel()
    End Sub

    Private Sub PictureBox3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseUp
        TextViewer1.PrevPage()
        ShowLabel()
    End Sub

    Private Sub PictureBox4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox4.MouseUp
        TextViewer1.NextPage()
        ShowLabel()
    End Sub

    Private Sub PictureBox5_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseUp
        TextViewer1.GotoEnd()
        ShowLabel()
    End Sub

    ''' <summary>
    ''' The four checks are independent, so each key matches at most one group; every group calls
    ''' ShowLabel after it moves the viewer.
    ''' </summary>
    Private Sub Quests_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Right Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Space Or e.KeyCode = Keys.Enter Then
            TextViewer1.NextPage()
            ShowLabel()
        End If
        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Then
            TextViewer1.PrevPage()
            ShowLabel()
        End If
        If e.KeyCode = Keys.Home Then
            TextViewer1.GotoBegin()
            ShowLabel()
        End If
        If e.KeyCode = Keys.End Then
            TextViewer1.GotoEnd()
            ShowLabel()
        End If
    End Sub
End Class
