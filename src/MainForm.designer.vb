Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents RegTimer As System.Windows.Forms.Timer
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents FireTimer As System.Windows.Forms.Timer
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MessageTimer As System.Windows.Forms.Timer
    Friend WithEvents HeroMoveTimer As System.Windows.Forms.Timer
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents MoveTimer As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents CharTimer As System.Windows.Forms.Timer
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox

    Private InvAllRect As System.Drawing.Rectangle
    Public Im_heroright As System.Drawing.Image
    Public Im_heroleft As System.Drawing.Image
    Public Im_heroup As System.Drawing.Image
    Public Im_herodown As System.Drawing.Image
    Public Im_wallv As System.Drawing.Image
    Public Im_wallg As System.Drawing.Image
    Public Im_wallc As System.Drawing.Image
    Public Im_Cust As System.Drawing.Image
    Public Im_Back1 As System.Drawing.Image
    Public Im_Back2 As System.Drawing.Image
    Public Im_Back3 As System.Drawing.Image
    Public Im_Back4 As System.Drawing.Image
    Public Im_Back5 As System.Drawing.Image
    Public Im_rock As System.Drawing.Image
    Public Im_growth As System.Drawing.Image
    Public Im_green As System.Drawing.Image
    Public Im_pill As System.Drawing.Image
    Public Im_life As System.Drawing.Image
    Public Im_magic As System.Drawing.Image
    Public Im_gold As System.Drawing.Image
    Public Im_door As System.Drawing.Image
    Public Im_dead As System.Drawing.Image
    Public Im_ammo1 As System.Drawing.Image
    Public Im_ammo2 As System.Drawing.Image
    Public Im_ammo3 As System.Drawing.Image
    Public Im_shield1 As System.Drawing.Image
    Public Im_magic1 As System.Drawing.Image
    Public Im_magic2 As System.Drawing.Image
    Public Im_magic3 As System.Drawing.Image
    Public Im_magic4 As System.Drawing.Image
    Public Im_bld1 As System.Drawing.Image
    Public Im_hole1 As System.Drawing.Image
    Public Im_hole2 As System.Drawing.Image
    Public Im_hole3 As System.Drawing.Image
    Public Im_quest As System.Drawing.Image
    Public Im_pyrc As System.Drawing.Image
    Public Im_pyrcc As System.Drawing.Image
    Public Im_pyrgb As System.Drawing.Image
    Public Im_pyrrb As System.Drawing.Image
    Public Im_pyrrt As System.Drawing.Image
    Public Im_pyrvl As System.Drawing.Image
    Public Im_pyrvr As System.Drawing.Image
    Public Im_inpyr As System.Drawing.Image
    Public Im_wolfright As System.Drawing.Image
    Public Im_wolfleft As System.Drawing.Image
    Public Im_wolfup As System.Drawing.Image
    Public Im_wolfdown As System.Drawing.Image
    Public Im_ratright As System.Drawing.Image
    Public Im_ratleft As System.Drawing.Image
    Public Im_ratup As System.Drawing.Image
    Public Im_ratdown As System.Drawing.Image
    Public Im_turanright As System.Drawing.Image
    Public Im_turanleft As System.Drawing.Image
    Public Im_turanup As System.Drawing.Image
    Public Im_turandown As System.Drawing.Image
    Public Im_magright As System.Drawing.Image
    Public Im_magleft As System.Drawing.Image
    Public Im_magup As System.Drawing.Image
    Public Im_magdown As System.Drawing.Image
    Public Im_snakeright As System.Drawing.Image
    Public Im_snakeleft As System.Drawing.Image
    Public Im_snakeup As System.Drawing.Image
    Public Im_snakedown As System.Drawing.Image
    Public Im_home As System.Drawing.Image
    Public Im_shop As System.Drawing.Image
    Public Im_stop As System.Drawing.Image
    Public Im_hidden As System.Drawing.Image
    Public Im_wall As System.Drawing.Image
    Public Im_teleport As System.Drawing.Image
    Public Im_dwall As System.Drawing.Image
    Public Im_dwall2 As System.Drawing.Image
    Public Im_dtorch As System.Drawing.Image
    Public Im_dstone As System.Drawing.Image
    Public Im_dring As System.Drawing.Image
    Public Im_stair As System.Drawing.Image
    Public Im_water As System.Drawing.Image
    Public Im_dcheat As System.Drawing.Image
    Public Im_pauk As System.Drawing.Image
    Public Im_fire As System.Drawing.Image
    Public Im_fire1 As System.Drawing.Image
    Public Shared Con As Constants = New Constants()
    Public Shared myMainForm As MainForm = New MainForm()

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

End Class
