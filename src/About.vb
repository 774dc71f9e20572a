' Shows an about screen that starts as a splash (Label1 and PictureBox1) and, on the first key
' release or click, becomes a paged reader over an embedded text. The First flag holds the phase:
' Vis clears it once, and every paging handler checks it. After each page change ShowLabel
' refreshes the page counter, and Escape closes the form only once the reader is showing.
Imports System.IO
Imports System.Reflection



Public Class About
    ''' <summary>
    ''' True while the splash is shown; only Vis sets it to False.
    ''' </summary>
    Private First As Boolean = True
    Public TextViewer1 As New TextViewer()
    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Con.AppName
        ' Centres the form over the main form: a main form at Left 100 and Width 800 with this
        ' form 400 wide gives 100 + (800 - 400) / 2 = 300.
        Me.Left = myMainForm.Left + (myMainForm.Width - Width) / 2
        Me.Top = myMainForm.Top + (myMainForm.Height - Height) / 2
        Label1.Text = Strings.About

    TextViewer1.Parent = Me
        ' The whole embedded text is loaded once here, and the viewer then stays hidden until Vis
        ' shows it.
        Dim Reader As Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream("Attribute.fabula.txt")
    Dim Sr As New StreamReader(Reader)
        TextViewer1.ShowText(Sr.ReadToEnd(), True)
    TextViewer1.Visible = False

    End Sub

    Private Sub About_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        ' The first key release only swaps the splash for the reader, so that keystroke cannot
        ' also close the form; KeyDown runs first and, with First still True, does no paging
        ' either.
        If First Then
            Vis()
        Else
            If Not First And (e.KeyCode = Keys.Escape) Then Me.Close()
        End If
    End Sub

    Sub Vis()
        Label1.Visible = False
        PictureBox1.Visible = False
        ControlBox = True
        PictureBox2.Visible = True
        PictureBox3.Visible = True
        PictureBox4.Visible = True
        PictureBox5.Visible = True
        Label2.Visible = True
        TextViewer1.Visible = True
        First = False
    End Sub

    Public Sub ShowLabel()
        ' Shows current page over total, e.g. "3/12".
        Label2.Text = CStr(TextViewer1.CurrentPageNum) & "/" & CStr(TextViewer1.Pages)
    End Sub

    Private Sub About_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ShowLabel()
    End Sub

    ''' <summary>
    ''' Fills the client area with a 1-pixel margin at top and left and 30 pixels free at the
    ''' bottom: a 600 by 400 client area gives a 599 by 369 viewer.
    ''' </summary>
    Private Sub About_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        TextViewer1.Left = 1
        TextViewer1.Top = 1
        TextViewer1.Width = ClientSize.Width - TextViewer1.Left
        TextViewer1.Height = ClientSize.Height - TextViewer1.Top - 30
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
    Private Sub About_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Forward keys here, then back keys, then Home and End; all are ignored while the splash
        ' shows.
        If Not First And ((e.KeyCode = Keys.Right) Or (e.KeyCode = Keys.Down) Or (e.KeyCode = Keys.PageDown) Or (e.KeyCode = Keys.Space) Or (e.KeyCode = Keys.Enter)) Then
            TextViewer1.NextPage()
            ShowLabel()
        End If
        If Not First And ((e.KeyCode = Keys.Left) Or (e.KeyCode = Keys.Up) Or (e.KeyCode = Keys.PageUp)) Then
            TextViewer1.PrevPage()
            ShowLabel()
        End If
        If (Not First And (e.KeyCode = Keys.Home)) Then
            TextViewer1.GotoBegin()
            ShowLabel()
        End If
        If (Not First And (e.KeyCode = Keys.End)) Then
            TextViewer1.GotoEnd()
            ShowLabel()
        End If
    End Sub

    ''' <summary>
    ''' A click on the splash background, picture or label leaves the splash, just as a key release
    ''' does.
    ''' </summary>
    Private Sub About_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If First Then Vis()

    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        If First Then Vis()
    End Sub

    Private Sub Label1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseUp
        If First Then Vis()
    End Sub

End Class
