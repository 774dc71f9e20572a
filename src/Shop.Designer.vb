Partial Class Shop
    Inherits System.Windows.Forms.Form

    Friend WithEvents MyMoney As System.Windows.Forms.Label
    Friend WithEvents Money As System.Windows.Forms.Label
    Friend WithEvents NameObject As System.Windows.Forms.Label
    Friend WithEvents LongDescription As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Shop))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.MyMoney = New System.Windows.Forms.Label
        Me.Money = New System.Windows.Forms.Label
        Me.NameObject = New System.Windows.Forms.Label
        Me.LongDescription = New System.Windows.Forms.Label
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(200, 4)
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(164, 4)
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.Location = New System.Drawing.Point(4, 40)
        Me.PictureBox2.Size = New System.Drawing.Size(226, 76)
        Me.MyMoney.ForeColor = System.Drawing.Color.Yellow
        Me.MyMoney.Location = New System.Drawing.Point(4, 12)
        Me.MyMoney.Size = New System.Drawing.Size(96, 16)
        Me.MyMoney.Text = "MyMoney"
        Me.Money.ForeColor = System.Drawing.Color.Lime
        Me.Money.Location = New System.Drawing.Point(104, 12)
        Me.Money.Size = New System.Drawing.Size(56, 16)
        Me.Money.Text = "Money"
        Me.NameObject.ForeColor = System.Drawing.Color.Yellow
        Me.NameObject.Location = New System.Drawing.Point(4, 120)
        Me.NameObject.Size = New System.Drawing.Size(226, 16)
        Me.NameObject.Text = "NameObject"
        Me.LongDescription.ForeColor = System.Drawing.Color.White
        Me.LongDescription.Location = New System.Drawing.Point(4, 138)
        Me.LongDescription.Size = New System.Drawing.Size(226, 32)
        Me.LongDescription.Text = "LongDescription"
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.BackColor = System.Drawing.Color.Olive
        Me.ClientSize = New System.Drawing.Size(234, 172)
        Me.ControlBox = False
        Me.Controls.Add(Me.MyMoney)
        Me.Controls.Add(Me.Money)
        Me.Controls.Add(Me.NameObject)
        Me.Controls.Add(Me.LongDescription)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Text = "Shop"
    End Sub

End Class
