' Shows the help text in a paged viewer window centred over the main form. The text is read from
' an embedded resource when the form loads. Picture buttons and navigation keys move the viewer to
' the first, previous, next or last page. After every move, and whenever the window is activated,
' the page counter label is refreshed from the viewer.
Option Strict On
Public Class Help

    ''' <summary>
    ''' Created along with the form, but attached as a child and filled with text only in Help_Load.
    ''' </summary>
    Public TextViewer1 As New TextViewer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Help_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Strings.HelpFormName
        Me.Left = CInt(MainForm.myMainForm.Left + (MainForm.myMainForm.Width - Me.Width) / 2)
        Me.Top = CInt(MainForm.myMainForm.Top + (MainForm.myMainForm.Height - Me.Height) / 2)
        TextViewer1.Parent = Me
        ' The resource name is the root namespace plus the file name. If no resource matches, the
        ' stream is Nothing and constructing the reader throws.
        Dim FStream As IO.Stream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.help.txt")
        Dim sr As New IO.StreamReader(FStream)
        TextViewer1.ShowText(sr.ReadToEnd, True)
        ShowLabel()
    End Sub
    Private Sub Help_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        TextViewer1.Left = 1
        TextViewer1.Top = 1
        ' Fills the client area from a 1 pixel margin and leaves a 30 pixel strip free at the
        ' bottom.
        TextViewer1.Width = Me.ClientSize.Width - TextViewer1.Left
        TextViewer1.Height = Me.ClientSize.Height - TextViewer1.Top - 30
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.Close()
    End Sub
    Private Sub Help_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub Help_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ShowLabel()
    End Sub

    Private Sub PictureBox2_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseUp
        TextViewer1.GotoBegin()
        ShowLabel()
    End Sub

    Private Sub PictureBox3_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseUp
        TextViewer1.PrevPage()
        ShowLabel()
    End Sub

    Private Sub PictureBox4_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox4.MouseUp
        TextViewer1.NextPage()
        ShowLabel()
    End Sub

    Private Sub PictureBox5_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseUp
        TextViewer1.GotoEnd()
        ShowLabel()
    End Sub

    Private Sub Help_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Each test matches a single key, so one key press runs at most one branch; Space and
        ' Enter also page forward.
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

    Sub ShowLabel()
        ' Shows the position as current page over total pages, for example 3/12.
        Label2.Text = TextViewer1.CurrentPageNum & "/" & TextViewer1.Pages
    End Sub
End Class
