''' <summary>
''' The goods of this area, Objects.ShopObjectsCurrent, drawn and selected as in Inventory. Enter
''' or the buy picture buys the selected one.
''' </summary>
Public Class Shop

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Shop_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = ShopFormName
        Me.Left = MainForm.myMainForm.Left + (MainForm.myMainForm.Width - Me.Width) / 2
        Me.Top = MainForm.myMainForm.Top + (MainForm.myMainForm.Height - Me.Height) / 2
        ShowSelected(Keys.None)
    End Sub

    ''' <summary>
    ''' The price is lime while the hero's gold covers it and orange otherwise, as in TeleportForm.
    ''' </summary>
    Sub ShowSelected(ByVal Key As Keys)
        Con.NumSelectedObjectShop = Inventory.MoveSelection(Con.NumSelectedObjectShop, Key, Objects.ShopObjectsCurrent.Count)
        Con.SelectedObjectShop = Objects.ShopObjectsCurrent(Con.NumSelectedObjectShop)
        NameObject.Text = Con.SelectedObjectShop.Description
        LongDescription.Text = Con.SelectedObjectShop.LongDescription
        Money.Text = Con.SelectedObjectShop.Money
        If Con.SelectedObjectShop.Money <= Con.Money Then Money.ForeColor = Color.Lime Else Money.ForeColor = Color.Orange
        MyMoney.Text = Strings.Money & Con.Money
        PictureBox2.Invalidate()
    End Sub

    ''' <summary>
    ''' Refused while the price is above the hero's gold. Otherwise a new item of the selected kind
    ''' goes through MainForm.Take, which refuses one too heavy to carry, and the price is paid only
    ''' when the item was taken.
    ''' </summary>
    Public Sub Buy()
        If Con.SelectedObjectShop.Money > Con.Money Then Exit Sub
        Dim Bought As Objects = MainForm.myMainForm.GetObjByNum(Con.SelectedObjectShop.Number)
        ' Take leaves the hero on the bought item's UnderObject, so that is the tile he stands on.
        Bought.UnderObject = Con.myHero.UnderObject
        MainForm.myMainForm.Take(Bought)
        If Con.myHero.Objects(Con.myHero.Objects.GetUpperBound(0)) Is Bought Then Con.Money -= Con.SelectedObjectShop.Money
        ShowSelected(Keys.None)
    End Sub

    Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        Inventory.DrawItems(e.Graphics, Objects.ShopObjectsCurrent, Con.NumSelectedObjectShop)
    End Sub

    Private Sub PictureBox2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseUp
        Dim i As Integer = Inventory.ItemAt(e.X, e.Y, Con.NumSelectedObjectShop, Objects.ShopObjectsCurrent.Count)
        If i >= 0 Then
            Con.NumSelectedObjectShop = i
            ShowSelected(Keys.None)
        End If
    End Sub

    Private Sub PictureBox3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseUp
        Buy()
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Me.Close()
    End Sub

    Private Sub Shop_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ShowSelected(e.KeyCode)
    End Sub

    Private Sub Shop_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.Enter Then Buy()
    End Sub
End Class
