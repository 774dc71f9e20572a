Public Class History

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Centres over the main window. With main Left 100, Width 500 and this form 240 wide, Left =
    ''' 100 + (500-240)/2 = 230.
    ''' </summary>
    Private Sub History_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Strings.HistoryFormName

        'Set the position of the form
        Me.Left = CInt(MainForm.myMainForm.Left + (MainForm.myMainForm.Width - Me.Width) / 2)
        Me.Top = CInt(MainForm.myMainForm.Top + (MainForm.myMainForm.Height - Me.Height) / 2)

        'Set the parent of the Textviewer control
        TextViewer1.Parent = Me

        'Show the contents of the History log
        TextViewer1.ShowText(MainForm.Con.History, False)
        ShowLabel()
    End Sub

    ''' <summary>
    ''' Built when the form is constructed, before InitializeComponent sets ClientSize and raises
    ''' Resize, so the Resize handler always finds it.
    ''' </summary>
    Public TextViewer1 As TextViewer = New TextViewer

    Private Sub History_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        'The user has resized the form
        TextViewer1.Left = 1
        TextViewer1.Top = 44
        ' Width runs to the right edge. The 44-pixel top clears the 32-pixel exit picture at y 4,
        ' and the 30-pixel bottom margin leaves the toolbar row at y 156. With a 234x176 client
        ' area the viewer is 233 wide and 176-44-30 = 102 high.
        TextViewer1.Width = Me.ClientSize.Width - TextViewer1.Left
        TextViewer1.Height = Me.ClientSize.Height - TextViewer1.Top - 30
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        'The user has clicked on the "Exit" button
        Me.Close()
    End Sub

    Private Sub History_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        'The user has pressed a key
        'If "Escape" was pressed, then leave
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the page count each time the window regains focus.
    ''' </summary>
    Private Sub History_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        'If the form is activated show the "x/y" label
        ShowLabel()
    End Sub

    Private Sub PictureBox2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseUp
        'The user has clicked on the "<<" button
        'Go to the beginning of the file
        TextViewer1.GotoBegin()
        ShowLabel()
    End Sub

    Private Sub PictureBox3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseUp
        'The user has clicked on the "<" button
        'Get the previous page
        TextViewer1.PrevPage()
        ShowLabel()
    End Sub

    Private Sub PictureBox4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox4.MouseUp
        'The user has clicked on the ">" button
        'Get the next page
        TextViewer1.NextPage()
        ShowLabel()
    End Sub

    Private Sub PictureBox5_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseUp
        'The user has clicked on the ">>" button
        'Go to the end of the file
        TextViewer1.GotoEnd()
        ShowLabel()
    End Sub

    Private Sub History_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Right _
        Or e.KeyCode = System.Windows.Forms.Keys.Down _
        Or e.KeyCode = System.Windows.Forms.Keys.PageDown _
        Or e.KeyCode = System.Windows.Forms.Keys.Space _
        Or e.KeyCode = System.Windows.Forms.Keys.Enter _
        Then
            TextViewer1.NextPage()
            ShowLabel()
        End If

        If e.KeyCode = System.Windows.Forms.Keys.Left _
        Or e.KeyCode = System.Windows.Forms.Keys.Up _
        Or e.KeyCode = System.Windows.Forms.Keys.PageUp _
        Then
            TextViewer1.PrevPage()
            ShowLabel()
        End If

        If e.KeyCode = System.Windows.Forms.Keys.Home Then
            TextViewer1.GotoBegin()
            ShowLabel()
        End If

        If e.KeyCode = System.Windows.Forms.Keys.End Then
            TextViewer1.GotoEnd()
            ShowLabel()
        End If
    End Sub

    ''' <summary>
    ''' The label is only refreshed here, so every paging call in this form is followed by a call to
    ''' this. Shows, for example, "3/10".
    ''' </summary>
    Public Sub ShowLabel()
        'Set the "x/y" label
        Label2.Text = CStr(TextViewer1.CurrentPageNum) & "/" & CStr(TextViewer1.Pages)
    End Sub

End Class
