Option Strict Off
Option Explicit On
Partial Class InventoryInfo
    Inherits System.Windows.Forms.Form
    Friend WithEvents Money As System.Windows.Forms.Label
    Friend WithEvents SelectedObject As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LongDescription As System.Windows.Forms.Label
    Friend WithEvents LifeEnergy As System.Windows.Forms.Label
    Friend WithEvents Magic As System.Windows.Forms.Label
    Friend WithEvents Weight As System.Windows.Forms.Label
    Friend WithEvents Power As System.Windows.Forms.Label
    Friend WithEvents Radius As System.Windows.Forms.Label
    Friend WithEvents ObjExp As System.Windows.Forms.Label
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(InventoryInfo))
        Me.SelectedObject = New System.Windows.Forms.Label
        Me.LifeEnergy = New System.Windows.Forms.Label
        Me.Weight = New System.Windows.Forms.Label
        Me.Power = New System.Windows.Forms.Label
        Me.Radius = New System.Windows.Forms.Label
        Me.ObjExp = New System.Windows.Forms.Label
        Me.Money = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.LongDescription = New System.Windows.Forms.Label
        Me.Magic = New System.Windows.Forms.Label
        '
        'SelectedObject
        '
        Me.SelectedObject.ForeColor = System.Drawing.Color.Yellow
        Me.SelectedObject.Location = New System.Drawing.Point(80, 12)
        Me.SelectedObject.Size = New System.Drawing.Size(148, 16)
        Me.SelectedObject.Text = "SelectedObject"
        '
        'LifeEnergy
        '
        Me.LifeEnergy.ForeColor = System.Drawing.Color.White
        Me.LifeEnergy.Location = New System.Drawing.Point(7, 44)
        Me.LifeEnergy.Size = New System.Drawing.Size(105, 16)
        Me.LifeEnergy.Text = "LifeEnergy"
        '
        'Weight
        '
        Me.Weight.ForeColor = System.Drawing.Color.White
        Me.Weight.Location = New System.Drawing.Point(7, 64)
        Me.Weight.Size = New System.Drawing.Size(105, 16)
        Me.Weight.Text = "Weight"
        '
        'Power
        '
        Me.Power.ForeColor = System.Drawing.Color.White
        Me.Power.Location = New System.Drawing.Point(116, 44)
        Me.Power.Size = New System.Drawing.Size(112, 16)
        Me.Power.Text = "Power"
        '
        'Radius
        '
        Me.Radius.ForeColor = System.Drawing.Color.White
        Me.Radius.Location = New System.Drawing.Point(116, 64)
        Me.Radius.Size = New System.Drawing.Size(112, 16)
        Me.Radius.Text = "Radius"
        '
        'ObjExp
        '
        Me.ObjExp.ForeColor = System.Drawing.Color.White
        Me.ObjExp.Location = New System.Drawing.Point(7, 84)
        Me.ObjExp.Size = New System.Drawing.Size(105, 16)
        Me.ObjExp.Text = "ObjExp"
        '
        'Money
        '
        Me.Money.ForeColor = System.Drawing.Color.White
        Me.Money.Location = New System.Drawing.Point(116, 84)
        Me.Money.Size = New System.Drawing.Size(112, 16)
        Me.Money.Text = "Money"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(4, 4)
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(40, 4)
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        '
        'LongDescription
        '
        Me.LongDescription.ForeColor = System.Drawing.Color.Yellow
        Me.LongDescription.Location = New System.Drawing.Point(8, 124)
        Me.LongDescription.Size = New System.Drawing.Size(220, 36)
        Me.LongDescription.Text = "LongDescription"
        '
        'Magic
        '
        Me.Magic.ForeColor = System.Drawing.Color.White
        Me.Magic.Location = New System.Drawing.Point(8, 104)
        Me.Magic.Size = New System.Drawing.Size(105, 16)
        Me.Magic.Text = "Magic"
        '
        'InventoryInfo
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.BackColor = System.Drawing.Color.Olive
        Me.ClientSize = New System.Drawing.Size(234, 162)
        Me.ControlBox = False
        Me.Controls.Add(Me.LongDescription)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.SelectedObject)
        Me.Controls.Add(Me.LifeEnergy)
        Me.Controls.Add(Me.Weight)
        Me.Controls.Add(Me.Power)
        Me.Controls.Add(Me.Radius)
        Me.Controls.Add(Me.ObjExp)
        Me.Controls.Add(Me.Money)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Magic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Text = "InventoryInfo"

    End Sub

End Class
