''' <summary>
''' The hero's items, Con.myHero.Objects, with Con.NumSelectedObject marked. Enter, Space or a
''' click opens InventoryInfo for the chosen item, which equips it if the hero's level allows.
''' </summary>
Public Class Inventory

    ''' <summary>
    ''' Items stand in rows of Cols tiles; the rows scroll so that the selected item stays among
    ''' the three rows shown. Shop draws and selects its goods the same way.
    ''' </summary>
    Private Const Cols As Integer = 6

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Inventory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = InventoryFormName
        Me.Left = MainForm.myMainForm.Left + (MainForm.myMainForm.Width - Me.Width) / 2
        Me.Top = MainForm.myMainForm.Top + (MainForm.myMainForm.Height - Me.Height) / 2
        ShowSelected(Keys.None)
    End Sub

    Public Shared Function Cell(ByVal Num As Integer, ByVal Selected As Integer) As Rectangle
        Dim k As Integer = Con.TileSize + 4
        Dim FirstRow As Integer = Math.Max(0, Selected \ Cols - 2)
        Return New Rectangle((Num Mod Cols) * k + 2, (Num \ Cols - FirstRow) * k + 2, Con.TileSize, Con.TileSize)
    End Function

    ''' <summary>
    ''' Draws the items as the main map draws them, and a frame around the selected one.
    ''' </summary>
    Public Shared Sub DrawItems(ByVal g As Graphics, ByVal Items As IList, ByVal Selected As Integer)
        For i As Integer = 0 To Items.Count - 1
            g.DrawImage(MainForm.myMainForm.GetImageByObject(Items(i)), Cell(i, Selected), 0, 0, Con.TileSize, Con.TileSize, GraphicsUnit.Pixel, Con.m_mattr)
        Next
        g.DrawRectangle(New Pen(Color.Yellow), Rectangle.Inflate(Cell(Selected, Selected), 2, 2))
    End Sub

    ''' <summary>
    ''' Left and Right move the selection by one item, Up and Down by one row; it stays within 0 to
    ''' Count - 1.
    ''' </summary>
    Public Shared Function MoveSelection(ByVal Selected As Integer, ByVal Key As Keys, ByVal Count As Integer) As Integer
        If Key = Keys.Left Then Selected -= 1
        If Key = Keys.Right Then Selected += 1
        If Key = Keys.Up Then Selected -= Cols
        If Key = Keys.Down Then Selected += Cols
        Return Math.Max(0, Math.Min(Selected, Count - 1))
    End Function

    ''' <summary>
    ''' The item under a click, or -1 where there is none.
    ''' </summary>
    Public Shared Function ItemAt(ByVal X As Integer, ByVal Y As Integer, ByVal Selected As Integer, ByVal Count As Integer) As Integer
        For i As Integer = 0 To Count - 1
            If Cell(i, Selected).Contains(X, Y) Then Return i
        Next
        Return -1
    End Function

    Sub ShowSelected(ByVal Key As Keys)
        Con.NumSelectedObject = MoveSelection(Con.NumSelectedObject, Key, Con.myHero.Objects.Length)
        Label1.Text = Con.myHero.Objects(Con.NumSelectedObject).Description
        PictureBox2.Invalidate()
    End Sub

    Public Sub UseSelected()
        ShowSelected(Keys.None)
        Con.SelectedObject = Con.myHero.Objects(Con.NumSelectedObject)
        Dim InfoF As New InventoryInfo
        InfoF.ShowDialog()
    End Sub

    Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        DrawItems(e.Graphics, Con.myHero.Objects, Con.NumSelectedObject)
    End Sub

    Private Sub PictureBox2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseUp
        Dim i As Integer = ItemAt(e.X, e.Y, Con.NumSelectedObject, Con.myHero.Objects.Length)
        If i >= 0 Then
            Con.NumSelectedObject = i
            UseSelected()
        End If
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Me.Close()
    End Sub

    Private Sub Inventory_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ShowSelected(e.KeyCode)
    End Sub

    ''' <summary>
    ''' Enter and Space act on release, so that their release does not reach InventoryInfo.
    ''' </summary>
    Private Sub Inventory_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Space Then UseSelected()
    End Sub
End Class
