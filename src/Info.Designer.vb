Partial Public Class Info
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NameObject As System.Windows.Forms.Label
    Friend WithEvents MoveEnergy As System.Windows.Forms.Label
    Friend WithEvents LifeEnergy As System.Windows.Forms.Label
    Friend WithEvents Weight As System.Windows.Forms.Label
    Friend WithEvents Power As System.Windows.Forms.Label
    Friend WithEvents Radius As System.Windows.Forms.Label
    Friend WithEvents Streight As System.Windows.Forms.Label
    Friend WithEvents MagicEnergy As System.Windows.Forms.Label
    Friend WithEvents Money As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Info))
        Me.Label1 = New System.Windows.Forms.Label
        Me.MoveEnergy = New System.Windows.Forms.Label
        Me.NameObject = New System.Windows.Forms.Label
        Me.LifeEnergy = New System.Windows.Forms.Label
        Me.Power = New System.Windows.Forms.Label
        Me.Radius = New System.Windows.Forms.Label
        Me.Streight = New System.Windows.Forms.Label
        Me.Weight = New System.Windows.Forms.Label
        Me.MagicEnergy = New System.Windows.Forms.Label
        Me.Money = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.Yellow
        Me.Label1.Location = New System.Drawing.Point(5, 4)
        Me.Label1.Size = New System.Drawing.Size(191, 26)
        Me.Label1.Text = "Label1"
        '
        'MoveEnergy
        '
        Me.MoveEnergy.ForeColor = System.Drawing.Color.White
        Me.MoveEnergy.Location = New System.Drawing.Point(8, 68)
        Me.MoveEnergy.Size = New System.Drawing.Size(108, 16)
        Me.MoveEnergy.Text = "MoveEnergy"
        '
        'NameObject
        '
        Me.NameObject.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.NameObject.ForeColor = System.Drawing.Color.LightBlue
        Me.NameObject.Location = New System.Drawing.Point(8, 36)
        Me.NameObject.Size = New System.Drawing.Size(188, 18)
        Me.NameObject.Text = "Name Object"
        '
        'LifeEnergy
        '
        Me.LifeEnergy.ForeColor = System.Drawing.Color.White
        Me.LifeEnergy.Location = New System.Drawing.Point(8, 88)
        Me.LifeEnergy.Size = New System.Drawing.Size(108, 16)
        Me.LifeEnergy.Text = "LifeEnergy"
        '
        'Power
        '
        Me.Power.ForeColor = System.Drawing.Color.White
        Me.Power.Location = New System.Drawing.Point(120, 68)
        Me.Power.Size = New System.Drawing.Size(112, 16)
        Me.Power.Text = "Power"
        '
        'Radius
        '
        Me.Radius.ForeColor = System.Drawing.Color.White
        Me.Radius.Location = New System.Drawing.Point(120, 88)
        Me.Radius.Size = New System.Drawing.Size(112, 16)
        Me.Radius.Text = "Radius"
        '
        'Streight
        '
        Me.Streight.ForeColor = System.Drawing.Color.White
        Me.Streight.Location = New System.Drawing.Point(120, 128)
        Me.Streight.Size = New System.Drawing.Size(112, 16)
        Me.Streight.Text = "Streight"
        '
        'Weight
        '
        Me.Weight.ForeColor = System.Drawing.Color.White
        Me.Weight.Location = New System.Drawing.Point(120, 108)
        Me.Weight.Size = New System.Drawing.Size(112, 16)
        Me.Weight.Text = "Weight"
        '
        'MagicEnergy
        '
        Me.MagicEnergy.ForeColor = System.Drawing.Color.White
        Me.MagicEnergy.Location = New System.Drawing.Point(8, 108)
        Me.MagicEnergy.Size = New System.Drawing.Size(108, 16)
        Me.MagicEnergy.Text = "MagicEnergy"
        '
        'Money
        '
        Me.Money.ForeColor = System.Drawing.Color.White
        Me.Money.Location = New System.Drawing.Point(8, 128)
        Me.Money.Size = New System.Drawing.Size(108, 16)
        Me.Money.Text = "Money"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(200, 4)
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        '
        'Info
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.BackColor = System.Drawing.Color.Olive
        Me.ClientSize = New System.Drawing.Size(234, 148)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MoveEnergy)
        Me.Controls.Add(Me.NameObject)
        Me.Controls.Add(Me.LifeEnergy)
        Me.Controls.Add(Me.Power)
        Me.Controls.Add(Me.Radius)
        Me.Controls.Add(Me.Streight)
        Me.Controls.Add(Me.Weight)
        Me.Controls.Add(Me.MagicEnergy)
        Me.Controls.Add(Me.Money)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Text = "Info"

    End Sub

End Class
