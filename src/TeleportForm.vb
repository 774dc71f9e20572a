' Lets the player pay gold to jump to another world chosen by X and Y in two numeric fields. Every
' change to either field reprices the jump through ShowCostT, which keeps CostT current and
' colours the shown price by affordability; Teleporting reprices once more before spending. A
' successful jump writes the new world coordinates into MainForm.Con, then calls SaveMap,
' NewMap(False) and SaveGame in that order before closing. Escape or clicking PictureBox1 closes
' without changes.
Partial Public Class TeleportForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Price of the currently selected jump, rewritten by each ShowCostT call and read by
    ''' Teleporting right after it recomputes.
    ''' </summary>
    Public CostT As Integer
    Private Sub TeleportForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = Strings.TeleportFormName
        ' Centres the form over the main window: with Left 100, Width 800 and this form 300 wide,
        ' Left becomes 100 + 250 = 350.
        Left = MainForm.myMainForm.Left + (MainForm.myMainForm.Width - Width) / 2
        Top = MainForm.myMainForm.Top + (MainForm.myMainForm.Height - Height) / 2
        ' Starts on the current world, so the first price is 0; setting Value raises ValueChanged,
        ' which already runs ShowCostT.
        NumericUpDown1.Value = MainForm.Con.WorldX
        NumericUpDown2.Value = MainForm.Con.WorldY
        MyMoney.Text = MainForm.Con.Money
        ShowCostT()
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Close()
    End Sub

    Private Sub TeleportForm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            Close()
        End If
    End Sub

    Private Sub PictureBox3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseUp
        Teleporting()
    End Sub
    Public Sub Teleporting()
        Dim m_x As Integer
        Dim m_y As Integer
        ShowCostT()
        If CostT <= MainForm.Con.Money Then
            m_x = NumericUpDown1.Value
            m_y = NumericUpDown2.Value
            ' Choosing the current world, or lacking gold in the check above, does nothing: no
            ' charge and the form stays open.
            If Not (m_x = MainForm.Con.WorldX And m_y = MainForm.Con.WorldY) Then
                MainForm.Con.Money -= CostT
                MainForm.Con.WorldX = m_x
                MainForm.Con.WorldY = m_y
                MainForm.myMainForm.SaveMap()
                MainForm.myMainForm.NewMap(False)
                MainForm.myMainForm.SaveGame()
                Close()
            End If
        End If
    End Sub
    Private Sub NumericUpDown2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDown2.KeyUp
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            ShowCostT()
            Teleporting()
        End If
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            Close()
        End If
    End Sub

    Private Sub NumericUpDown1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDown1.KeyUp
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            Teleporting()
        End If
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            Close()
        End If
    End Sub
    Public Sub ShowCostT()
        ' Charges 15 gold per step of the larger axis distance: from world (3,5) to (7,4) it is
        ' max(4,1) * 15 = 60.
        CostT = Math.Max(Math.Abs(NumericUpDown1.Value - MainForm.Con.WorldX), Math.Abs(NumericUpDown2.Value - MainForm.Con.WorldY)) * 15
        ' Lime marks an affordable price, orange one above the gold shown in MyMoney.
        If CostT <= MainForm.Con.Money Then
            Money.ForeColor = Color.Lime
        Else
            Money.ForeColor = Color.Orange
        End If
        Money.Text = CostT
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        ShowCostT()
    End Sub

    Private Sub NumericUpDown2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown2.ValueChanged
        ShowCostT()
    End Sub

    Private Sub NumericUpDown1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.TextChanged
        ShowCostT()
    End Sub

    Private Sub NumericUpDown2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown2.TextChanged
        ShowCostT()
    End Sub

    Private Sub TeleportForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim destRect As Rectangle
        ' Draws the hero sprite with the gold icon layered over it in the same tile at (0,6), both
        ' through the shared m_mattr image attributes.
        destRect = New Rectangle(0, 0 + 6, MainForm.Con.TileSize, MainForm.Con.TileSize)
        e.Graphics.DrawImage(MainForm.myMainForm.Im_herodown, destRect, 0, 0, MainForm.Con.TileSize, MainForm.Con.TileSize, GraphicsUnit.Pixel, MainForm.Con.m_mattr)
        e.Graphics.DrawImage(MainForm.myMainForm.Im_gold, destRect, 0, 0, MainForm.Con.TileSize, MainForm.Con.TileSize, GraphicsUnit.Pixel, MainForm.Con.m_mattr)

        ' The teleport icon starts 5 pixels above the client area, so its top rows are cut off; a
        ' gold icon follows at (76,6).
        destRect = New Rectangle(76, 0 - 5, MainForm.Con.TileSize, MainForm.Con.TileSize)
        e.Graphics.DrawImage(MainForm.myMainForm.Im_teleport, destRect, 0, 0, MainForm.Con.TileSize, MainForm.Con.TileSize, GraphicsUnit.Pixel, MainForm.Con.m_mattr)
        destRect = New Rectangle(76, 0 + 6, MainForm.Con.TileSize, MainForm.Con.TileSize)
        e.Graphics.DrawImage(MainForm.myMainForm.Im_gold, destRect, 0, 0, MainForm.Con.TileSize, MainForm.Con.TileSize, GraphicsUnit.Pixel, MainForm.Con.m_mattr)
    End Sub
End Class
